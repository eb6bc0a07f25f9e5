''' <summary>
''' Represents a #ExternalSource directive line and turns it into a #line directive. Match picks
''' such lines by their first token, Parse then fills Path and ExternalLineNumber from fixed token
''' positions, and ToTargetLanguage prints the two values.
''' </summary>
Public NotInheritable Class ExternalSourceLine
    Inherits AggregateLogicalLine

    Private m_Path As String
    Private m_ExternalLineNumber As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property

    Public Property ExternalLineNumber() As Integer
        Get
            Return m_ExternalLineNumber
        End Get

        Set(ByVal Value As Integer)
            m_ExternalLineNumber = Value
        End Set
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.Tokens.FirstLogicalToken.IsPoundExternalSourceToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' Six tokens are expected, as in #ExternalSource ( "a.vb" , 12 ): the third holds the path
        ' and the fifth the line number, so fewer tokens make the parse fail.
        If Me.LogicalTokenCount < 6 Then
            Return False
        End If
        Me.Path = Me.ThirdLogicalToken.Value
        ' CInt raises an exception if the fifth token is not numeric text.
        Me.ExternalLineNumber = CInt(Me.FifthLogicalToken.Value)
        Return True
    End Function


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "#line " + CStr(ExternalLineNumber) + " """ & Path & """"
    End Function

End Class
