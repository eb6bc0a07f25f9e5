''' <summary>
''' Abstract base for problems tied to a single token. Setting Token also sets the inherited
''' LogicalLine from the token, so a problem created from a token knows its line without extra
''' calls.
''' </summary>
Public MustInherit Class VBTokenProblem
    Inherits VBLineProblem
    Private m_Token As Token
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal token As Token)
        Me.New()
        Me.Token = token
    End Sub

    Public Overrides Function IsVBTokenProblem() As Boolean
        Return True
    End Function

    Public Property Token() As Token
        Get
            Return m_Token
        End Get
        Set(ByVal Value As Token)
            m_Token = Value
            ' A token with no logical line keeps whatever LogicalLine was already set.
            If Not IsNothing(m_Token.LogicalLine) Then
                LogicalLine = m_Token.LogicalLine
            End If
        End Set
    End Property
End Class
