''' <summary>
''' Keyword token for Nothing, which always converts to null. The second constructor places the
''' token at a given index of a logical line's token collection, with an in-attribute flag, by
''' passing all three values to KeywordToken.
''' </summary>
Public NotInheritable Class NothingToken
    Inherits KeywordToken

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
    End Sub
#End Region

#Region "Interface Functions"
    Public Overrides Function IsNothingToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "null"
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Nothing"
        End Get
    End Property
#End Region

End Class
