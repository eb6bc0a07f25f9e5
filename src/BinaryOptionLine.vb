''' <summary>
''' An Option line with an on/off state.
''' </summary>
Public MustInherit Class BinaryOptionLine
    Inherits OptionLine

    Private m_IsOn As Boolean

    Protected Sub New()
        'Nothing
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Only an explicit Off token turns the option off. On, or no keyword at all, turns it on.
        If Tokens.AnyTokenIs(GetType(OffToken)) Then
            IsOn = False
        Else
            IsOn = True
        End If
    End Sub

    Public Property IsOn() As Boolean
        Get
            Return m_IsOn
        End Get
        Set(ByVal Value As Boolean)
            m_IsOn = Value
        End Set
    End Property

    Public Function IsOff() As Boolean
        Return Not IsOn
    End Function

End Class
