Namespace BackgroundTask
''' <summary>
''' Result bag for a background task; the task fills only the value fields that apply to it.
''' </summary>
Public Class CLS_BackgroundResponseInfo

    Public Enum StepSQLType
        None
        Selecting
        Inserting
        Updating
        Deleting
    End Enum

#Region " PROPERTIES "

    Public Property IsProcessing As Boolean = False

    Public Property MssgGral As String = String.Empty

    Public Property MssgDet As String = String.Empty
    Public Property MssgError As String = String.Empty

#Region " VALUES "

    Public Property StrValue As String = String.Empty
    Public Property IntValue As Integer = 0
    Public Property DoubleValue As Double = 0
    Public Property DecimalValue As Decimal = 0
    Public Property BoolValue As Boolean = False
    ''' <summary>
    ''' Each instance gets its own empty DataTable, so TableValue is never Nothing unless set so.
    ''' </summary>
    Public Property TableValue As DataTable = New DataTable
#End Region

    ''' <summary>        Paso dentro de la tarea que se está ejecutando        </summary>
    Public Property StepSQL As StepSQLType = StepSQLType.None

    ''' <summary>        Mensaje libremente utilizado para la tarea        </summary>
    Public Property StepCustom As String

    ''' <summary> Elemento Entrada - Valor       </summary>
    Public Property DictionaryPair As DictionaryEntry

    ''' <summary>        Lista de elementos Entrada - Valor        </summary>
    Public Property DictionaryList As List(Of DictionaryEntry) = Nothing

    ''' <summary>
    ''' Obj, ObjList and DictionaryList default to Nothing, unlike the other values; check before
    ''' use.
    ''' </summary>
    Public Property Obj As Object = Nothing

    Public Property ObjList As List(Of Object) = Nothing
#End Region

End Class
End Namespace
