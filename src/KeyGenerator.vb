Option Strict On

Imports System.Security.Cryptography

''' <summary>
''' Makes 25-character keys from the 35 strings in chars and checks keys against the checksum in
''' code.
''' </summary>
Public NotInheritable Class KeyGenerator

    Public code As Integer = 999
    Public chars() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

    Private Function FormatKey(ByVal key As String) As String

        Dim result As String

        ' Splits the key into five groups of five separated by dashes, giving
        ' XXXXX-XXXXX-XXXXX-XXXXX-XXXXX for 25 characters.
        result = Mid(key, 1, 5) & "-" & Mid(key, 6, 5) & "-" & Mid(key, 11, 5) & "-" & Mid(key, 16, 5) & "-" & Mid(key, 21, 5)

        Return result

    End Function

    Private Function GenerateKeyCandidate() As String
        Dim key As String = ""
        Dim i As Integer

        For i = 1 To 25
            key = key & GenerateChar()

        Next

        Return key

    End Function

    Public Function GenerateChar() As String

        Dim num As Integer
        Dim buffer(0) As Byte
        Dim rng As New RNGCryptoServiceProvider

        ' Bytes from 245 to 255 are redrawn. Because 245 is 7 × 35, each of the 35 characters
        ' comes from exactly seven byte values.
        Do
            rng.GetBytes(buffer)
        Loop While buffer(0) >= 245

        num = buffer(0) Mod 35

        Return chars(num)

    End Function

    Public Function CheckKey(ByVal key As String) As Boolean

        Dim i As Integer
        Dim value As Long = 0
        Dim car As Char
        Dim temp As String

        ' Dashes and spaces are ignored, so formatted and unformatted keys check the same way.
        temp = Replace(key, "-", "")
        temp = Replace(temp, " ", "")

        For i = 0 To temp.Length - 1

            car = CType(temp(i), Char)
            value = value + Asc(car)
            ' The running total of character codes is pulled back by 1000 whenever it passes 1000.
            ' For example, 990 plus "Z" (90) gives 1080, which is kept as 80. The key is valid
            ' when the final total equals code.
            If value > 1000 Then
                value = value - 1000
            End If

        Next

        If value = code Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
