Imports DevExpress.XtraEditors

Namespace eBook
  ''' <summary>
  ''' Base of the capture controls of a book's document: the field's description, its text box,
  ''' the comment icon and the error mark. Each kind of field joins Load, Validating and
  ''' DoubleClick with its own handler, which calls the base where it needs it.
  ''' </summary>
  Public MustInherit Class CTRL_BASE
    Inherits UserControl

    Friend lblFieldDescription As New Label With {.Location = New Point(3, 5), .Size = New Size(110, 13)}
    Friend WithEvents txtField As New ButtonEdit With {.Location = New Point(115, 2), .Size = New Size(125, 20)}
    Friend PicComment As New PictureBox With {.Location = New Point(241, 4), .Size = New Size(16, 16)}
    Friend ErrorProvider1 As New ErrorProvider

    Protected ReadOnly m_DocumentUI As CLS_Book_Document
    Protected m_objField As CoreFoundation.eBook.BusinessLayer.CLS_Template_Fields
    Protected m_Editor As Object
    ''' <summary>
    ''' False while a handler runs, so the changes it makes do not start other handlers.
    ''' </summary>
    Protected bContinua As Boolean = True

#Region "New"
    Public Sub New(ByVal DocumentUI As CLS_Book_Document)
      m_DocumentUI = DocumentUI
      Controls.AddRange(New Control() {lblFieldDescription, txtField, PicComment})
      Size = New Size(260, 24)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then ErrorProvider1.Dispose()
      MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "Properties"
    Public Overridable Property Editor() As Object
      Get
        Return m_Editor
      End Get
      Set(ByVal value As Object)
        m_Editor = value
      End Set
    End Property

    Public Overridable Property EditValue() As Object
      Get
        Return txtField.EditValue
      End Get
      Set(ByVal value As Object)
        txtField.EditValue = value
      End Set
    End Property
#End Region

#Region "Loads"
    Public Overridable Sub CtrlBaseLoad()
      CTRL_BASE_Load(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Lays out a saved field (Id > 0): description, place, tab order, width and read-only.
    ''' Not joined to Load here: the derived control's handler joins it and calls this one.
    ''' </summary>
    Protected Overridable Sub CTRL_BASE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If bContinua AndAlso Not m_objField Is Nothing AndAlso m_objField.Id > 0 Then
        Try
          bContinua = False
          With m_objField
            lblFieldDescription.Text = .Description
            Location = New Point(.Coord_X, .Coord_Y)
            TabIndex = .TabIndex
            txtField.Width = .Width
            txtField.Enabled = Not .Read_Only
          End With
        Catch exc As Exception
          MessageBox.Show(String.Format("Error en la función CTRL_BASE_Load({0}): {1}", exc.TargetSite.Name, exc.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
          bContinua = True
        End Try
      End If
    End Sub
#End Region

#Region "Events"
    Protected MustOverride Sub txtField_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    Protected MustOverride Sub txtField_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' A value that passed validation takes the error mark off.
    ''' </summary>
    Protected Sub txtField_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField.Validated
      ClearError()
    End Sub

    Public Overridable Sub SetDocumentNumber(ByVal num_doc As Integer, ByVal cve_enc As Integer)
      ClearError()
    End Sub

    Public Overridable Sub ClearControl()
      ClearError()
    End Sub
#End Region

#Region "Main Functions"
    Public Overridable Sub InitDefaultValue(ByVal argParametros As String)
      ClearError()
    End Sub

    Public Overridable Sub InitDefaultValue(ByVal ParameterValues As Hashtable)
      ClearError()
    End Sub

    ''' <summary>
    ''' The value after "&amp;", the control's name and "=" (any case), up to the next "&amp;";
    ''' empty when absent.
    ''' </summary>
    Protected Function GetParameterValue(ByVal argParametros As String) As String
      Dim nPos As Integer = InStr(argParametros.ToUpper, "&" + Name.Trim.ToUpper + "=")
      If nPos = 0 Then Return String.Empty
      Dim strValor As String = argParametros.Substring(nPos + Name.Trim.Length + 1)
      Return strValor.Split("&"c)(0)
    End Function

    ''' <summary>
    ''' The entry under the control's name; Nothing when absent.
    ''' </summary>
    Protected Function GetParameterValue(ByVal ParameterValues As Hashtable) As Object
      Return ParameterValues(Name)
    End Function

    Private Sub ClearError()
      ErrorProvider1.SetError(Me, String.Empty)
      txtField.ErrorText = Nothing
    End Sub
#End Region

  End Class
End Namespace
