Option Strict On
Option Explicit On

Public NotInheritable Class ImplementsLine 'ImplementsStmt
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    ''' <summary>
    ''' Matches any line whose first logical token is Implements.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsImplementsToken Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Only inside a class does this succeed. Tokens from the second to the last are added to the
    ''' class's interface list, and any other parent returns False.
    ''' </summary>
    Protected Overrides Function Parse() As Boolean
        'Syntax checking is assumed to be performed by the compiler
        If IsNothing(Me.Parent) Then Return False
        If Me.Parent.IsClassLine Then
            Dim tl As Token, cl As ClassLine
            tl = LastLogicalToken
            If IsNothing(tl) Then Return False
            cl = DirectCast(Me.Parent, ClassLine)
            If IsNothing(cl.Interfaces) Then cl.Interfaces = New InterfaceNameTokenCollection
            cl.Interfaces.Add(New InterfaceNameTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, tl.LogicalLineIndex))
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' The line is never emitted itself; its interfaces are carried by the ClassLine.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
