Public NotInheritable Class CommentLine
    Inherits NonAggregateLogicalLine

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

    End Sub

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor.
    ''' </summary>
    ''' <param name="ul">The UndefinedLine that produced this CommentLine.</param>
    '''----------------------------------------------------------------------------------------
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

    Public Overrides Function IsCommentLine() As Boolean
        Return True
    End Function


    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     True if the input line is a comment line.
    ''' </summary>
    '''----------------------------------------------------------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line is never a comment line. Besides a leading comment, exactly two tokens
            ' are accepted: a line continuation or an attribute followed by a comment. Longer
            ' lines are not comment lines.
            If u.TokenCount = 0 Then
                Return False
            End If

            If u.FirstToken.IsCommentToken Then
                Return True
            End If

            If u.TokenCount = 2 Then
                If u.FirstToken.IsLineContinuationToken _
                AndAlso u.SecondToken.IsCommentToken Then
                    Return True
                End If

                If u.FirstToken.IsAttributeToken _
                AndAlso u.SecondToken.IsCommentToken Then
                    Return True
                End If
            End If

            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim tl As String

        ' Comment text that itself starts with two apostrophes becomes a /// comment with those
        ' two removed, so ''<summary> gives ///<summary>. Anything else is simply prefixed with
        ' //.
        If Me.Comment Like "''*" Then
            If Me.Comment.Length = 2 Then
                tl = "///"
            Else
                tl = "///" + Mid(Comment, 3)
            End If
        Else
            tl = "//" + Me.Comment
        End If
        Return tl
    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            ' Comment lines report False, so they are not counted as significant lines.
            Return False
        End Get
    End Property
End Class
