Imports DevExpress.Utils

Namespace eBook
  ' Control para Fecha y Hora
  ' Como el valor de la fecha en el servidor son solo fechas (1/enero/1900)
  ' El Componente texto es en realidad del usuario y solo por fuerza se asigna una fecha ficticia
  ' La única forma de saber si es fecha o solo hora  es en el documento y sólo
  Partial Public Class CTRL_FECHA
    Inherits CTRL_BASE

#Region "New"

    Public Sub New(ByVal Field As CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields, ByVal DocumentUI As CLS_Book_Document)
      MyBase.New(DocumentUI)

      ' Llamada necesaria para el Diseñador de Windows Forms.
      InitializeComponent()

      ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
      m_objField = Field

    End Sub
#End Region

#Region "Properties"
    'INICIO: agregado 20120427
    'Propósito: Implementar la propiedad T Editor
    Public Overrides Property Editor() As Object
      Get
        ' The editor falls back to txtField the first time it is read, so EditValue reads and
        ' writes the text box unless Editor is set.
        If m_Editor Is Nothing Then
          m_Editor = txtField
        End If
        Return m_Editor
      End Get
      Set(ByVal value As Object)
        m_Editor = value
      End Set
    End Property

    Public Overrides Property EditValue() As Object
      Get
        Return Editor.EditValue
      End Get
      Set(EditValue As Object)
        Editor.EditValue = EditValue
      End Set
    End Property

#End Region

#Region "Loads"

    Public Overrides Sub CtrlBaseLoad()
      CTRL_BASE_Load(Me, New System.EventArgs)
    End Sub

    Protected Overrides Sub CTRL_BASE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
      Call MyBase.CTRL_BASE_Load(sender, e)

      If bContinua Then
        Try
          ' Closing the guard stops the ValueChanged, DropDown and Validating handlers from
          ' reacting while the layout and values are set up.
          bContinua = False

          ' Llenado de las capas
          Me.Cursor = Cursors.WaitCursor

          ' Without a saved field (Id > 0) the designer layout is left as it is and txtField stays
          ' visible.
          If Not m_objField Is Nothing AndAlso m_objField.Id > 0 Then
            With m_objField
              dtpField.Enabled = Not (.Read_Only)

              ''<-- 'Boton para llenado automático del calendario
              dtpField.Location = txtField.Location
              ' dtpField is laid over txtField and takes its size. txtField is then hidden but
              ' still holds the text that gets validated.
              dtpField.Width = txtField.Width

              dtpField.TabStop = True
              dtpField.EnterMoveNextControl = True

              txtField.Visible = False

              ''Asignar valor Actual al calendario
              If .DefaultValue.Trim = "HOY" Then 'si es HOY,se utiliza la variable especial cargándolos valores actuales de la máquina
                ' The guard is reopened for this one assignment so dtpField_ValueChanged runs and
                ' copies the new value into TempDateTime and txtField.
                bContinua = True
                dtpField.Value = Now
                bContinua = False
              End If

              ' "t" is the short time pattern of the current culture. The calendar button is
              ' hidden because only the time is edited.
              If .HourType Then
                dtpField.Properties.DisplayFormat.FormatType = FormatType.DateTime
                dtpField.Properties.DisplayFormat.FormatString = "t"
                dtpField.Properties.Mask.EditMask = "t"
                dtpField.Properties.Buttons.Item(0).Visible = False
                txtField.Visible = False
                dtpField.TabStop = True
              End If
              ' This narrows txtField only after dtpField has copied its width, so dtpField keeps
              ' the full width.
              ''Dejar un espacio para el botón para el calendario drop down
              txtField.Width -= 20

              ''Que el botón de comentario quede a la derecha
              PicComment.Location = New Point(dtpField.Location.X + dtpField.Width + 1, dtpField.Location.Y)
              ' For example, a label of 100, an editor of 125 and an icon of 16 give a width of
              ' 246, including the 5 pixel margin.
              Me.Width = lblFieldDescription.Width + dtpField.Width + PicComment.Width + 5
              '<-- 
            End With
          End If

        Catch exc As Exception
          MessageBox.Show(String.Format("Error en la función CTRL_BASE_Load({0}): {1}", exc.TargetSite.Name, exc.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
          Me.Cursor = Cursors.Default
          ' This is restored in Finally so an error cannot leave every handler switched off.
          bContinua = True
        End Try
      End If

    End Sub


#End Region

#Region "Events"
    Protected Overrides Sub txtField_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtField.Validating

      If bContinua Then
        Try
          bContinua = False

          Me.Cursor = Cursors.WaitCursor
          ' A negative result cancels validation, which keeps focus on the field until a valid
          ' date is typed.
          If setDateinTextbox() < 0 Then
            e.Cancel = True
          End If

        Catch exc As Exception
          ' Any exception during parsing is reported as an invalid date.
          ErrorProvider1.SetError(Me, "Debe teclear una fecha válida")
          e.Cancel = True
        Finally
          Me.Cursor = Cursors.Default
          bContinua = True
        End Try
      End If

    End Sub

    Protected Overrides Sub txtField_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField.DoubleClick

      If bContinua Then
        Try
          bContinua = False
          Me.Cursor = Cursors.WaitCursor

          If Not m_objField Is Nothing Then
            txtField.Text = IIf(m_objField.HourType = False, Now.ToShortDateString, Now.ToShortTimeString)
          End If
        Catch exc As Exception

          MessageBox.Show(String.Format("Error en la función txtField_DoubleClick({0}): {1}", exc.TargetSite.Name, exc.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
          Me.Cursor = Cursors.Default
          bContinua = True
        End Try
      End If
    End Sub

    Private Sub dtpField_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpField.DropDown
      'Asignar a un campo

      If bContinua Then
        Try
          bContinua = False

          Me.Cursor = Cursors.WaitCursor

          If Not m_objField Is Nothing Then
            With dtpField
              ' With no value there is nothing to convert, so the text is left unchanged.
              If dtpField.EditValue IsNot Nothing Then
                txtField.Text = IIf(m_objField.HourType = False, CDate(.Value).ToShortDateString, CDate(.Value).ToShortTimeString)
              End If

            End With

          End If

        Catch exc As Exception

          MessageBox.Show(String.Format("Error en la función dtpField_DropDown({0}): {1}", exc.TargetSite.Name, exc.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
          Me.Cursor = Cursors.Default
          bContinua = True
        End Try
      End If
    End Sub

    Private Sub dtpField_Validated(sender As Object, e As EventArgs) Handles dtpField.Validated
      ' Hands the date editor's Validated event to the base post-validation, which is normally
      ' wired to txtField.
      MyBase.txtField_Validated(sender, e)
    End Sub

    Private Sub dtpField_ValueChanged(sender As System.Object, e As System.EventArgs) Handles dtpField.ValueChanged
      If bContinua Then
        Try
          bContinua = False

          Me.Cursor = Cursors.WaitCursor

          If Not m_objField Is Nothing Then
            With dtpField
              ' With no value the text is emptied and the last picked value is kept, so that a
              ' date typed later reuses its time of day.
              If dtpField.EditValue IsNot Nothing Then
                dtpField.TempDateTime = .Value
                txtField.Text = IIf(m_objField.HourType = False, CDate(.Value).ToShortDateString, CDate(.Value).ToShortTimeString)
              Else
                txtField.Text = String.Empty
              End If
            End With

          End If

        Catch exc As Exception

          MessageBox.Show(String.Format("Error en la función dtpField_ValueChanged({0}): {1}", exc.TargetSite.Name, exc.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
          Me.Cursor = Cursors.Default
          bContinua = True
        End Try
      End If

    End Sub

    Public Overrides Sub SetDocumentNumber(num_doc As Integer, cve_enc As Integer)
      MyBase.SetDocumentNumber(num_doc, cve_enc)

      Try
        ' The text is parsed again after the document number changes. The result code is ignored.
        setDateinTextbox()
      Catch exc As Exception
        MessageBox.Show(String.Format("SetDocumentNumber: {0}", exc.Message))
      End Try

    End Sub

    ''' <summary>
    ''' Limpiar controles, data el valor de "por defaul"
    ''' </summary>
    ''' <remarks>
    ''' creado: 20170510
    ''' modificado: 20170510
    ''' </remarks>
    Public Overrides Sub ClearControl()
      MyBase.ClearControl()

      If Not m_objField Is Nothing Then
        With m_objField
          dtpField.Enabled = Not (.Read_Only)

          ' Only date fields go back to their default. Time fields keep their current text.
          If Not .HourType Then
            InitDefaultValue(.DefaultValue)
          End If

        End With
      End If
    End Sub

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Asignar fecha a control del usuario de acuerdo con el texto capturado
    ''' </summary>
    ''' <returns>
    ''' -1 = No se capturó una fecha válida
    ''' 0 = Ok, se capturó una fecha válida
    ''' </returns>
    ''' <remarks></remarks>
    Private Function setDateinTextbox() As Integer
      Try
        ' Empty text or no field skips everything and returns 0, so a blank entry passes
        ' validation and keeps the current value.
        If txtField.Text.Trim <> String.Empty AndAlso Not m_objField Is Nothing Then
          If IsDate(txtField.Text.Trim) Then
            Dim SelectedDate As Date = Date.Parse(txtField.Text)

            ' In a date field only the calendar part comes from the typed text. Hour, minute and
            ' second are kept from TempDateTime, so with TempDateTime at 14:30:00 a typed date
            ' becomes that date at 14:30:00. A time field takes the typed time.
            dtpField.TempDateTime = New Date(SelectedDate.Year, SelectedDate.Month, SelectedDate.Day, dtpField.TempDateTime.Hour, dtpField.TempDateTime.Minute, dtpField.TempDateTime.Second)
            If m_objField.HourType = False Then
              dtpField.Value = dtpField.TempDateTime
              txtField.Text = CDate(txtField.Text).ToString("d", System.Windows.Forms.Application.CurrentCulture)
            Else
              dtpField.TempDateTime = SelectedDate
              dtpField.Value = dtpField.TempDateTime
              txtField.Text = CDate(txtField.Text).ToShortTimeString
            End If
          Else
            ErrorProvider1.SetError(Me, "Debe teclear una fecha válida")
            txtField.ErrorText = ErrorProvider1.GetError(Me)
            Return -1
          End If
        End If
      Catch ex As Exception
        Return -1
      End Try
    End Function
#End Region

#Region "Main Functions"
    ''' <summary>
    ''' Inicializa el documento de acuerdo con los valores default y el query string
    ''' </summary>
    ''' <param name="argParametros">Query string</param>
    ''' <remarks>
    ''' Creado: 20170306
    ''' Modificado: 20170306
    ''' </remarks>
    Public Overrides Sub InitDefaultValue(ByVal argParametros As String)

      Call MyBase.InitDefaultValue(argParametros)

      Try

        txtField.Tag = Nothing

        If Not m_objField Is Nothing Then
          With m_objField
            ' This default needs FieldType "FECHA" and matches "HOY" in any case. The check in
            ' CTRL_BASE_Load needs an exact upper-case "HOY".
            If .FieldType.Trim.ToUpper = "FECHA" AndAlso .DefaultValue.Trim.ToUpper = "HOY" Then
              If .HourType = True Then
                txtField.Text = Now.ToShortTimeString
              Else
                txtField.Text = Now.ToShortDateString
              End If
            Else
              txtField.Text = m_objField.DefaultValue
            End If


            ' The parameter is found only when the string holds "&" followed by the control's Name
            ' and "=", compared without regard to case. A pair at the very start with no leading
            ' "&" is not matched.
            If Not argParametros Is Nothing AndAlso argParametros.Trim <> String.Empty AndAlso InStr(argParametros.Trim.ToUpper, "&" + Me.Name.Trim.ToUpper + "=") > 0 Then
              Dim strValor As String = GetParameterValue(argParametros)

              If strValor.Trim <> String.Empty Then
                If .HourType Then
                  ' A bare time is prefixed with today's short date to make a full date. For
                  ' example, "14:30" becomes today at 14:30.
                  If IsDate(Now.ToShortDateString + " " + strValor.Trim) Then
                    dtpField.Value = CDate(Now.ToShortDateString + " " + strValor.Trim)
                    txtField.Text = strValor.Trim
                  End If
                Else
                  If IsDate(strValor.Trim) Then
                    dtpField.Value = CDate(strValor.Trim)
                    txtField.Text = strValor.Trim
                  End If
                End If
              End If
            End If

          End With
        End If
      Catch exc As Exception
        MessageBox.Show("Error en la función CTRL_FECHA.InitDefaultValue(" & exc.TargetSite.Name & "): " & exc.Message, _
          "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End Sub 'InitDefaultValue

    ''' <summary>
    ''' Inicializa el documento de acuerdo con los valores default y el query string
    ''' </summary>
    ''' <param name="ParameterValues">Valores del QueryString</param>
    ''' <remarks>
    ''' Creado: 20170306
    ''' Modificado: 20170306
    ''' </remarks>
    Public Overrides Sub InitDefaultValue(ByVal ParameterValues As Hashtable)

      Call MyBase.InitDefaultValue(ParameterValues)

      Try

        txtField.Tag = Nothing

        If Not m_objField Is Nothing Then
          With m_objField
            If .FieldType.Trim.ToUpper = "FECHA" AndAlso .DefaultValue.Trim.ToUpper = "HOY" Then
              If .HourType = True Then
                txtField.Text = Now.ToShortTimeString
              Else
                txtField.Text = Now.ToShortDateString
              End If
            Else
              txtField.Text = m_objField.DefaultValue
            End If


            If Not ParameterValues Is Nothing AndAlso ParameterValues.Count > 0 Then
              Dim strValor As Object = GetParameterValue(ParameterValues)
              If Not strValor Is Nothing AndAlso IsDate(strValor) Then
                dtpField.Value = CDate(strValor)
                If .HourType = False Then
                  If IsDate(strValor) Then
                    txtField.Text = CDate(strValor).ToShortDateString
                  End If
                Else
                  If IsDate(strValor) Then
                    txtField.Text = CDate(strValor).ToShortTimeString
                  End If
                End If

              End If
            End If
          End With
        End If

      Catch exc As Exception
        MessageBox.Show("Error en la función CTRL_FECHA.InitDefaultValue(" & exc.TargetSite.Name & "): " & exc.Message, _
          "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End Sub 'InitDefaultValue
#End Region

    ''' <summary>
    ''' DateEdit that exposes DropDown and ValueChanged events and a Value property mapped to
    ''' DateTime.
    ''' </summary>
    Public Class CustomDateEdit
      Inherits DevExpress.XtraEditors.DateEdit

      Public Event DropDown As EventHandler
      Public Event ValueChanged As EventHandler

#Region "Propiedades"
      ''' <summary>
      ''' Keeps a date and time apart from EditValue. The designer sets it to Now.
      ''' </summary>
      Private _TempDateTime As Date
      Public Property TempDateTime As Date
        Get
          Return _TempDateTime
        End Get
        Set(value As Date)
          _TempDateTime = value
        End Set
      End Property

      Public Property Value As Date
        Get
          Return Me.DateTime
        End Get
        Set(value As Date)
          Me.DateTime = value
        End Set
      End Property
#End Region

      ''' <summary>
      ''' Any editor button raises DropDown, not just the combo button.
      ''' </summary>
      Private Sub Me_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles Me.ButtonClick
        RaiseEvent DropDown(sender, e)
      End Sub

      Private Sub Me_EditValueChanged(sender As Object, e As EventArgs) Handles Me.EditValueChanged
        RaiseEvent ValueChanged(sender, e)
      End Sub

    End Class

  End Class

End Namespace
