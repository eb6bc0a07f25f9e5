''' <summary>
''' Two token types for exception names. The first is a token collection whose constructors only
''' forward a slice of another collection to the base. The second is a type token that reports
''' IsExceptionNameToken as True so callers can recognise it.
''' </summary>
Public NotInheritable Class ExceptionTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class

Public NotInheritable Class ExceptionNameToken
    Inherits TypeToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overloads Overrides Function IsExceptionNameToken() As Boolean
        Return True
    End Function
End Class
