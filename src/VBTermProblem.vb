''' <summary>
''' Abstract base for problems tied to a term. Setting Term also copies the term's token into Token,
''' which in turn sets the logical line. A term problem therefore locates itself at token and line
''' level without extra calls.
''' </summary>
Public MustInherit Class VBTermProblem
    Inherits VBTokenProblem
    Private m_Term As Term
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal term As Term)
        Me.New()
        Me.Term = term
    End Sub

    Public Overrides Function IsVBTermProblem() As Boolean
        Return True
    End Function

    Public Property Term() As Term
        Get
            Return m_Term
        End Get
        Set(ByVal Value As Term)
            m_Term = Value
            ' A term without a token leaves the previously set Token, and with it the logical
            ' line, unchanged.
            If Not IsNothing(m_Term.Token) Then
                Me.Token = m_Term.Token
            End If
        End Set
    End Property
End Class
