Option Strict On
''' <summary>
''' Defining identifier token for a label name. It adds only a type test and constructors that
''' forward everything to DefiningIdentifierToken.
''' </summary>
Public NotInheritable Class LabelIdentifierToken
    Inherits DefiningIdentifierToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub

#End Region

    Public Overrides Function IsLabelIdentifierToken() As Boolean

        Return True

    End Function

#Region " Label Identifier Pattern "

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

#End Region

End Class
