''' <summary>
''' Line holding a Finally statement; Match recognises it by its first token, and it is written as
''' finally, with a brace expected before it to close the preceding block.
''' </summary>
Public NotInheritable Class FinallyLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overloads Overrides Function IsFinallyLine() As Boolean
        Return True
    End Function

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens never matches.
            If u.LogicalTokenCount = 0 Then Return False
            If u.FirstLogicalToken.IsFinallyToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "finally"
    End Function

End Class
