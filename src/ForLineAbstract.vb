' Shared base for For and For Each loop headers, holding the loop control variable either as a
' reference to an existing variable or as a new definition; the subclass Parse methods set one and
' clear the other.
Option Explicit On
Public MustInherit Class ForLineAbstract
    Inherits AggregateLogicalLine

#Region " Class Defs "
    Private m_LoopControlVariable As IdentifierReferenceToken
    Private m_LoopControlVariableDef As VariableDefinition
    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property LoopControlVariableDef() As VariableDefinition
        Get
            Return m_LoopControlVariableDef
        End Get
        Set(ByVal Value As VariableDefinition)
            m_LoopControlVariableDef = Value
        End Set
    End Property

    Public Property LoopControlVariable() As IdentifierReferenceToken
        Get
            Return m_LoopControlVariable
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_LoopControlVariable = Value
        End Set
    End Property

    ''' <summary>
    ''' Exit statements inside these loops are matched to ExitForLine.
    ''' </summary>
    Public Overrides Function ExitLineType() As System.Type
        Return GetType(ExitForLine)
    End Function

#End Region

End Class
