' Checks licences on a background thread and saves the results locally. It covers the main licence
' record and one licence record per satellite product. Verify starts the thread and uses the
' global product name to choose between the full check and a check of a single satellite. Both
' paths first call RegistrarProductos, which registers installed product executables that are not
' yet known as satellites, so the following verification can see them. Exceptions are caught and
' written to the console rather than raised, and Callback, when set, is told once the main licence
' has gone 30 or more days without being verified.
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.BackgroundTask
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Common.BusinessLayer.Authorization
Imports LORVAVEX.MINETRA.CoreFoundation.Services
Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer

Namespace Chk_Net.BusinessLayer
    Public Class CLS_LicenseVerification

#Region "Properties"
        ''' <summary>
        ''' Holds the single verification thread; Verify creates a new one only when this is Nothing
        ''' or the previous run has finished, so a call made while a check is running does nothing.
        ''' </summary>
        Private AsyncThread As Threading.Thread
        Public OnResponse As EventArgs()
#End Region

        ''' <summary>
        ''' Optional receiver for user-facing messages; when it is Nothing the overdue-licence
        ''' warning is never sent.
        ''' </summary>
        Property Callback As CLS_BackgroundCallBack
#Region "Methods"

        ''' <summary>
        ''' Verify licenses
        ''' </summary>
        Public Sub Verify()
            Try
                If AsyncThread Is Nothing OrElse Not AsyncThread.IsAlive Then
                    AsyncThread = New Threading.Thread(Sub()
                                                           ' An empty product name or "MINETRA" in any letter
                                                           ' case checks the main licence and every satellite.
                                                           ' Any other name checks only that satellite.
                                                           If String.IsNullOrWhiteSpace([GLOBAL].SateliteProductName) OrElse
                                                              [GLOBAL].SateliteProductName.Equals("MINETRA", StringComparison.OrdinalIgnoreCase) Then
                                                               VerifyAllLicenses()
                                                           Else
                                                               VerifyProductLicense()
                                                           End If
                                                       End Sub)
                    AsyncThread.Start()
                End If
            Catch ex As Exception
                ' Only failures in creating or starting the thread reach this handler; exceptions
                ' inside the thread body are caught by the called methods.
                Console.WriteLine(String.Format("Verify: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Verify the Minetra license and the satellite licenses
        ''' </summary>
        Sub VerifyAllLicenses()
            Try
                Dim LLL As CLS_LocalLicenseInfo = Nothing
                Dim LocalLicense As CLS_LocalLicense
                Dim Satellites As List(Of CLS_SatelliteInfo)
                Try
                    ' The main licence is checked only when a serial is configured; otherwise LLL
                    ' stays Nothing and the overdue warning below is skipped as well.
                    If Not String.IsNullOrWhiteSpace([GLOBAL].CONFIG.LicenseSerial) Then
                        LocalLicense = New CLS_LocalLicense()
                        LLL = LocalLicense.GetEntityObject()
                        If LLL IsNot Nothing Then
                            ' The remote call is skipped when the record is enabled and was
                            ' verified today; a disabled record is rechecked on every run, so a
                            ' reactivation is picked up the same day.
                            If LLL.Enabled AndAlso LLL.LastVerification.Date = Now.Date Then
                                ' Ya verificado el día de hoy
                            Else
                                Dim LicenseServiceClient As New CLS_LicenseServiceProxy
                                LicenseServiceClient.LicenseServiceActive()
                                Dim Msgg As String = LicenseServiceClient.VerifyLicenseExpiration([GLOBAL].CONFIG.LicenseSerial)
                                Dim Serial As CHK_NET.EntityObjects.CLS_LicenseInfo = LicenseServiceClient.GetLicense([GLOBAL].CONFIG.LicenseSerial)
                                ' LastVerification is stamped and stored only after both service
                                ' calls succeed; if either throws, the catch skips Update, the old
                                ' date is kept and the day count below keeps growing.
                                LLL.ExpirationDate = Serial.ExpirationDate
                                LLL.LastVerification = Date.Now
                                ' Any returned message containing DESACTIVADA, in any letter case,
                                ' disables the licence; an empty message or any other text enables
                                ' it.
                                If Not String.IsNullOrWhiteSpace(Msgg) AndAlso Msgg.ToUpper.Contains("DESACTIVADA") Then
                                    LLL.Enabled = False
                                Else
                                    LLL.Enabled = True
                                End If
                                LocalLicense.Update(LLL)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Console.WriteLine(String.Format("VerifyAllLicenses: {0}", ex.Message))
                End Try
                Try
                    ' A LastVerification equal to the Date default counts as never verified, and
                    ' no warning is sent for it.
                    If LLL IsNot Nothing AndAlso LLL.LastVerification <> Nothing Then
                        ' CInt rounds TotalDays to the nearest whole number with ties going to
                        ' even. For example, 29.6 days gives 30 and fires the warning, while 29.4
                        ' gives 29 and does not.
                        Dim Dias As Integer = CInt((Now - LLL.LastVerification).TotalDays)
                        If Dias >= 30 AndAlso Callback IsNot Nothing Then
                            Callback.FireEvent(New CLS_BackgroundResponseInfo With {
                                                                             .StepCustom = "SHOW_MESSAGE",
                                                                              .MssgGral = "Verificación de licencia",
                                                                              .MssgDet = String.Format("Han pasado {0} días sin poder verificar la licencia de minetra. Verifique su conexión a internet o contacte a soporte técnico.", Dias)
                                                                          })
                        End If
                    End If
                Catch ex As Exception
                End Try


                ' The list read here may be replaced by RegistrarProductos, because it is passed
                ' ByRef and reloaded when new satellites are registered.
                Dim SatelliteBAL As New CLS_SatelliteBAL()
                Satellites = SatelliteBAL.GetAllSatellites()

                RegistrarProductos(Satellites)

                For Each item In Satellites
                    Try
                        ' A satellite is skipped only when it is enabled, not yet expired and
                        ' already verified today. Every other satellite goes to the service, and
                        ' the per-item Try lets the rest continue if one of them fails.
                        If item.LicenseEnabled AndAlso item.ExpirationDate.Date >= Now.Date AndAlso item.VerificationDate = Now.Date Then
                        Else
                            VerifyProductLicense(item)
                        End If
                    Catch ex As Exception
                        Console.WriteLine(String.Format("VerifyLicense: {0}", ex.Message))
                    End Try
                Next
            Catch ex As Exception
                Console.WriteLine(String.Format("VerifyAllLicenses: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Verify the Satellite license only
        ''' </summary>
        Sub VerifyProductLicense()
            Try
                Dim SatelliteBAL As New CLS_SatelliteBAL()
                ' The list holds zero or one satellite before registration.
                Dim Satellite As CLS_SatelliteInfo = SatelliteBAL.GetSatellite([GLOBAL].SateliteProductName)
                Dim Satellites As List(Of CLS_SatelliteInfo) = New List(Of CLS_SatelliteInfo)
                If Satellite IsNot Nothing Then
                    Satellites.Add(Satellite)
                End If
                ' When RegistrarProductos registers something new it replaces the list with all
                ' satellites, and only the first entry of that list is verified below.
                RegistrarProductos(Satellites)

                If Satellites IsNot Nothing AndAlso
                Satellites.Any AndAlso
               Not String.IsNullOrWhiteSpace(Satellites.First.SerialKey) Then
                    VerifyProductLicense(Satellites.First)
                End If
            Catch ex As Exception
                Console.WriteLine(String.Format("VerifyProductLicense: {0}", ex.Message))
            End Try
        End Sub

        ''' <summary>
        ''' Verify the Satellite license
        ''' </summary>
        ''' <param name="satellite_info">Satellite info</param>
        Private Sub VerifyProductLicense(satellite_info As CLS_SatelliteInfo)
            ' Without both a program code and a serial key nothing is stored, so VerificationDate
            ' stays old and the satellite is tried again on the next full run.
            If Not String.IsNullOrWhiteSpace(satellite_info.ProgramCode) AndAlso
               Not String.IsNullOrWhiteSpace(satellite_info.SerialKey) Then
                Dim LicenseServiceClient As New CLS_LicenseServiceProxy
                LicenseServiceClient.LicenseServiceActive()
                Dim Msgg As String = LicenseServiceClient.VerifyLicenseExpiration(satellite_info.ProgramCode, satellite_info.SerialKey)
                Dim SKData As Chk_Net.EntityObjects.CLS_SatelliteSerialKeyInfo = LicenseServiceClient.GetSatelliteSerialKey(satellite_info.ProgramCode, satellite_info.SerialKey)
                Dim LicenseEnabled As Boolean = satellite_info.LicenseEnabled

                ' The match is on the substring DESACTIVA, so it also matches the main licence's
                ' DESACTIVADA text. Any other message, including an empty one, stores the licence
                ' as enabled.
                If Not String.IsNullOrWhiteSpace(Msgg) AndAlso Msgg.ToUpper.Contains("DESACTIVA") Then
                    LicenseEnabled = False
                Else
                    LicenseEnabled = True
                End If

                Dim SatelliteBAL As New CLS_SatelliteBAL()
                ' Today's date is stored as VerificationDate, which is the value VerifyAllLicenses
                ' compares to skip satellites that were already checked.
                SatelliteBAL.UpdateSatellite(satellite_info.ProgramCode, SKData.ExpirationDate, Now.Date, LicenseEnabled)
            End If
        End Sub

        ''' <summary>
        ''' Abort current verification thread.
        ''' </summary>
        Public Sub AbortVerification()
            Try
                If AsyncThread IsNot Nothing AndAlso AsyncThread.IsAlive Then
                    ' Any exception from Abort is swallowed, and in that case the field is left as
                    ' it was.
                    AsyncThread.Abort()
                    AsyncThread = Nothing
                End If
            Catch : End Try
        End Sub

        ''' <summary>
        ''' Gathers program codes from the menu and module tables for the current product and
        ''' matches them by name to the eBook product list. A match whose executable exists is
        ''' registered both remotely and locally, but only when satellites lacks that code. The
        ''' parameter is ByRef so that a reloaded list reaches the caller.
        ''' </summary>
        Sub RegistrarProductos(ByRef satellites As List(Of CLS_SatelliteInfo))
            Try
                ' If the global product name is Nothing, the Equals call below throws, the outer
                ' catch logs it, and nothing is registered.
                Dim productCode As String = ""
                ' An empty productCode is passed when the name is exactly "Minetra". Otherwise the
                ' trimmed satellite name is passed.
                If Not [GLOBAL].SateliteProductName.Equals("Minetra") Then
                    productCode = [GLOBAL].SateliteProductName.Trim
                End If
                Dim dt As DataTable = New CLS_MENU().GetProgramCodes(productCode)
                Dim cls As New CLS_Conf_Bloq
                Dim dtCodes As DataTable = cls.GetModuleName(productCode)

                ' Menu codes are used when present, module codes replace them when the menu
                ' returns no rows, and the two are merged when both have rows.
                If dt Is Nothing OrElse dt.Rows.Count <= 0 Then
                    dt = dtCodes
                ElseIf dtCodes IsNot Nothing AndAlso dtCodes.Rows.Count > 0 Then
                    dt.Merge(dtCodes)
                End If

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim view As New DataView(dt)
                    ' Only the distinct ProgramCode values are kept, so a code found in both
                    ' tables is processed once; the comparison is exact, before trimming.
                    dt = view.ToTable(True, "ProgramCode")
                    Dim bolNewProd As Boolean = False

                    Dim booksClient As New eBook.BusinessLayer.InternalBooks.CLS_ProductoSatelliteBAL()
                    Dim book_information As List(Of eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo) = booksClient.GetProductos()

                    Dim credential As New ProductsServiceCredential()
                    Dim process_service As New CLS_ProductsProcessService(credential.Username, credential.Password)
                    Dim satelliteBal As New CLS_SatelliteBAL()

                    Dim dtModules As DataTable = cls.GetModulesName()
                    For Each row As DataRow In dt.Rows
                        Try
                            ' An empty product list makes a match impossible, so the loop ends.
                            If book_information Is Nothing OrElse Not book_information.Any Then
                                Exit For
                            End If
                            Dim localCode = row("ProgramCode").ToString.Trim
                            ' A non-numeric project code throws here, and the per-row catch logs
                            ' it and moves on to the next row.
                            Dim projectCode As Integer = CInt([GLOBAL].CONFIG.ProjectCode)
                            Dim book_info As eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo = book_information.Find(Function(x) x.Name.Trim.Equals(localCode, StringComparison.CurrentCultureIgnoreCase))
                            If book_info Is Nothing Then Continue For

                            ' The executable path is resolved against the process's current
                            ' working directory.
                            Dim filePath As String = System.IO.Path.Combine(Environment.CurrentDirectory, book_info.ExeFile)
                            If Not System.IO.File.Exists(filePath) Then Continue For

                            Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(filePath)
                            If fvi Is Nothing Then Continue For
                            ' The expiration date defaults to one month from now, or to one month
                            ' after the module's FECHA_CREACION when a matching module row exists.
                            Dim ExpirationDate As Date = Now.AddMonths(1)
                            ' Single quotes are doubled so that a name containing an apostrophe
                            ' stays a valid DataTable filter literal.
                            Dim rows = dtModules.Select($"MODULENAME = '{book_info.Name.Replace("'", "''")}'")
                            If rows IsNot Nothing AndAlso rows.Count > 0 Then
                                Dim fecha = rows.First.Item("FECHA_CREACION").ToString
                                ExpirationDate = Convert.ToDateTime(fecha).AddMonths(1)
                            End If

                            ' A product is registered when no satellites are known or none has
                            ' this code; codes are compared trimmed and ignoring case.
                            If (satellites Is Nothing OrElse Not satellites.Any) Then
                                process_service.RegisterProductVersion(projectCode, book_info.Name, fvi.FileVersion)
                                satelliteBal.RegisterSatellite(book_info.Name, fvi.FileVersion, ExpirationDate)
                                bolNewProd = True
                            ElseIf (satellites.Find(Function(x) x.ProgramCode.Trim.Equals(localCode, StringComparison.CurrentCultureIgnoreCase)) Is Nothing) Then
                                process_service.RegisterProductVersion(projectCode, book_info.Name, fvi.FileVersion)
                                satelliteBal.RegisterSatellite(book_info.Name, fvi.FileVersion, ExpirationDate)
                                bolNewProd = True
                            End If
                        Catch ex As Exception
                            Console.WriteLine(String.Format("VerifyLicense: {0}", ex.Message))
                        End Try
                    Next
                    ' The list is reloaded only when something was registered, so the caller sees
                    ' the new entries.
                    If bolNewProd Then
                        satellites = satelliteBal.GetAllSatellites
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine(String.Format("RegistrarProductos: {0}", ex.Message))
            End Try
        End Sub

#End Region

    End Class
End Namespace
