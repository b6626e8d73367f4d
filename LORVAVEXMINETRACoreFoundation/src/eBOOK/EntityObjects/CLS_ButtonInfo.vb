Namespace eBook.EntityObjects
''' <summary>
''' A process button of a program section (dbBUTTONS): what it shows and what it starts, an
''' executable or installer with ExeParameters, or an option of Minetra with MinetraParameters.
''' </summary>
Public Class CLS_ButtonInfo

    Public Enum eProgramName
        xEBD460010
    End Enum

    Public Enum eSectionProgramName
        Dashboards
    End Enum

    Public Enum eType
        Exe
        Msi
        Minetra
    End Enum

    Public Property Id As Integer
    Public Property ProgramName As String
    Public Property ProgramSectionName As String
    Public Property IdConfiguracion As Integer
    Public Property Code As String
    Public Property Prompt As String
    Public Property Description As String
    Public Property ProcessType As eType
    Public Property ExePath As String
    Public Property ExeParameters As String = ""
    Public Property MinetraParameters As String = ""
    Public Property MinetraOptionType As CLS_OptionTypeInfo.eMinetraElement
    Public Property IconPath As String = ""
    Public Property GroupName As String
    Public Property Enabled As Boolean
    Public Property IsDefault As Boolean

End Class
End Namespace
