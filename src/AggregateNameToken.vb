''' <summary>
''' Token naming the type declared on a named aggregate line, resolving member lookups through that
''' line's type definition. Type is read from the containing NamedAggregrateLogicalLine and is
''' Nothing on any other kind of line; ResolveTerm and IsShared likewise consult that line.
''' </summary>
Public MustInherit Class AggregateNameToken
    Inherits DefiningIdentifierToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public NotOverridable Overrides Function IsAggregateNameToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Assignments are ignored; the value always comes from the containing line.
    ''' </summary>
    Public NotOverridable Overrides Property Type() As IIdentifierDefinition
        Get
            If (LogicalLine.IsNamedAggregateLogicalLine()) Then
                Return CType(LogicalLine, NamedAggregrateLogicalLine).Type
            End If
            Return Nothing
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    ''' <summary>
    ''' Resolves through the definition's own Type when it has one, otherwise through the definition
    ''' itself. It returns False when that Type's definition is this token.
    ''' </summary>
    Public Overrides Default ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            If (Not Type Is Nothing) Then
                Dim uid As IIdentifierDefinition = Type
                Try
                    ' The cast throws when uid.Type is not a TypeNameToken; the empty Catch lets
                    ' such types continue to the lookup below.
                    If (CType(uid.Type, TypeNameToken).Definition Is Me) Then
                        Return False
                    End If
                Catch
                End Try

                ' resolve term through the Type
                If (Not uid.Type Is Nothing) Then
                    Return uid.Type.ResolveTerm(term, identifier)
                ElseIf (uid.ResolveTerm(term, identifier)) Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Overrides Function IsStruct() As Boolean
        Return LogicalLine.IsStructureLine()
    End Function

    ''' <summary>
    ''' Reads the Shared modifier from the declaring line; any other kind of line gives False.
    ''' </summary>
    Public Overrides Function IsShared() As Boolean
        Dim line As LogicalLine = LogicalLine()
        If (line.IsNamedAggregateLogicalLine()) Then
            Dim namedLine As NamedAggregrateLogicalLine = CType(line, NamedAggregrateLogicalLine)
            Return namedLine.Modifiers.IsShared
        End If
        Return False
    End Function

End Class
