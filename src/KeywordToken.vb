Option Strict On
''' <summary>
''' Base class of fixed-word tokens. Each subclass supplies Keyword, which also serves as Value and
''' ToString.
''' </summary>
Public MustInherit Class KeywordToken
    Inherits Token

#Region " Construction "

    Protected Sub New()

        MyBase.New()

    End Sub

#End Region

#Region " Testing "

    Public Overrides Function IsKeywordToken() As Boolean

        Return True

    End Function

#End Region

    'concrete classes must specify the token value
    Public MustOverride ReadOnly Property Keyword() As String


#Region " Construction "

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)

    End Sub

#End Region

    Public Overrides Function ToString() As String

        Return Keyword

    End Function

#Region "Keyword tokens are autmatically initialized with their proper value"

    'mask the value to make sure it is always the keyword
    Public Overrides Property Value() As String
        Get

            ' Value always reads as Keyword, and the setter discards what it is given, so
            ' assigning Value never changes a keyword token.
            Return Keyword

        End Get
        Set(ByVal Value As String)

            'do nothing
        End Set
    End Property

#End Region

End Class
