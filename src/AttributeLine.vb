''' <summary>
''' A line holding only an attribute, optionally followed by a comment.
''' </summary>
Public NotInheritable Class AttributeLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        'Nothing
    End Sub

    '''<summary>
    '''Creates a new AttributeLine based on an undefined line.  Removes the
    '''identifierReferenceToken from the new AttributeLine's identifierReferenceToken list.
    '''</summary>
    '''<param name="ul">UndefinedLine to create AttributeLine from.</param>
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        RemoveFromIdentifierReferenceTokens()
    End Sub

    Public Overrides Function IsAttributeLine() As Boolean
        Return True
    End Function

    '''<summary>
    '''A match for an AttributeLine must begin and end with an AttributeStartToken and AttributeEndToken. Also a comment is allowed
    '''at the end of the match.  
    '''</summary>
    '''<param name="u">The UndefinedLine we want to check for an AttributeLine match.</param>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A start token and an end token are the minimum.
            If u.TokenCount < 2 Then
                Return False
            End If
            If u.FirstToken.IsAttributeStartToken Then
                If u.LastToken.IsAttributeEndToken Then
                    Return True
                ElseIf u.LastToken.IsCommentToken Then
                    ' With a trailing comment, the token just before the comment must close the
                    ' attribute.
                    If CType(u.Tokens.Contents.Item(u.LastToken.LogicalLineIndex - 1), Token).IsAttributeEndToken Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim attributeString As String = ""
        Dim t As Token
        For Each t In Tokens.Contents
            ' A further "Assembly:" after a comma closes the current bracket and opens a new one
            ' on the next line, so each assembly attribute gets its own pair.
            If t.Value = "Assembly:" AndAlso attributeString.Trim Like "*," Then
                attributeString = Left(attributeString, attributeString.Length - 1) 'Remove comma
                attributeString = attributeString & "]" & vbCrLf & "["
            End If
            ' The trailing ":" is dropped and replaced by a space.
            If t.Value Like "*:" Then
                'Remove special characters at the end of the attribute tokens like ":" in AttributeUsageAttribute:
                attributeString = attributeString & Left(t.ToTargetLanguage(), t.ToTargetLanguage().Length - 1) & " "
            Else
                attributeString = attributeString & t.ToTargetLanguage()
            End If
        Next t
        Return attributeString
    End Function

    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
