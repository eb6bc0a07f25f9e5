''' <summary>
''' Represents an Enum declaration line by steering NamedAggregrateLogicalLine through overrides:
''' the Enum keyword is the identifying token, and enum-specific factories build the modifier
''' collection and the name token. Match selects the lines, and ToTargetLanguage writes the
''' modifiers, the target enum keyword and the name.
''' </summary>
Public Class EnumLine
    Inherits NamedAggregrateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(EnumToken)
        End Get
    End Property

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New EnumModifierTokenCollection(tokens, startIndex, endIndex)

    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New EnumNameToken(t)
    End Function

    Public Overrides Function IsEnumLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' An Enum token anywhere on the line qualifies it, but any End token rejects it, so End Enum
    ''' is not read as a new declaration.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.Tokens.AnyTokenIs(GetType(EnumToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' A line with no visibility modifier is given public first; "Enum Color" becomes public, then
    ''' TargetEnumKeyword, then Color. Empty modifier text adds no leading space.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        Dim str As String = ""
        Me.Modifiers.ForcePublicIfNoVisibilitySpecified()

        s = Me.Modifiers.ToTargetLanguage("")

        If s.Length > 0 Then str = s & " "
        str += TargetEnumKeyword & " " & Me.Name.ToTargetLanguage("")
        Return str

    End Function
    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function
End Class
