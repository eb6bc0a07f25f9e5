''' <summary>
''' Closes a Property block: ClosesLine pairs it with PropertyLine, and its conversion follows the
''' opening property line, so a property left out of the output also leaves out its end line.
''' </summary>
Public NotInheritable Class EndPropertyLine
    Inherits EndRoutineLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(PropertyLine)
        End Get
    End Property

    ''' <summary>
    ''' J# output never includes this line. With no starting line it converts; otherwise it takes
    ''' the PropertyLine's own answer.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If TargetLanguage = TargetLanguageType.JSharp Then Return False
            If IsNothing(Me.StartingLine) Then
                Return True
            End If
            If CType(Me.StartingLine, PropertyLine).ShouldConvertToTargetLanguage Then Return True
            Return False

        End Get
    End Property

End Class
