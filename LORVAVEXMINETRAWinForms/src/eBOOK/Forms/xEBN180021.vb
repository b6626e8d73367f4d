Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess

Namespace eBook.Forms
''' <summary>
''' Note of an invoice document: Aceptar or Cancelar set DialogResult, SaveNote stores the note.
''' </summary>
Public Class xEBN180021
    Inherits Common.eBookGeneralRibbonForm

    ''' <summary>
    ''' Set by the constructor; SaveNote uses it to pick the row.
    ''' </summary>
    Public Property Num_Doc As Integer

    Private ReadOnly m_HeaderTable As String
    Friend WithEvents NoteTextBox As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
    ''' <summary>
    ''' A button's DialogResult closes a modal dialog with that result without a click handler.
    ''' Neither button calls SaveNote, so the caller decides when the note is stored.
    ''' </summary>
    Friend WithEvents AceptarButton As New Button With {.Text = "Aceptar", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
    Friend WithEvents CancelarButton As New Button With {.Text = "Cancelar", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}

    Public Sub New(HeaderTable As String, NumDoc As Integer)
        m_HeaderTable = HeaderTable
        Num_Doc = NumDoc
        Text = "Nota de factura"
        ClientPanel.Controls.AddRange(New Control() {NoteTextBox, AceptarButton, CancelarButton})
    End Sub

    ''' <summary>
    ''' Stores the note on document Num_Doc of the header table.
    ''' </summary>
    Public Sub SaveNote()
        Try
            ' The note and the document number go as SQL parameters; the table name is the one
            ' given to the constructor. An UPDATE that matches no NUM_DOC changes nothing and
            ' raises no error. Any exception is shown and not rethrown, so SaveNote returns
            ' normally either way.
            SqlHelper.ExecuteNonQuery("UPDATE " & m_HeaderTable & " SET NOTA = @nota WHERE NUM_DOC = @num_doc", [GLOBAL].CONFIG.CONN_STRING_BOOK,
                                      New SqlParameter("@nota", NoteTextBox.Text), New SqlParameter("@num_doc", Num_Doc))
        Catch ex As Exception
            MessageBox.Show(String.Format("SaveNote: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
