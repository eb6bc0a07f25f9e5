''' <summary>
''' Closing line for For loops. It looks for its For line among its parents by the number of
''' variables it names.
''' </summary>
Public Class NextLine
    Inherits AggregateClosureLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property ClosesLine() As System.Type
        Get
            Return GetType(ForLineAbstract)
        End Get
    End Property
#End Region

#Region "Parse Functions"
    ''' <summary>The following function attempts to find the closest For statement with the same level as this Next line.
    ''' When we found it, we return the line just before the for statement, as the next Parent.</summary>
    Protected Overrides ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            ' A Next with no open parent has nothing to close, so it yields Nothing.
            Dim currentAggregateLogicalLine As AggregateLogicalLine = ul.Parent
            If IsNothing(currentAggregateLogicalLine) Then
                Return Nothing
            End If

            ' Each variable named on the line allows the walk to climb one more level.
            Dim nbrVariables As Integer = NbrNextVariables

            Dim i As Integer = 0

            ' The walk climbs while the current line is neither a For line nor already closed,
            ' taking at most nbrVariables steps. With a bare Next, nbrVariables is 0, so the
            ' immediate parent is taken as it is.
            While Not (currentAggregateLogicalLine.GetType.IsSubclassOf(ClosesLine) OrElse currentAggregateLogicalLine.IsClosed) And i < nbrVariables
                currentAggregateLogicalLine = currentAggregateLogicalLine.Parent
                If IsNothing(currentAggregateLogicalLine) Then
                    Return Nothing
                Else
                    'Cache how many "Next" variables as we find them as we don't want to decrement them if we are in a sub for loop
                    'e.g. For y = 0 to 9
                    '     For x = 10 to 15
                    '     Next x, y
                    i += 1
                End If
            End While

            'Mark it as closed
            currentAggregateLogicalLine.IsClosed = True
            'And (this is not in the original undefined line constructor that calls DetermineParent(ul) and so::
            StartingLine = currentAggregateLogicalLine

            ' The closed line's parent becomes this line's parent, so the lines that follow sit
            ' beside the loop rather than inside it.
            Return currentAggregateLogicalLine.Parent
        End Get
    End Property
#End Region

    ''' <summary>This function return the amount of variables detailed in the next statement</summary>
    Public ReadOnly Property NbrNextVariables() As Integer
        Get
            Dim nbrVariables As Integer = 0
            ' Counts the identifier tokens on the line, so for Next x, y the variables x and y
            ' each add one.
            For Each t As Token In Tokens.Contents
                If t.IsIdentifierToken Then
                    nbrVariables += 1
                End If
            Next
            Return nbrVariables
        End Get
    End Property

#Region "Class Attributes"
    ''' <summary>Returns true for a statement of the form 
    ''' Next</summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' An empty line cannot be read for its first token.
            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            If u.FirstLogicalToken.IsNextToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
#End Region

End Class
