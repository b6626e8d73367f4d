Namespace eBook
''' <summary>
''' Flags and helpers shared by the book screens.
''' </summary>
Public Module ModFunciones

    Public REQUIRED_ADMINISTRATOR_PERMISSIONS As Boolean = False

    Public DesignMode As Boolean = False

    ''' <summary>
    ''' System columns that every book table carries (CLS_BLOQUE.sqlCamposENC/sqlCamposDET).
    ''' </summary>
    Public ReadOnly SystemColumns As String() = {"CVE_ENC", "CVE_BLOQ", "NUM_DOC", "FHA_ALTA", "FHA_CAMBIO", "USUARIO", "ULTIMOUSR",
                                                 "ACTUALIZADO", "NUMDOCPADRE", "BLQPADRE", "IDDET", "ESTATUS_ACT", "CONT_ENC", "CONT_DET"}

    ''' <summary>
    ''' True for a system column name, ignoring case and surrounding spaces.
    ''' </summary>
    Public Function isReservedName(Name As String) As Boolean
        Return SystemColumns.Contains(Name.Trim().ToUpper())
    End Function

End Module
End Namespace
