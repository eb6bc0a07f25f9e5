''' <summary>
''' Total sums 1 through last, then subtracts 100 while the sum exceeds 100, so last 15 gives 120,
''' then 20. Shout sets a new Counter's Count to the text length and returns the text uppercased.
''' </summary>
Public Module Tools
    Public Function Total(ByVal last As Integer) As Integer
        Dim sum As Integer = 0
        Dim i As Integer
        For i = 1 To last
            sum = sum + i
        Next
        Do While sum > 100
            sum = sum - 100
        Loop
        Return sum
    End Function

    Public Function Shout(ByVal text As String) As String
        Dim c As New Counter
        With c
            .Count = Len(text)
        End With
        Return UCase(text)
    End Function
End Module
