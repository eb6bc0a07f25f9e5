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
        ' Only an explicit On token turns the option on. Off, or no keyword at all, leaves it off.
        If Tokens.AnyTokenIs(GetType(OnToken)) Then
            IsOn = True
        Else
            IsOn = False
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
