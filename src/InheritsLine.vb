' Logical line for an Inherits statement that records the inheritance on its parent line instead
' of producing output. Under a class, Parse stores the second token as the superclass, together
' with any (Of ...) list that follows it. Under an interface, it stores the tokens from the second
' to the last as the super-interfaces. ShouldConvertToTargetLanguage returns False for the line
' itself.
Option Strict On
Option Explicit On

Public NotInheritable Class InheritsLine 'InheritsStmt
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsInheritsToken Then Return True
            Return False
        End Get
    End Property
    Public Overrides Function IsInheritsLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        'Syntax checking is assumed to be performed by the compiler
        If LogicalTokenCount < 2 Then Return False
        If Parent.IsClassLine Then
            'Class may inherit from a class
            Dim cl As ClassLine
            Dim leftParen As LeftParenToken, rightParen As RightParenToken, ts As Token
            cl = DirectCast(Parent, ClassLine)
            ' The token right after Inherits is taken as the superclass name.
            cl.SuperclassToken = New SuperclassReferenceToken(SecondLogicalToken)
            ts = ThirdLogicalToken
            If ts IsNot Nothing Then
                If ts.IsLeftParenToken Then
                    leftParen = DirectCast(ts, LeftParenToken)
                    ts = ts.NextLogicalToken
                    If ts IsNot Nothing Then
                        ' Only a left parenthesis followed by Of counts as a generic list; it is
                        ' stored from that parenthesis to its matching right one, for example ( Of
                        ' Integer ) in Inherits List(Of Integer).
                        If ts.IsOfToken Then
                            rightParen = leftParen.MatchingRightParenToken
                            cl.GenericDefinition = New TokenCollection(Me.Tokens, leftParen.LogicalLineIndex, rightParen.LogicalLineIndex)
                        End If
                    End If
                End If
            End If
            cl.SuperclassToken.LogicalLineTokenCollection.Line = cl
            Return True
        End If
        If Parent.IsInterfaceLine Then
            'Interface may inherit from one or more interfaces
            Dim tl As Token
            tl = LastLogicalToken
            If IsNothing(tl) Then Return False
            ' The range runs from the second token to the last, so any commas between interface
            ' names fall inside it.
            DirectCast(Parent, InterfaceLine).SuperInterfaces = New InterfaceNameTokenCollection(Me.Tokens, Me.SecondLogicalToken.LogicalLineIndex, tl.LogicalLineIndex)
        End If
        ' Any other kind of parent still returns True without recording anything.
        Return True
    End Function
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
