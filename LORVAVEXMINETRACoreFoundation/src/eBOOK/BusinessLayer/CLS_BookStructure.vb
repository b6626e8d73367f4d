Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.BusinessLayer
''' <summary>
''' What a book is made of: its registry entry, description and template, and the assembly that
''' owns it. CreateOrUpdate makes the book and its header table agree with it.
''' </summary>
Public Class CLS_BookStructure

    Private m_AssemblyName As String
    Private m_BookInfo As CLS_BookInfo
    Private m_Description As String
    Private m_Template As CLS_Template

    Public Sub New(AssemblyName As String, BookInfo As CLS_BookInfo, Description As String, Template As CLS_Template)
        m_AssemblyName = AssemblyName
        m_BookInfo = BookInfo
        m_Description = Description
        m_Template = Template
    End Sub

    ''' <summary>
    ''' Registers the book when missing; when the stored version is not Version, creates its
    ''' header table or adds the fields it lacks, and stores Version. True when anything was done.
    ''' </summary>
    Public Function CreateOrUpdate(Version As String) As Boolean
        Try
            Dim Book As CLS_BookInfo = New CLS_Book().GetBook(m_BookInfo.Name)
            If Book Is Nothing Then Book = DataLayer.CLS_BookTableDAL.InsertBook(m_BookInfo)
            If DataLayer.CLS_BookTableDAL.GetVersion(Book.Id) = Version Then Return False
            DataLayer.CLS_BookTableDAL.VerifyHeaderTable(Book.HeaderTableName, m_Template.Fields)
            DataLayer.CLS_BookTableDAL.SaveVersion(Book.Id, m_AssemblyName, m_Description, Version)
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("CLS_BookStructure.CreateOrUpdate: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
