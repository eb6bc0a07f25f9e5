' Base class for every token on a logical line. Each token records the collection it sits in and
' its index there, and all neighbour lookups (previous, next, second, third, fourth) are index
' arithmetic on that collection. The constructor writes the new token into its slot, first
' dropping the displaced token from the project's identifier reference list. The pattern helpers
' walk neighbours to recognise shapes such as Not x Is Nothing, argument positions and parenthesis
' roles, and some of them set ForArray or OptionalParameters flags on paren and comma tokens. Most
' lookups route exceptions to ModMain.HandleException and return Nothing or False.
Imports System.Xml.XPath

Public MustInherit Class Token
    Inherits VBConverterObject

    ''' <summary>
    ''' Owning collection; its Line gives LogicalLine. When it is Nothing the token is detached, and
    ''' the neighbour lookups return Nothing.
    ''' </summary>
    Private m_logicalLineTokenCollection As LogicalLineTokenCollection
    ''' <summary>
    ''' Zero-based slot in the owning collection. It must match the token's real position, because
    ''' neighbour lookups, ReplaceWithToken and the Set*LogicalToken methods all index by it.
    ''' </summary>
    Private m_logicalLineIndex As Integer
    ''' <summary>
    ''' Copied from the token being classified into most of the tokens that replace it.
    ''' </summary>
    Private m_IsInAttribute As Boolean
    Private m_ArgumentName As String

    Public MustOverride Property Value() As String

    ''' <summary>
    ''' Leaves the token detached. TokenClassifier creates keyword tokens through a parameterless
    ''' constructor and then sets only the collection and the index.
    ''' </summary>
    Protected Sub New()
    End Sub
    ''' <summary>
    ''' Records the position and, if that index already exists in the line's token list, takes over
    ''' the slot. When the index is past the end, nothing is written to the list.
    ''' </summary>
    Protected Sub New _
    (ByVal logicalLineTokenCollection As LogicalLineTokenCollection, _
    ByVal logicalLineIndex As Integer, _
    ByVal isInAttribute As Boolean)

        Me.LogicalLineTokenCollection = logicalLineTokenCollection
        Me.LogicalLineIndex = logicalLineIndex
        Me.IsInAttribute = isInAttribute
        ' Before the old occupant is overwritten, it is removed from the project's identifier
        ' reference list so the list does not keep a token that has left the line.
        If Me.LogicalLine.Tokens.ContentsCount > Me.LogicalLineIndex Then
            CType(Me.LogicalLine.Tokens.Contents(Me.LogicalLineIndex), Token).RemoveFromIdentifierReferenceTokens()
            Me.LogicalLine.Tokens.Contents(Me.LogicalLineIndex) = Me
        End If
    End Sub

    Public Property ArgumentName() As String
        Get
            Return m_ArgumentName
        End Get
        Set(ByVal Value As String)
            m_ArgumentName = Value
        End Set
    End Property

    Public Property IsInAttribute() As Boolean
        Get
            Return m_IsInAttribute
        End Get
        Set(ByVal Value As Boolean)
            m_IsInAttribute = Value
        End Set
    End Property

    ''' <summary>
    ''' Puts t into this token's slot, but t's own collection and index fields are left as they
    ''' were, so t navigates from whatever position it already records.
    ''' </summary>
    Public Sub ReplaceWithToken(ByVal t As Token)
        Me.LogicalLine.Tokens.Contents(Me.LogicalLineIndex) = t
    End Sub
    Public Property LogicalLineTokenCollection() As LogicalLineTokenCollection
        Get
            Return m_logicalLineTokenCollection
        End Get
        Set(ByVal Value As LogicalLineTokenCollection)
            m_logicalLineTokenCollection = Value
        End Set
    End Property
    Public Property LogicalLineIndex() As Integer
        Get
            Return m_logicalLineIndex
        End Get
        Set(ByVal Value As Integer)
            m_logicalLineIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Removes the token only if the list holds it. Any exception, for example from a detached
    ''' token with no line or project, is passed to HandleException.
    ''' </summary>
    Public Sub RemoveFromIdentifierReferenceTokens()
        Try
            If Me.LogicalLine.Project.IdentifierReferenceTokens.Contents.Contains(Me) Then
                Me.LogicalLine.Project.IdentifierReferenceTokens.Contents.Remove(Me)
            End If
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    Public Overrides Function IsToken() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Nothing when the token is detached or its collection has no Line. A Line of another type
    ''' fails the cast, is handled, and also yields Nothing.
    ''' </summary>
    Public ReadOnly Property LogicalLine() As LogicalLine
        Get
            Try
                If IsNothing(Me.LogicalLineTokenCollection) Then
                    Return Nothing
                End If
                If IsNothing(Me.LogicalLineTokenCollection.Line) Then
                    Return Nothing
                End If
                Return CType(Me.LogicalLineTokenCollection.Line, LogicalLine)
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property NextLogicalToken() As Token
        Get
            Try
                If IsNothing(Me.LogicalLineTokenCollection) Then
                    Return Nothing
                End If
                ' A next token exists only while index + 1 is below the count. With 5 tokens,
                ' index 4 gives 5 > 5, which is false, so the result is Nothing.
                If Me.LogicalLineTokenCollection.ContentsCount > Me.LogicalLineIndex + 1 Then
                    Return CType(Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex + 1), Token)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property
    Public ReadOnly Property PrevLogicalToken() As Token
        Get
            Try
                If IsNothing(Me.LogicalLineTokenCollection) Then
                    Return Nothing
                End If
                ' Index 0 is the first token on the line and has no predecessor.
                If Me.LogicalLineIndex > 0 Then
                    Return CType(Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex - 1), Token)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ModMain.HandleException(ex)
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The token two places back. If any step runs off the start of the line, the result is
    ''' Nothing.
    ''' </summary>
    Public Function PrevSecondLogicalToken() As Token
        Dim tok As Token
        Try
            tok = PrevLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            Return tok.PrevLogicalToken
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The token three places back. Each step is checked, so a line that is too short gives Nothing
    ''' rather than an exception.
    ''' </summary>
    Public Function PrevThirdLogicalToken() As Token
        Dim tok As Token
        Try
            tok = PrevLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            tok = tok.PrevLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            Return tok.PrevLogicalToken
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The token four places back, walked one step at a time with the same early Nothing.
    ''' </summary>
    Public Function PrevFourthLogicalToken() As Token
        Dim tok As Token
        Try
            tok = PrevLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            tok = tok.PrevLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            tok = tok.PrevLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            Return tok.PrevLogicalToken
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The token two places ahead, or Nothing once the end of the line is reached.
    ''' </summary>
    Public Function NextSecondLogicalToken() As Token
        Dim tok As Token
        Try
            tok = NextLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            Return tok.NextLogicalToken
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The token three places ahead, with each intermediate step checked for Nothing.
    ''' </summary>
    Public Function NextThirdLogicalToken() As Token
        Dim tok As Token
        Try
            tok = NextLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            tok = tok.NextLogicalToken
            If IsNothing(tok) Then
                Return Nothing
            End If
            Return tok.NextLogicalToken
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Silently does nothing when there is no next slot. The inserted token's own index is not
    ''' updated.
    ''' </summary>
    Public Sub SetNextLogicalToken(ByVal t As Token)
        If Me.LogicalLineTokenCollection.ContentsCount > Me.LogicalLineIndex + 1 Then
            Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex + 1) = t
        End If
    End Sub
    ''' <summary>
    ''' Does nothing on the first token of the line. As with SetNextLogicalToken, t keeps its own
    ''' index fields.
    ''' </summary>
    Public Sub SetPrevLogicalToken(ByVal t As Token)
        If Me.LogicalLineIndex > 0 Then
            Me.LogicalLineTokenCollection.Contents(Me.LogicalLineIndex - 1) = t
        End If
    End Sub
    Public Overloads Overrides Function ToString() As String
        Return Me.Value
    End Function
    Public ReadOnly Property File() As VBFile
        Get
            If IsNothing(Me.LogicalLine) Then Return Nothing
            Return Me.LogicalLine.File
        End Get
    End Property
    Public ReadOnly Property Project() As VBProjectFile
        Get
            If IsNothing(Me.File) Then Return Nothing
            Return Me.File.Project
        End Get
    End Property
    Public Overridable ReadOnly Property ToVB() As String
        Get
            Return Me.Value
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Me.Value
    End Function
    ''' <summary>
    ''' Needs an attached line, because it calls LogicalLine.Description directly.
    ''' </summary>
    Public Overridable Function Description() As String
        Return Me.LogicalLine.Description() & vbTab & Me.Value
    End Function

    ''' <summary>
    ''' Walks backwards to the nearest unmatched "(" and counts commas at depth zero to get this
    ''' token's 1-based argument position. Walking backwards, ")" raises the depth and "(" lowers
    ''' it. For f(a, g(b, c), d) seen from d: the comma gives 2, the nested group is skipped, the
    ''' next comma gives 3, then "(" preceded by f returns True with argNbr 3. argNbr is set to 1
    ''' even when the result is False, and routineName is only written on success.
    ''' </summary>
    Public Function IsArgumentInCallingRoutine(ByRef argNbr As Integer, ByRef routineName As IdentifierReferenceToken) As Boolean
        Dim parenNest As Integer
        Dim tok As Token

        parenNest = 0
        tok = Me.PrevLogicalToken
        argNbr = 1
        Do While Not IsNothing(tok)
            If tok.IsCommaToken AndAlso parenNest = 0 Then argNbr = argNbr + 1
            If tok.IsLeftParenToken AndAlso parenNest = 0 Then
                tok = tok.PrevLogicalToken
                If Not IsNothing(tok) AndAlso tok.IsIdentifierReferenceToken Then
                    routineName = CType(tok, IdentifierReferenceToken)
                    Return True
                Else
                    Return False
                End If
            End If
            If tok.IsLeftParenToken Then parenNest = parenNest - 1
            If tok.IsRightParenToken Then parenNest = parenNest + 1
            tok = tok.PrevLogicalToken
        Loop
        Return False
    End Function
    ''' <summary>
    ''' True for a non-method identifier followed directly by "()", such as a variable written x().
    ''' It is false after New, when the identifier has no definition, or when the identifier's
    ''' definition is a method.
    ''' </summary>
    Public Function SkipNextTwoParenthesisTokens() As Boolean
        Dim it As IdentifierReferenceToken
        Dim t2 As Token
        Dim t As Token

        Try
            If Not Me.IsIdentifierReferenceToken Then
                Return False
            End If
            t = Me.PrevLogicalToken
            If Not IsNothing(t) AndAlso t.IsNewToken Then
                Return False
            End If
            it = CType(Me, IdentifierReferenceToken)
            If Not IsNothing(it.Definition) AndAlso Not it.Definition.IsMethod Then
                t2 = Me.NextLogicalToken
                If Not IsNothing(t2) AndAlso t2.IsLeftParenToken Then
                    t2 = t2.NextLogicalToken
                    If Not IsNothing(t2) AndAlso t2.IsRightParenToken Then
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when New precedes this token and a next token exists that is not "(". When the type
    ''' name ends the line, the next token is Nothing and the result is False.
    ''' </summary>
    Public Function AddParenthesisAfterNew() As Boolean
        Dim t As Token
        t = Me.PrevLogicalToken
        If Not t Is Nothing AndAlso t.IsNewToken Then
            t = Me.NextLogicalToken
            If Not t Is Nothing AndAlso Not t.IsLeftParenToken Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' For a call followed by "(", walks the arguments with zero-based numbers. A comma met at the
    ''' start of an argument means that argument is empty, so the comma receives that argument's
    ''' default value. Non-empty arguments are skipped by the inner loop. The closing paren receives
    ''' the defaults from the final argument count onward.
    ''' </summary>
    Public Sub AddOptionalArguments()
        If Not Me.IsIdentifierReferenceToken Then Exit Sub
        If IsNothing(Me.NextLogicalToken) OrElse Not Me.NextLogicalToken.IsLeftParenToken Then Exit Sub
        With CType(Me, IdentifierReferenceToken)
            If IsNothing(.Definition) Then Exit Sub
            Dim tok As Token
            Dim argNbr As Integer
            Dim argColl As ArgumentDefinitionCollection
            Dim s As String
            Dim pNest As Integer

            tok = Me.NextLogicalToken.NextLogicalToken
            argNbr = 0
            argColl = .Definition.Arguments
            ' Trace for f(a, , b): a is skipped and the following comma is consumed (argNbr 1).
            ' The second comma gets the default for argument 1 (argNbr 2). b is skipped up to ")"
            ' (argNbr 3). ")" then ends the loop, and the paren gets the defaults from argument 3.
            Do While Not IsNothing(tok)
                If tok.IsCommaToken Then
                    CType(tok, CommaToken).OptionalParameters = argColl.DefaultValueForArgumentNbr(argNbr)
                    tok = tok.NextLogicalToken
                Else
                    If tok.IsRightParenToken Then Exit Do
                    pNest = 0
                    ' The inner loop ends either just after a comma at depth zero or at a ")" that
                    ' drops the depth to -1. The second case leaves tok on the call's closing
                    ' paren for the outer check.
                    Do While Not IsNothing(tok)
                        If tok.IsLeftParenToken Then pNest = pNest + 1
                        If tok.IsRightParenToken Then
                            pNest = pNest - 1
                            If pNest = -1 Then
                                Exit Do
                            End If
                        End If
                        If tok.IsCommaToken AndAlso pNest = 0 Then
                            tok = tok.NextLogicalToken
                            Exit Do
                        End If
                        tok = tok.NextLogicalToken
                    Loop
                End If
                argNbr = argNbr + 1
            Loop
            s = argColl.DefaultValuesFromArgumentNumber(argNbr)
            If tok.IsRightParenToken Then CType(tok, RightParenToken).OptionalParameters = s
        End With
    End Sub
    ''' <summary>
    ''' True for line kinds whose expression is a condition or a returned value. It requires an
    ''' attached LogicalLine.
    ''' </summary>
    Public Function IsInBooleanLine() As Boolean
        Dim line As LogicalLine
        line = Me.LogicalLine
        If line.IsIfThenLine OrElse line.IsDoLine OrElse line.IsElseIfLine OrElse line.IsWhileLine OrElse _
        line.IsLoopLine OrElse line.IsReturnLine OrElse line.IsSimpleIfThenLine Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' When Me, MyBase or MyClass is followed by "(", marks that paren pair ForArray. If the
    ''' matching ")" is not found, nothing is changed.
    ''' </summary>
    Public Sub ProcessMeWithParenthesis()
        If Me.IsMeToken OrElse Me.IsMyBaseToken OrElse Me.IsMyClassToken Then
            Dim t As Token
            t = Me.NextLogicalToken
            If IsNothing(t) Then Exit Sub
            If t.IsLeftParenToken Then
                Dim lp As LeftParenToken
                Dim rp As RightParenToken
                lp = CType(t, LeftParenToken)
                rp = lp.MatchingRightParenToken
                If IsNothing(rp) Then Exit Sub
                lp.ForArray = True
                rp.ForArray = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts two tokens after New, skipping the type name, and gathers every paren it passes. Only
    ''' if an array-start token is reached at depth zero are all gathered parens marked ForArray.
    ''' For New Integer(3) {...}, "(" and ")" are gathered and both are marked. Meeting another New
    ''' or an array-end token at depth zero stops the scan without marking anything.
    ''' </summary>
    Public Sub ProcessNewWithArrayInitializer()
        If Not Me.IsNewToken Then Exit Sub
        Dim Token As Token

        Token = Me.NextLogicalToken
        If IsNothing(Token) Then Exit Sub
        Token = Token.NextLogicalToken
        If IsNothing(Token) Then Exit Sub
        Dim parenNest As Integer
        Dim collection As ArrayList
        collection = New ArrayList
        Dim parenTok As ParenthesisToken
        Do While Not IsNothing(Token)
            If Token.IsParenthesisToken Then
                If Token.IsLeftParenToken Then
                    parenNest += 1
                Else
                    parenNest -= 1
                End If
                collection.Add(Token)
            Else
                If Token.IsNewToken AndAlso parenNest = 0 Then Exit Do
                If Token.IsArrayStartToken AndAlso parenNest = 0 Then
                    For Each parenTok In collection
                        parenTok.ForArray = True
                    Next
                    Exit Do
                End If
                If Token.IsArrayEndToken AndAlso parenNest = 0 Then
                    Exit Do
                End If
            End If
            Token = Token.NextLogicalToken
        Loop
    End Sub
    ''' <summary>
    ''' Scans the whole line from its first token, counting paren depth, and answers whether this
    ''' token sits inside at least one pair of parens. Errors give False without calling
    ''' HandleException.
    ''' </summary>
    Public Function IsInArgument() As Boolean
        Dim parenNest As Integer

        Try
            parenNest = 0


            With Me.LogicalLine
                Dim parenTok As Token
                For Each parenTok In .Tokens.Contents
                    If parenTok.IsLeftParenToken Then
                        parenNest = parenNest + 1
                    ElseIf parenTok.IsRightParenToken Then
                        parenNest = parenNest - 1
                    ElseIf parenTok Is Me Then
                        If parenNest = 0 Then
                            Return False
                        Else
                            Return True
                        End If
                    End If
                Next
            End With
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Matches Not x Is Nothing, with exactly one token between Not and Is. That middle token's
    ''' kind is not checked.
    ''' </summary>
    Public Function IsNotIsNothingPattern() As Boolean
        Dim t As Token

        If Not Me.IsNotToken Then Return False
        t = Me.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsNothingToken Then Return False
        Return True
    End Function
    Public Function IsParenNotIsNothingPattern() As Boolean
        Dim t As Token
        ' !(q is nothing)
        If Not Me.IsNotToken Then Return False
        t = Me.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsLeftParenToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsRightParenToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsNothingToken Then Return False
        Return True
    End Function
    Public Function IsNotXEqualYPattern() As Boolean
        Dim t As Token

        'not responsible for left paren as it has been eaten by the paren checking function
        If Not Me.IsNotToken Then Return False
        t = Me.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsEqualsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Matches a Is b = False, where b is any single token.
    ''' </summary>
    Public Function IsAIsBEqualsFalsePattern() As Boolean
        Dim t As Token

        If Not Me.IsIdentifierReferenceToken Then Return False
        t = Me.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsIsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If Not t.IsEqualsToken Then Return False
        t = t.NextLogicalToken
        If t Is Nothing Then Return False
        If t.IsFalseToken Then Return True
        Return False
    End Function

    ''' <summary>
    ''' True for integer literals and for identifiers whose definition is a variable typed Integer
    ''' or Int32, compared case-insensitively. If the type cannot be cast, the result is False.
    ''' </summary>
    Public Function IsInteger() As Boolean
        If Me.IsIntegerToken Then Return True
        If Not Me.IsIdentifierReferenceToken Then Return False
        With CType(Me, IdentifierReferenceToken)
            If IsNothing(.Definition) Then Return False
            If .Definition.IsVariableNameToken Then
                With CType(.Definition, VariableNameToken)
                    Try
                        With CType(.Definition.Type, TypeNameToken)
                            Dim s As String
                            s = .Value
                            If (s.ToUpper = "INTEGER") Or (s.ToUpper = "INT32") Then
                                Return True
                            End If
                        End With
                    Catch
                        Return False

                    End Try
                End With
            End If
        End With
    End Function
    ''' <summary>
    ''' A string literal, an identifier whose type converts to String or System.String in any case,
    ''' or a CStr call all count as string-typed.
    ''' </summary>
    Public Function IsStringType() As Boolean
        Try
            If Me.IsStringToken Then Return True
            If Me.IsIdentifierReferenceToken Then
                With CType(Me, IdentifierReferenceToken)
                    If Not .Type Is Nothing Then
                        If .Type.ToTargetLanguage.ToUpper = "STRING" OrElse _
                        .Type.ToTargetLanguage.ToUpper = "SYSTEM.STRING" Then
                            Return True
                        End If
                    End If
                End With
            End If

            If Me.IsCStrToken Then Return True
            Return False
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True for "(" followed by a string-typed token and then either ")" or one parenthesised group
    ''' whose closing paren sits just before the outer ")". For Foo(name(1)), the inner ")" at index
    ''' k is followed by the outer ")" at k + 1. A missing token raises an exception inside the With
    ''' blocks, which the Catch turns into False.
    ''' </summary>
    Public Function HasOneStringArgument() As Boolean
        Try
            With Me.NextLogicalToken
                If Not .IsLeftParenToken Then Return False
                With .NextLogicalToken
                    If Not .IsStringType Then Return False
                    If .NextLogicalToken.IsRightParenToken Then Return True
                    If .NextLogicalToken.IsLeftParenToken Then
                        With CType(.NextLogicalToken, LeftParenToken)
                            If .MatchingRightParenToken.LogicalLineIndex + 1 = _
                            CType(Me.NextLogicalToken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then
                                Return True
                            End If
                        End With
                    End If
                    Return False
                End With
            End With
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same shape test as HasOneStringArgument without the string-type check. Missing tokens are
    ''' likewise turned into False by the Catch.
    ''' </summary>
    Public Function HasOneArgument() As Boolean
        Try
            With Me.NextLogicalToken
                If Not .IsLeftParenToken Then Return False
                With .NextLogicalToken
                    If .NextLogicalToken.IsRightParenToken Then Return True
                    If .NextLogicalToken.IsLeftParenToken Then
                        With CType(.NextLogicalToken, LeftParenToken)
                            If .MatchingRightParenToken.LogicalLineIndex + 1 = _
                            CType(Me.NextLogicalToken, LeftParenToken).MatchingRightParenToken.LogicalLineIndex Then
                                Return True
                            End If
                        End With
                    End If
                    Return False
                End With
            End With
        Catch
            Return False
        End Try
    End Function
    'returns "(" or "!(" depending on whether IsNot is followed by Nothing
    Public Function LeftParenPhraseBeforeIsNot() As String
        ' Only x, x(...), x(...)(...) and so on, followed directly by IsNot, produce a result.
        ' Each "(" jumps to its matching ")". Any other token, or a paren with no match, ends the
        ' walk and returns "". For obj(1) IsNot Nothing the result is "(", and for x IsNot y it is
        ' "!(".
        Try
            If Me.IsIdentifierReferenceToken Then
                Dim t As Token

                t = Me.NextLogicalToken
                While Not t Is Nothing
                    If t.IsIsNotToken Then
                        t = t.NextLogicalToken
                        If Not t Is Nothing Then
                            If t.IsNothingToken Then
                                Return "("
                            Else
                                Return "!("
                            End If
                        Else
                            Exit While
                        End If
                    End If
                    If t.IsLeftParenToken Then
                        t = CType(t, LeftParenToken).MatchingRightParenToken
                        If t Is Nothing Then Exit While
                        t = t.NextLogicalToken
                        If t Is Nothing Then Exit While

                    Else
                        Exit While
                    End If
                End While
            End If
            Return ""
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return ""
        End Try
    End Function

End Class
