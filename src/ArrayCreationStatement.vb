''' <summary>
''' Matches a VB "New T(bounds) {initializer}" expression and writes it as a target array creation.
''' </summary>
Public NotInheritable Class ArrayCreationStatement
    Inherits BuiltInStatement


    Dim m_Dimensions As ArgumentCollection
    Dim m_Initializer As TokenCollection
    Dim m_TypeNameToken As Token

    Public Property TypeNameToken() As Token
        Get
            Return m_TypeNameToken
        End Get
        Set(ByVal Value As Token)
            m_TypeNameToken = Value
        End Set
    End Property
    Public Property Dimensions() As ArgumentCollection
        Get
            Return m_Dimensions
        End Get
        Set(ByVal Value As ArgumentCollection)
            m_Dimensions = Value
        End Set
    End Property

    Public Property Initializer() As TokenCollection
        Get
            Return m_Initializer
        End Get
        Set(ByVal Value As TokenCollection)
            m_Initializer = Value
        End Set
    End Property

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As System.Int32) As System.Boolean
        Dim ok As Boolean
        Try


            ' New <Type Name> ( Argument Collection ) Array Definition
            ok = tc.Token(startPos).IsNewToken

            If Not ok Then Return False

            ' Tokens must exist up to startPos + 4: New, the type, "(", ")" and at least the start
            ' of the initializer.
            If tc.ContentsCount < startPos + 5 Then
                'at least three arguments
                Return False
            End If

            ' Store the type name
            Me.TypeNameToken = tc.Token(startPos + 1)

            ' Now here should be a left paren
            ok = tc.Token(startPos + 2).IsLeftParenToken


            If Not ok Then Return False

            ' find the left paren
            Dim leftToken As LeftParenToken = CType(tc.Token(startPos + 2), LeftParenToken)
            ' find it's matching right paren
            Dim rightToken As RightParenToken = leftToken.MatchingRightParenToken
            If rightToken Is Nothing Then Return False

            Dim endrightparenPos As Int32
            'fix for icolumn
            endrightparenPos = rightToken.LogicalLineIndex - leftToken.LogicalLineIndex + startPos + 2

            ' The argument collection is between the left paren at startpos + 2
            ' and the right paren
            Me.Dimensions = New ArgumentCollection(tc, startPos + 3, endrightparenPos - 1)

            ' Now I should be looking for an array start token
            If rightToken.NextLogicalToken Is Nothing Then Return False
            If Not rightToken.NextLogicalToken.IsArrayStartToken Then Return False

            Dim arrayEnd As ArrayEndToken
            arrayEnd = CType(rightToken.NextLogicalToken, ArrayStartToken).MatchingEndArrayToken
            If arrayEnd Is Nothing Then Return False

            ' now I have scored I have all three parts of the Statement
            ' My end must be the end array end token
            Dim EndIndex1 As Int32
            ' Maps the array end token into tc the same way, offsetting from the right paren.
            EndIndex1 = arrayEnd.LogicalLineIndex - rightToken.LogicalLineIndex + endrightparenPos

            Me.Initializer = New TokenCollection(tc, endrightparenPos + 1, EndIndex1)
            Me.EndingPos = EndIndex1
            Return True
        Catch e As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim accum As String
        accum = "new " + TypeNameToken.ToTargetLanguage + "["
        ' Assume true by implication unless here is an initialization
        If Me.Dimensions.ContentsCount = 0 Then
            ' A count of 2 means only the empty braces, so "New T() {}" becomes "new T[0]".
            ' Otherwise the size is left open and the initializer follows.
            If Me.Initializer.ContentsCount = 2 Then
                accum += "0]"

            Else
                accum += "] " + Me.Initializer.ToTargetLanguage
            End If
        Else
            ' Otherwise I need to deal with the
            ' argument collection

            ' This deals with differeces in indexationm that are necessary
            'in the new environment
            Me.Dimensions.AddOneToAllArguments()

            accum += Me.Dimensions.ToTargetLanguage + "]"
            ' I do not expect this to occur
            If Me.Initializer.ContentsCount <> 2 Then
                ' if I did need to add the initializer
                accum += " " + Me.Initializer.ToTargetLanguage
            End If
        End If
        Return accum
    End Function

End Class
