' Generates successor codes. GetNextCode36 increments an upper-case base-36 code of digits 0-9
' then A-Z, at most four characters long, carrying from the rightmost character. GetNextLetter
' increments a letter string like a spreadsheet column, rolling z or Z over to a.
Namespace BusinessLayer
Public Class CLS_AlphaNumericCodes

    Public Shared Function GetNextCode36(ByVal ActualCode As String) As String
        Dim claveActual = ActualCode
        Dim claveNueva As String = ""

        'validar
        validar(claveActual)
        ' Walks from the rightmost character leftwards. Each position that overflows past Z
        ' becomes "0" and the carry moves left, and the first position that does not overflow is
        ' incremented and joined to the untouched prefix. Example "0Z": Z gives 36 and becomes
        ' "0", then '0' gives 1, producing "10". "ZZ" produces "100". An empty string returns "".
        For i As Integer = claveActual.Length - 1 To 0 Step -1
            Dim entero As Integer = getEnteroDeCaracterClave36(claveActual(i)) + 1
            If entero > 35 Then
                If i = 0 Then
                    'last position reach, add new position
                    claveNueva = "10" + claveNueva
                Else
                    'special
                    'overflow, it should add
                    claveNueva = "0" + claveNueva
                End If
            Else
                'setting new code
                claveNueva = getCaracterClave36DeValorEntero(entero) & claveNueva
                claveNueva = claveActual.Substring(0, i) + claveNueva
                Exit For
            End If
        Next

        Return (claveNueva)
    End Function

    Public Shared Function GetNextLetter(ByVal Letter As String) As String
        Dim WorkLetter As String = Letter
        Dim lLen As Long
        Dim lLetter As Long
        Dim sLetter As String

        lLen = Len(Letter)

        ' The loop counts down from the last 1-based position. Reaching position 0 means every
        ' letter rolled over, so an "a" is prepended: "zz" becomes "aaa" and "az" becomes "ba". An
        ' upper-case Z rolls over to lower-case a, and an empty input returns "a".
        For lLetter = lLen To 0 Step -1
            If lLetter = 0 Then
                WorkLetter = "a" & WorkLetter
                Exit For
            End If

            sLetter = Mid(WorkLetter, CInt(lLetter), 1)
            If (sLetter = "z") OrElse (sLetter = "Z") Then
                WorkLetter = Left(WorkLetter, lLetter - 1) & "a" & Mid(WorkLetter, lLetter + 1, lLen)
            Else
                ' Any character other than z or Z is replaced by the next character code, so
                ' non-letters are incremented too.
                WorkLetter = Left(WorkLetter, lLetter - 1) & Chr(Asc(sLetter) + 1) & Mid(WorkLetter, lLetter + 1, lLen)
                Exit For
            End If
        Next

        Return WorkLetter

    End Function

    Private Shared Function getEnteroDeCaracterClave36(ByVal caracter As Char) As Integer
        Dim entero As Integer

        Dim val As Integer = Asc(caracter)


        ' 'A' (65) through 'Z' (90) map to 10 through 35, and every other character is treated as
        ' a digit, so '0' through '9' map to 0 through 9.
        If ((val >= 65) And (val <= 90)) Then
            entero = val - 55
        Else
            entero = val - 48
        End If


        Return entero
    End Function

    Private Shared Function getCaracterClave36DeValorEntero(ByVal entero As Integer) As Char
        Dim caracterChar As Char
        ' This is the inverse of getEnteroDeCaracterClave36: 0 through 9 give '0' through '9', and
        ' 10 through 35 give 'A' through 'Z'.
        If ((entero >= 0) And (entero <= 9)) Then
            caracterChar = Chr(entero + 48)
        Else
            caracterChar = Chr(entero + 55)
        End If
        Return caracterChar
    End Function

    Private Shared Sub validarCaracter(ByVal caracter As Char)
        Dim val As Integer = Asc(caracter)
        ' Only upper-case A-Z and the digits 0-9 are accepted; lower-case letters throw.
        If (Not ((((val >= 65) And (val <= 90)) Or ((val >= 48) And (val <= 57))))) Then
            Throw New Exception("Caracter invalido: " & caracter)
        End If
    End Sub

    Private Shared Sub validar(ByVal claveAnterior As String)
        If claveAnterior.Length > 4 Then
            Throw New Exception("4 caracteres maximo")
        End If
        ' "ZZZZ" is rejected because its successor would need five characters.
        If claveAnterior.Equals("ZZZZ") Then
            Throw New Exception("Maximo valor alcanzado")
        End If

        For i As Integer = 0 To claveAnterior.Length - 1
            validarCaracter(claveAnterior(i))
        Next
    End Sub


End Class
End Namespace
