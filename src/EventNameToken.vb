''' <summary>
''' Token types for event names. The collection renders an event reference without empty parentheses
''' and finds the reference's definition. The defining token builds the text that constructs a
''' handler, and reads Shared from its event declaration line.
''' </summary>
Public NotInheritable Class EventNameTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = MyBase.ToTargetLanguage("")
        ' Removes every "()" pair, case-sensitively, from position 1 with no limit on count, so
        ' "a.b()" becomes "a.b".
        s = Replace(s, "()", "", 1, -1, CompareMethod.Binary)
        ' Replace can give Nothing, for example for an empty input, so this check makes callers
        ' always receive a string.
        If IsNothing(s) Then
            s = ""
        End If
        Return s
    End Function

    'Returns the definition of an event reference
    Public Function Definition() As IIdentifierDefinition
        ' Only an identifier reference carries a definition; an empty collection or any other kind
        ' of last token gives Nothing.
        If IsNothing(LastLogicalToken) Then
            Return Nothing
        ElseIf LastLogicalToken.IsIdentifierReferenceToken() Then
            Return CType(LastLogicalToken, IdentifierReferenceToken).Definition
        Else
            Return Nothing
        End If
    End Function
End Class


Public NotInheritable Class EventNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Public Overrides Function IsEventNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "") As String
        Try
            Dim eventDeclaration As EventLine = CType(LogicalLine(), EventLine)
            If IsNothing(eventDeclaration) Then
                Return ""
            Else
                Dim s As String = ""
                ' Without a declared delegate type the handler type is named after the event, so
                ' "N.C.Changed" yields "new N.C.ChangedEventHandler(...)".
                If IsNothing(eventDeclaration.Delegate) Then
                    s = "new " + FullyQualifiedName + "EventHandler(" + delegateTokens.ToTargetLanguage(qualifier) + ")"
                Else
                    s = "new " + eventDeclaration.Delegate.FullyQualifiedName() + "(" + delegateTokens.ToTargetLanguage(qualifier) + ")"
                End If
                Return s
            End If
        Catch e As Exception
            HandleException(Project, e)
            Return ""
        End Try
    End Function

    Public Overrides Function IsShared() As Boolean
        Dim line As LogicalLine = LogicalLine()
        If line.IsEventLine() Then
            Dim eventDeclaration As EventLine = CType(line, EventLine)
            Return eventDeclaration.Modifiers.IsShared()
        Else
            Return False
        End If
    End Function
End Class
