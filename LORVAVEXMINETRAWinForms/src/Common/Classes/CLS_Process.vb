Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects

Namespace Common.Classes
''' <summary>
''' Starts the program of a process button.
''' </summary>
Public Class CLS_Process

    ''' <summary>
    ''' An Exe or Msi button starts its ExePath, a Minetra button this program. The arguments are
    ''' the button's parameter text with each token that Parameters holds replaced by its value
    ''' (in "key=value" pieces, by key=its value); tokens without a value are left out. A program
    ''' that is not on disk is reported and nothing starts.
    ''' </summary>
    Public Sub ExecuteProcess(Info As CLS_ButtonInfo, Parameters As Hashtable)
        Try
            Dim isMinetra As Boolean = Info.ProcessType = CLS_ButtonInfo.eType.Minetra
            Dim program As String = If(isMinetra, Application.ExecutablePath, Info.ExePath)
            If String.IsNullOrEmpty(program) OrElse Not File.Exists(program) Then
                MessageBox.Show(String.Format("No se encontró el programa [{0}].", program), "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim args As New List(Of String)
            For Each token In If(isMinetra, Info.MinetraParameters, Info.ExeParameters).Split(" "c).Where(Function(t) t <> "")
                Dim pieces = token.Split(";"c).Select(Function(piece) As String
                                                          If Parameters.ContainsKey(piece) Then Return Convert.ToString(Parameters(piece))
                                                          Dim key As String = piece.Split("="c)(0)
                                                          Return If(piece.Contains("=") AndAlso Parameters.ContainsKey(key), key & "=" & Convert.ToString(Parameters(key)), Nothing)
                                                      End Function).Where(Function(p) p IsNot Nothing).ToList()
                If pieces.Count > 0 Then args.Add(String.Join(";", pieces))
            Next
            Process.Start(New ProcessStartInfo(program, String.Join(" ", args)) With {.UseShellExecute = True})
        Catch ex As Exception
            Throw New Exception(String.Format("ExecuteProcess: {0}", ex.Message))
        End Try
    End Sub

End Class
End Namespace
