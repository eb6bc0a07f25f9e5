''' <summary>
''' Represents an End Select line that closes a SelectLine. It can be built empty or from an
''' UndefinedLine, and it carries a HasValidTermination flag that outside code reads and sets.
''' </summary>
Public NotInheritable Class EndSelectLine
    Inherits AggregateClosureLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(SelectLine)
        End Get
    End Property
    ''' <summary>
    ''' Defaults to False; this class never sets it itself.
    ''' </summary>
    Private m_HasValidTermination As Boolean = False
    Public Property HasValidTermination() As Boolean
        Get
            Return m_HasValidTermination
        End Get
        Set(ByVal Value As Boolean)
            m_HasValidTermination = Value
        End Set
    End Property
    ''' <summary>
    ''' Overrides the kind test so that this line reports itself as an End Select line.
    ''' </summary>
    Public Overrides Function IsEndSelectLine() As Boolean
        Return True
    End Function

End Class
