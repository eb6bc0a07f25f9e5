' Marks a token whose kind is not known yet; it keeps its source text as a value. ClassifyToken
' asks TokenClassifier for the classified token built from it.
Option Explicit On 

Public NotInheritable Class UndefinedToken : Inherits ValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsUndefinedToken() As Boolean
        Return True
    End Function


    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute)
    End Sub

    Public ReadOnly Property ClassifyToken() As Token
        Get
            Return TokenClassifier.Classify(Me)
        End Get
    End Property

End Class
