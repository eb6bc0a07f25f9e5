' Splits the variable list of a ReDim line into ReDimVariable objects, one per name and its
' parenthesised bounds.
Option Explicit On
Option Strict On


Public NotInheritable Class ReDimVariableCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New( _
                   ByVal line As LogicalLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        Dim i As Integer
        Dim rightParenIndex As Integer

        i = startIndex
        Do While True
            ' The token after each name must be a LeftParenToken, or the cast throws.
            rightParenIndex = CType(line.Tokens.Token(i + 1), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
            Me.Add(New ReDimVariable(line, i, rightParenIndex))
            ' For "a ( 3 ) , b ( 4 )" starting at 0, the first ")" is at 3, so i jumps to 5, which
            ' is b. At least one variable is always added.
            i = rightParenIndex + 2         ' need the comma or end
            If i >= endIndex Then
                Return
            End If
        Loop
    End Sub
End Class
