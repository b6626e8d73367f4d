''' <summary>
''' General helper functions.
''' </summary>
Public Module Funciones

    ''' <summary>
    ''' The path with one trailing backslash, so a file name can be appended to it.
    ''' </summary>
    Public Function mod_path_(Path As String) As String
        Return Path.TrimEnd("\"c) & "\"
    End Function

End Module
