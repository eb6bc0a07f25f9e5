''' <summary>
''' HandlesToken is the Handles keyword, and it renders as an empty string so the clause disappears
''' from the generated signature. HandlesClauseTokenCollection holds a range of tokens from a larger
''' collection. HandlesClauseToken is one object.event reference from the clause. Its
''' AddEventHandlerLine turns that reference into an event subscription statement. It qualifies the
''' name with a parent path found in an assignment line, then writes "+=" for C# or an add call for
''' other targets.
''' </summary>
Public NotInheritable Class HandlesToken
    Inherits KeywordToken

    Public Sub New()
    End Sub
    Public Overrides Function IsHandlesToken() As Boolean
        Return True
    End Function

    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Handles"
        End Get
    End Property
    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
End Class

Public NotInheritable Class HandlesClauseTokenCollection
    Inherits TokenCollection

    Public Sub New()
    End Sub
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub

End Class
Public NotInheritable Class HandlesClauseToken
    Inherits IdentifierReferenceToken

    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    ''' <summary>
    ''' Term order gives the parts of a reference such as "btn.Click": EventName is the last term
    ''' ("Click") and VarName is the first ("btn").
    ''' </summary>
    Public Function EventName() As String
        Return LastTerm.Term
    End Function
    Public Function VarName() As String
        Return FirstTerm.Term
    End Function

    Public Function AddEventHandlerLine(ByVal a As AssignmentLine) As String
        Dim name As String = ""
        Try
            Dim terms As TermCollection
            Try
                ' If the assignment's first token is not an IdentifierReferenceToken, the cast
                ' throws and an empty term list is used, so no parent path is added.
                terms = CType(a.FirstLogicalToken, IdentifierReferenceToken).Terms
            Catch
                terms = New TermCollection
            End Try
            Dim i As Integer
            Dim nm As String
            Dim mnm As String
            Dim j As Integer
            Dim parentname As String = ""
            name = Me.Value
            ' Mid(name, 8) drops the seven-character "MyBase." prefix, and Mid(name, 9) drops the
            ' eight-character "MyClass." one. The target keyword takes the prefix's place.
            If name Like "MyBase.*" Then
                name = ModJSharp.TargetMyBaseKeyword & "." & Mid(name, 8)
            ElseIf name Like "MyClass.*" Then
                name = ModJSharp.TargetMyClassKeyword & "." & Mid(name, 9)
            Else
                Dim parts() As String
                parts = name.Split(CChar("."))
                For i = 0 To parts.GetUpperBound(0)
                    nm = parts(i)
                    ' Each part of the name is compared case-insensitively with each assignment
                    ' term. At the first match, parentname is built from the terms before that
                    ' match, and GoTo leaves both loops.
                    For j = 0 To terms.ContentsCount - 1
                        mnm = CType(terms(j), Term).Term
                        If mnm.ToUpper = nm.ToUpper Then
                            Dim k As Integer
                            For k = 0 To j - 1
                                parentname = parentname & "." & CType(terms(k), Term)(k = 0)
                            Next k
                            ' Removes the leading dot that the loop above adds before the first
                            ' term.
                            If parentname Like ".*" Then
                                parentname = Mid(parentname, 2)
                            End If
                            GoTo next2
                        End If
                    Next j
                Next i
            End If
next2:
            If parentname <> "" Then
                name = parentname & "." & name
            End If

            Dim adm As String
            If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
                Dim ns1() As String = name.Split(CChar("."))

                ' J# uses accessor-style adds, so only the last segment is renamed: "x.Click"
                ' becomes "x.add_Click".
                ns1(UBound(ns1)) = "add_" & ns1(UBound(ns1))
                name = Join(ns1, ".")
            End If
            If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                adm = name & " += "
            Else
                adm = name & "("
            End If
            Dim del As New DelegateTokenCollection
            del.Add(Me.SubLine.Name)
            ' Without a Definition, the handler comes from the event name and "this." plus the
            ' Sub's name. Otherwise the Definition builds it from the delegate list and the parent
            ' path.
            If Definition Is Nothing Then
                adm = adm & EventHandlerClassCreation(Me.EventName, "this." & CType(Me.LogicalLine, SubLine).Name.ToTargetLanguage(""))
            Else
                adm = adm & Definition.TargetLanguageEventHandler(del, parentname)
            End If
            If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.CSharp Then
                adm = adm & ";"
            Else
                adm = adm & ");"
            End If


            Return adm
        Catch ex As Exception
            ModMain.HandleException(Project, ex)
            Return name & " += " & EventHandlerClassCreation(Me.EventName, "this." & CType(Me.LogicalLine, SubLine).Name.ToTargetLanguage("")) & ";"
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing when the owning line is not a SubLine. In AddEventHandlerLine the error that
    ''' follows ends in the Catch branch.
    ''' </summary>
    Public Function SubLine() As SubLine
        If Me.LogicalLine.IsSubLine Then
            Return CType(Me.LogicalLine, SubLine)
        End If
        Return Nothing
    End Function

End Class
