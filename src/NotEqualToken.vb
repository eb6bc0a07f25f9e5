''' <summary>
''' Relational operator token for the inequality operator &lt;&gt;. It always converts to != and
''' ignores the qualifier, so a &lt;&gt; b becomes a != b.
''' </summary>
Public NotInheritable Class NotEqualToken
    Inherits RelationalOperatorToken

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Class Attributes"
    Public Overrides Function IsNotEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "<>"
        End Get
    End Property
#End Region

#Region "Interface Functions"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "!="
    End Function
#End Region

End Class
