Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.DataLayer
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.EVRERA.Classes
Imports LORVAVEX.EVRERA.GLOBAL
Imports LORVAVEX.eBOOK

Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown

        End Sub

        ''' <summary>
        ''' Runs before the main form. It loads the connection settings, applies culture and theme
        ''' from the database and checks the connection. When a login is given on the command line,
        ''' it authenticates that login and may run one menu option and exit. Every failure path
        ''' shows a message and ends the process with End, so the main form opens only when all
        ''' checks pass.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) _
            Handles Me.Startup

            Try

                'Requerido para algunos bloque de código.
                ModFunciones.REQUIRED_ADMINISTRATOR_PERMISSIONS = True

                ' Verificar si ya existen configuraciones cargadas con anterioridad
                If (CONFIG Is Nothing OrElse
                    CONFIG.SystemConnectionString.Trim() = "") Then
                    ' Settings are read from the file in the current directory only when none are
                    ' loaded yet or the system connection string is blank, so settings loaded
                    ' earlier are kept.
                    CONFIG = New LORVAVEX.EVRERA.BusinessLayer.CLS_Config99("Lorvavex", Environment.CurrentDirectory)
                    With CONFIG
                        .Read()
                        ' The CONN_STRING_* values are copied from what Read just loaded;
                        ' CONN_STRING_BOOK gets the system connection string, which daConfig uses
                        ' again after a login.
                        .CONN_STRING_SIST = .EstuderConnectionString
                        .CONN_STRING_PASS = .PassConnectionString
                        .CONN_STRING_BOOK = .SystemConnectionString
                        .CLAVE_SISTEMA = My.Resources.AssemblyName
                    End With
                End If

                'Obtener las configuraciones desde la base de datos y establecer parámetros globales
                Dim cfgInfo As CLS_EstuderConfigurationInfo = New CLS_CONFIG99().GetConfig()
                ' With no configuration returned, Customization keeps whatever it held; otherwise
                ' it is created if absent, and only non-empty culture or theme values replace the
                ' current ones.
                If (cfgInfo IsNot Nothing) Then

                    If (Global.LORVAVEX.EVRERA.GLOBAL.Customization Is Nothing) Then
                        Global.LORVAVEX.EVRERA.GLOBAL.Customization = New CLS_Customization
                    End If
                    If (Not String.IsNullOrEmpty(cfgInfo.CultureFormat)) Then
                        Global.LORVAVEX.EVRERA.GLOBAL.Customization.CultureFormat = cfgInfo.CultureFormat
                    End If
                    If (Not String.IsNullOrEmpty(cfgInfo.Theme)) Then
                        Global.LORVAVEX.EVRERA.GLOBAL.Customization.Theme = cfgInfo.Theme
                    End If
                End If

                ' Guardar la configuracion regional para luego hacer uso en caso necesario
                ' cuando se quiera hacer un resgreso a los valores originales
                MachineCulture = Threading.Thread.CurrentThread.CurrentCulture

                ' Verificar si es posible establecer la conexion con la base de datos
                If (SqlHelper.VerifyDatabaseConnection(CONFIG.PassConnectionString)) Then

                    daConfig = New CLS_DATA(CONFIG.SystemConnectionString)
                    ' The condition is never true, so the adapter is prepared with the table's
                    ' schema and no rows.
                    daConfig.SetDataAdapter_("SELECT * FROM dbMAESTRA WHERE 1 > 2")
                    Configuracion.connectionString = CONFIG.SystemConnectionString

                    'Validar y autenticar usuario
                    If ((gUsuario Is Nothing OrElse gUsuario.Login.Trim() = "") AndAlso e.CommandLine.Count > 1) Then

                        ' The first two command-line arguments are checked together; with fewer
                        ' than two, or a user already set, no login happens here and startup goes
                        ' on to the main form.
                        If (CLS_USUARIO.ExistUsuario_(e.CommandLine(0), e.CommandLine(1))) Then

                            ' The user is loaded by the first argument alone and shared with
                            ' Configuracion, then daConfig is rebuilt on the book connection
                            ' string.
                            gUsuario = CLS_USUARIO.GetUsuaurioByLogin_(e.CommandLine(0))
                            Configuracion.gUSUARIO = gUsuario

                            daConfig = New CLS_DATA(CONFIG.CONN_STRING_BOOK)
                            daConfig.SetDataAdapter_("SELECT * FROM dbMAESTRA WHERE 1 > 2")
                        Else
                            MessageBox.Show("No existe el usuario", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End
                        End If

                        'Opciones de linea de comandos
                        If (e.CommandLine.Count > 2) Then
                            ' The third argument names the option; a key=value form that
                            ' GetOptionKey knows is replaced by its mapped option, with the value
                            ' as the first parameter, e.g. "&ImportTemplate=5" runs option ABD
                            ' with parameter "5". Anything else runs as typed.
                            Dim option_ As String = e.CommandLine(2)
                            Dim list As Hashtable = GetOptionKey(option_)

                            If (list IsNot Nothing AndAlso list.Count > 0) Then
                                option_ = CType(list.Keys(0), String)
                            End If

                            Dim m As New MenuOptions(option_)
                            If (list IsNot Nothing AndAlso list.Count > 0) Then
                                m.ParameterList.Add(CType(list.Values(0), String))
                            End If

                            ' Arguments from the fourth on follow as further parameters, in order,
                            ' after any value taken from the third.
                            If (e.CommandLine.Count > 3) Then
                                For j As Integer = 3 To e.CommandLine.Count - 1
                                    m.ParameterList.Add(e.CommandLine(j))
                                Next
                            End If

                            ' The process ends once the option has run, so the main form never
                            ' opens in this mode.
                            m.PerformOption()
                            End
                        End If

                    End If
                Else
                    MessageBox.Show("No hay conexión, favor de revisar Lorvavex.sys", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End
                End If

            Catch ex As Exception
                ' Any exception during startup shows the failing method's name and the message,
                ' then ends the process.
                MessageBox.Show(String.Format("{0} ::: {1}", ex.TargetSite.Name, ex.Message))
                End
            End Try

        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object,
                                                         ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Shows the failing method and message only.
            MessageBox.Show(String.Format("{0}: {1}", e.Exception.TargetSite.ToString(), e.Exception.Message))
        End Sub

        ''' <summary>
        ''' Returns Nothing for null, empty or one-character input, or input without "="; otherwise
        ''' a table with at most one entry. The key is trimmed and uppercased, so
        ''' "&amp;importtemplate =x" still matches; the value is data(1) as is, so "a=b=c" gives
        ''' "b". Unknown keys give an empty table, which the caller treats like Nothing.
        ''' </summary>
        Private Function GetOptionKey(ByVal SuposedOptionKey As String) As Hashtable
            Dim foundedKey As Hashtable = Nothing
            Try
                If (Not String.IsNullOrEmpty(SuposedOptionKey) AndAlso SuposedOptionKey.Length > 1) Then
                    Dim data = SuposedOptionKey.Split("="c)
                    If (data.Length > 1) Then
                        Dim key As String = data(0)
                        Dim value As String = data(1)

                        Dim result As Hashtable = New Hashtable
                        Select Case key.Trim.ToUpper

                            Case "&IMPORTTEMPLATE"
                                result.Add("ABD", value)

                        End Select

                        foundedKey = result
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("GetOptionKey: {0}", ex.Message))
            End Try
            Return foundedKey
        End Function

    End Class
End Namespace
