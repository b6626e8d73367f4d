Imports System.Data.SqlClient
Imports LORVAVEX.EVRERA
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace eBook.DataLayer.InternalBooks
Public Class CLS_ButtonDAL

    ''' <summary>
    ''' The stored buttons of the program, section and configuration id that Info names, in the
    ''' order they were stored.
    ''' </summary>
    Public Function FindBy(Info As CLS_ButtonInfo) As List(Of CLS_ButtonInfo)
        Dim table As DataTable = SqlHelper.ExecuteDatatable("SELECT * FROM dbBUTTONS WHERE PROGRAMNAME = @program AND SECTIONNAME = @section AND IDCONFIGURACION = @id ORDER BY ID",
                                                            [GLOBAL].CONFIG.SystemConnectionString, New SqlParameter("@program", Info.ProgramName),
                                                            New SqlParameter("@section", Info.ProgramSectionName), New SqlParameter("@id", Info.IdConfiguracion))
        Dim buttons As New List(Of CLS_ButtonInfo)
        For Each row As DataRow In table.Rows
            buttons.Add(New CLS_ButtonInfo With {.Id = CInt(row("ID")), .ProgramName = row("PROGRAMNAME").ToString(), .ProgramSectionName = row("SECTIONNAME").ToString(),
                        .IdConfiguracion = CInt(row("IDCONFIGURACION")), .Code = row("CODE").ToString(), .Prompt = row("PROMPT").ToString(),
                        .Description = row("DESCRIPTION").ToString(), .ProcessType = CType(If(IsDBNull(row("PROCESSTYPE")), 0, row("PROCESSTYPE")), CLS_ButtonInfo.eType),
                        .ExePath = row("EXEPATH").ToString(), .ExeParameters = row("EXEPARAMETERS").ToString(), .MinetraParameters = row("MINETRAPARAMETERS").ToString(),
                        .IconPath = row("ICONPATH").ToString(), .GroupName = row("GROUPNAME").ToString(), .Enabled = Not IsDBNull(row("ENABLED")) AndAlso CBool(row("ENABLED"))})
        Next
        Return buttons
    End Function

End Class
End Namespace
