' Turns an undefined token's raw text into a concrete token type. Keyword text is looked up
' case-insensitively in a table that is built lazily by reflection from every concrete
' KeywordToken subclass in the assembly. Otherwise the text is tried in order as blank, numeric or
' date literals, a C suffix after a string, a type name after Of or in a TypeOf ... Is test, and
' finally an identifier reference.
Imports System.Reflection

Public NotInheritable Class TokenClassifier
    Inherits Classifier

    ''' <summary>
    ''' Maps upper-cased keyword text to a token Type. It stays Nothing until the first read of
    ''' Keywords.
    ''' </summary>
    Shared m_keywords As Hashtable

    Private Shared Property Keywords() As Hashtable
        Get
            If IsNothing(m_keywords) Then
                InitializeKeywords()
            End If
            ' Assigning to the property's own name sets the value the getter returns.
            Keywords = m_keywords
        End Get
        Set(ByVal Value As Hashtable)
            m_keywords = Value
        End Set
    End Property
    ''' <summary>
    ''' The first test that matches wins, so this order decides the result for text that more than
    ''' one literal pattern accepts.
    ''' </summary>
    Public Shared ReadOnly Property Classify(ByVal undefinedToken As UndefinedToken) As Token
        Get
            With undefinedToken
                If .Value.Length = 0 Then
                    Return New BlankToken(.LogicalLineTokenCollection, .LogicalLineIndex, .IsInAttribute)
                End If
                If Keywords.Contains(.Value.ToUpper) Then
                    Dim t As Token
                    ' Only the collection and index are copied onto the new keyword token.
                    ' IsInAttribute keeps its default, and the token is not written into the line
                    ' here.
                    t = CType(Activator.CreateInstance(CType(Keywords(.Value.ToUpper), System.Type)), Token)
                    t.LogicalLineTokenCollection = .LogicalLineTokenCollection
                    t.LogicalLineIndex = .LogicalLineIndex
                    Return t
                End If
                If New DecimalToken().Match(.Value) Then
                    Return New DecimalToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                End If
                If New IntegerToken().Match(.Value) Then
                    Return New IntegerToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                End If
                If New HexToken().Match(.Value) Then
                    Return New HexToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                End If
                If New OctalToken().Match(.Value) Then
                    Return New OctalToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                End If
                If New DateToken().Match(.Value) Then
                    Return New DateToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                End If
                If New FloatingPointToken().Match(.Value) Then
                    Return New FloatingPointToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                End If
                ' A string followed by C becomes a character token in the previous slot. Nothing
                ' is returned, so no token is produced for the C itself.
                If (.Value.ToUpper = "C" AndAlso Not IsNothing(.PrevLogicalToken) AndAlso _
                .PrevLogicalToken.IsStringToken()) Then
                    '  String followed by C could be Character
                    Dim ct As CharacterToken
                    ct = CType(.PrevLogicalToken, StringToken).ToCharacterToken
                    .SetPrevLogicalToken(ct)
                    Return Nothing
                End If
                If (Not .PrevLogicalToken Is Nothing AndAlso .PrevLogicalToken.IsOfToken) Then
                    Dim ntn As TypeNameToken
                    ntn = New TypeNameToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                    Return ntn
                End If

                If Not .PrevLogicalToken Is Nothing AndAlso .PrevLogicalToken.IsIsToken Then
                    '  Identifier following Is and TypeOf could also be a type
                    Dim tok As Token

                    ' For TypeOf x Is T, the third token back from T is TypeOf, so T is read as a
                    ' type name.
                    tok = .PrevThirdLogicalToken
                    If Not tok Is Nothing AndAlso tok.IsTypeOfToken Then
                        Dim ntn As TypeNameToken
                        ntn = New TypeNameToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                        Return ntn
                    End If
                End If
                If Not .PrevLogicalToken Is Nothing AndAlso .PrevLogicalToken.IsIsToken Then
                    '  Identifier following Is and TypeOf could also be a type
                    Dim tok As Token

                    ' For TypeOf (expr) Is T, the second token back is ")". Its matching "(" must
                    ' directly follow TypeOf.
                    tok = .PrevSecondLogicalToken
                    If Not tok Is Nothing AndAlso tok.IsRightParenToken() Then
                        Dim lpTok As LeftParenToken
                        lpTok = CType(tok, RightParenToken).MatchingLeftParenToken
                        If Not lpTok Is Nothing Then
                            tok = lpTok.PrevLogicalToken
                            If Not tok Is Nothing AndAlso tok.IsTypeOfToken Then
                                Dim ntn As TypeNameToken
                                ntn = New TypeNameToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
                                Return ntn
                            End If
                        End If
                    End If
                End If
                Return New IdentifierReferenceToken(.LogicalLineTokenCollection, .LogicalLineIndex, .Value, .IsInAttribute)
            End With
        End Get
    End Property
    ''' <summary>
    ''' Every keyword class is instantiated once to read its Keyword text. Hashtable.Add throws on a
    ''' repeated key, so each keyword text must belong to only one class.
    ''' </summary>
    Private Shared Sub InitializeKeywords()
        Dim assem As System.Reflection.Assembly
        assem = GetType(TokenClassifier).Assembly
        m_keywords = New System.Collections.Hashtable

        Dim t As System.Type
        For Each t In assem.GetTypes
            ' IsSubclassOf excludes KeywordToken itself, and abstract types are skipped because
            ' Activator cannot instantiate them.
            If t.IsSubclassOf(GetType(KeywordToken)) AndAlso Not t.IsAbstract Then
                Dim kt As KeywordToken
                kt = CType(Activator.CreateInstance(t), KeywordToken)
                m_keywords.Add(kt.Keyword.ToUpper, t)
            End If
        Next
    End Sub

End Class
