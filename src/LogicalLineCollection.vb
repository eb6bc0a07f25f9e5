''' <summary>
''' Keeps an ordered list of logical lines, can place a new line directly after an existing one, and
''' joins the lines that should be converted into one block of target-language text.
''' </summary>
Public Class LogicalLineCollection
    Inherits LineCollection

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The anchor is found by reference identity, not by value. Only the first match counts. If
    ''' insertAfter is not in the list, the new line is quietly not inserted.
    ''' </summary>
    Public Sub InsertLine(ByVal line As LogicalLine, ByVal insertAfter As LogicalLine)
        Dim i As Integer
        Dim ll As LogicalLine
        For i = 0 To Me.ContentsCount - 1
            ll = CType(Me.Contents(i), LogicalLine)
            If ll Is insertAfter Then
                Me.Contents.Insert(i + 1, line)
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Lines whose ShouldConvertToTargetLanguage is false are skipped. Every kept line is followed
    ''' by CRLF, so a non-empty result ends with a line break.
    ''' </summary>
    Public Function ToTargetLanguageComplete() As String

        Dim targetExpression As New Text.StringBuilder
        Dim theLogicalLine As LogicalLine
        For Each theLogicalLine In Me.Contents
            If theLogicalLine.ShouldConvertToTargetLanguage Then
                targetExpression.Append(theLogicalLine.ToTargetLanguageComplete)
                targetExpression.Append(vbCrLf)
            End If
        Next
        Return targetExpression.ToString

    End Function

End Class
