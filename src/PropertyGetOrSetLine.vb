''' <summary>
''' Common base for the Get and Set accessor lines. It marks them as property accessors and stores
''' the modifier tokens that each subclass's Parse assigns from the tokens in front of its keyword.
''' </summary>
Public MustInherit Class PropertyGetOrSetLine
    Inherits AggregateLogicalLine

    Protected m_Modifiers As ModifierTokenCollection

    Protected Sub New()
        MyBase.New()
    End Sub
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsPropertyGetOrSetLine() As Boolean
        Return True
    End Function

    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return Me.m_Modifiers
        End Get
        Set(Value As ModifierTokenCollection)
            Me.m_Modifiers = Value
        End Set
    End Property

End Class
