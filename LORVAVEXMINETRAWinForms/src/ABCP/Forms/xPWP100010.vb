' A dialog that shows domain availability records in a grid and returns the names of the rows the
' user picks. The caller passes the list into the constructor, the grid binds it when the form is
' shown, and every row starts selected. Accept fills listOfSelectedDomains and sets DialogResult
' to OK, while Cancel sets it to Cancel.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports LORVAVEX.EVRERA.EntityObjects

Namespace ABCP.Forms
Public Class xPWP100010
    Sub New(listDomains As List(Of CLS_ADDomainAvailability_Info))
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _listDomains = listDomains
    End Sub
    Private Property _listDomains As List(Of CLS_ADDomainAvailability_Info) = New List(Of CLS_ADDomainAvailability_Info)
    ''' <summary>
    ''' Stays Nothing unless Accept succeeds, so read it only after an OK result.
    ''' </summary>
    Public Property listOfSelectedDomains As List(Of String)

    Private Sub xPWP100010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormNameBarStaticItem.Caption = Name
        DialogResult = Windows.Forms.DialogResult.None
    End Sub

    Private Sub xPWP100010_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The column is hidden by its position, so whatever column sits at index 2 is hidden.
        Dim columToHide As Integer = 2
        GridViewActiveDirectoryUsers.Columns(columToHide).Visible = False
        GridControlMain.DataSource = _listDomains
        ' Because all rows start selected, accepting without changes returns every domain.
        GridViewActiveDirectoryUsers.SelectAll()
    End Sub

    Private Sub AcceptButton_Click(sender As Object, e As EventArgs) Handles AcceptButton.Click
        Try
            Dim rowsSelected As Integer() = GridViewActiveDirectoryUsers.GetSelectedRows

            Dim listSelectedDomanis As New List(Of String)

            Dim domainNameColun As String = "domainName"
            Dim domainName As String

            ' A single unavailable domain stops the whole accept, and the dialog stays open with
            ' nothing returned.
            For Each index In rowsSelected
                domainName = CStr(GridViewActiveDirectoryUsers.GetRowCellValue(index, domainNameColun))
                If Not CBool(GridViewActiveDirectoryUsers.GetRowCellValue(index, "available")) Then
                    MessageBox.Show($"El dominio ""{domainName}"" no está disponible", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                listSelectedDomanis.Add(domainName)
            Next

            ' With no selected rows the loop does nothing, so the empty case is caught here.
            If rowsSelected.Count = 0 Then
                MessageBox.Show($"Seleccione al menos un dominio{vbNewLine}para consultar los usuarios", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            listOfSelectedDomains = listSelectedDomanis

            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            MessageBox.Show($"AcceptButton_Click: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
End Namespace
