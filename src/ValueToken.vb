' A token that carries a string value, kept in m_value, which the overriding Value property reads
' and writes.
Option Explicit On 

Public Class ValueToken : Inherits Token
    Protected m_value As String
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal s As String)
        Me.New()
        Me.Value = s
    End Sub

    Public Overrides Function IsValueToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute)
        Me.Value = value
    End Sub

    ''' <summary>
    ''' Copying constructor: places the new value token at t's line collection, index and attribute
    ''' flag, and takes t's current Value text.
    ''' </summary>
    Public Sub New(ByVal t As Token)
        Me.New(t.LogicalLineTokenCollection, t.LogicalLineIndex, t.Value, t.IsInAttribute)
    End Sub

    Public Overrides Property Value() As String
        Get
            Return Me.m_value
        End Get
        Set(ByVal Value As String)
            Me.m_value = Value
        End Set
    End Property
End Class
