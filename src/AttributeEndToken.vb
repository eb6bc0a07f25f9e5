''' <summary>
''' Closes an attribute. Value is always "&gt;" and assignments to it are ignored.
''' </summary>
Public NotInheritable Class AttributeEndToken
    Inherits SpecialCharacterToken

    Public Sub New()
    End Sub

    Public Overrides Function IsAttributeEndToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' Keyword returns "> >" rather than the single ">" that Value returns.
            Return "> >"
        End Get
    End Property

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If TargetLanguage = TargetLanguageType.CSharp Then
            Return "]"
        Else
            Return " */"
        End If
    End Function

    Public Overrides Property Value() As String
        Get
            Return ">"
        End Get
        Set(ByVal Value As String)
            'Ignore sets
        End Set
    End Property
End Class
