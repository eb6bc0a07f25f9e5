''' <summary>
''' Closing line of a block. It always emits "}" and records the opening line it pairs with.
''' </summary>
Public MustInherit Class AggregateClosureLine
    Inherits NonAggregateLogicalLine


    Public MustOverride ReadOnly Property ClosesLine() As System.Type

    Private m_StartingLine As AggregateLogicalLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Resolving the parent also marks the matched opener closed, so building a closure line
        ' changes the state of the tree.
        Parent = DetermineParent(ul)
    End Sub

    Public NotOverridable Overrides Function IsAggregateClosureLine() As Boolean
        Return True
    End Function

    Public Overridable ReadOnly Property AlternateClosesLine() As System.Type
        Get
            Return Nothing
        End Get
    End Property

    'Gets this Line's Parent and determines if the immediate Parent has been closed.
    'If it has been closed, this Closure Line is paired to the next preceding open Parent.
    'This Parent is labeled 'Closed'.
    'The Parent of that opening line is returned as this Line's Parent.
    Protected Overridable Default ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            Dim lll As AggregateLogicalLine = ul.Parent
            If (lll Is Nothing) Then
                Return Nothing
            End If

FindOpenParent:
            ' Climb past ancestors of the wrong type and past blocks already closed. Nested blocks
            ' therefore pair innermost-first.
            If (Not (lll.GetType().IsSubclassOf(Me.ClosesLine) OrElse lll.GetType() Is Me.ClosesLine OrElse lll.GetType() Is Me.AlternateClosesLine) OrElse lll.IsClosed) Then
                ' an End If also closes an open Else line
                If (Not (IsEndIfLine() AndAlso Not lll.IsClosed AndAlso lll.IsElseLineAbstract())) Then
                    lll = lll.Parent
                    If (lll Is Nothing) Then
                        Return Nothing
                    End If
                    GoTo FindOpenParent
                End If
            End If

            lll.IsClosed = True
            StartingLine = lll
            ' The closing line belongs at the same level as its opener, so it takes the opener's
            ' parent.
            Return lll.Parent
        End Get
    End Property

    Public Property StartingLine() As AggregateLogicalLine
        Get
            Return m_StartingLine
        End Get
        Set(ByVal Value As AggregateLogicalLine)
            m_StartingLine = Value
        End Set
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "}"
    End Function

End Class
