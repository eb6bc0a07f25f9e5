''' <summary>
''' Emits the start of a delegate construction for AddressOf.
''' </summary>
Public NotInheritable Class AddressOfToken
    Inherits KeywordToken

    Public Overrides Function IsAddressOfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "AddressOf"
        End Get
    End Property

    ''' <summary>
    ''' The output is "new &lt;DelegateType&gt;(", and the following identifier reference is flagged
    ''' to write the closing paren. The cases are tried in order: a Thread constructor, an argument
    ''' of a resolved routine, a variable initializer, then System.EventHandler.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim plusPlus As String
        Dim argPos As Integer

        Dim irt As IdentifierReferenceToken

        ' ignore New statements if this is a threaded call
        Const threadSuffix As String = "THREAD"
        Const threadSuffix1 As String = "THREADING.THREAD"
        Const threadSuffix2 As String = "SYSTEM.THREADING.THREAD"
        Const threadType As String = "System.Threading.ThreadStart"
        ' Matches New X(AddressOf f) by stepping back over the left paren to the type name and
        ' then to New.
        Dim prevToken As Token = PrevLogicalToken
        If (Not prevToken Is Nothing) Then
            If (prevToken.IsLeftParenToken) Then
                prevToken = prevToken.PrevLogicalToken
                If (Not prevToken Is Nothing) Then
                    Dim existingDelegate As Token = prevToken
                    prevToken = prevToken.PrevLogicalToken
                    If (Not prevToken Is Nothing AndAlso prevToken.IsNewToken) Then

                        ' replace the New statement with one prepending "new System.Threading.ThreadStart("
                        Select Case existingDelegate.Value.ToUpper()
                            Case threadSuffix
                                plusPlus = threadType
                            Case threadSuffix1
                                plusPlus = threadType
                            Case threadSuffix2
                                plusPlus = threadType
                            Case Else
                                ' For any other New X(AddressOf ...), this token contributes no
                                ' text and the surrounding constructor is left as written.
                                Return ""
                        End Select

                        Dim nextPartToken As Token = NextLogicalToken
                        If (Not nextPartToken Is Nothing AndAlso nextPartToken.IsIdentifierReferenceToken) Then
                            CType(nextPartToken, IdentifierReferenceToken).OutputRightParenAfterToken = True
                        End If

                        Return "new " & plusPlus & "("
                    End If
                End If
            End If
        End If

        ' get the ArgumentDefinition if the AddressOf token is used as
        ' an argument of a callingType routine
        If (IsArgumentInCallingRoutine(argPos, irt)) Then

            Dim callingDefinition As IIdentifierDefinition = irt.Definition
            If (Not callingDefinition Is Nothing) Then

                If (callingDefinition.Arguments.ContentsCount >= argPos) Then

                    Dim ad As ArgumentDefinition = CType(callingDefinition.Arguments.Contents(argPos - 1), ArgumentDefinition)

                    ' do this thing to replace handlers in the form:
                    '       AddressOf threading.blah.fnc
                    ' basically, these can be in global-level classes which have their names too
                    ' trimmed down during a Dotnet conversion
                    ' It converts stuff to:
                    '             addHandler( handler , System.EventHandler(blah.threading.blah.fnc));
                    ' AddressOf transition to a target language token always gets a left paren

                    Dim nextPartToken As Token = NextLogicalToken
                    If (Not nextPartToken Is Nothing AndAlso nextPartToken.IsIdentifierReferenceToken()) Then
                        CType(nextPartToken, IdentifierReferenceToken).OutputRightParenAfterToken = True
                    End If

                    Try
                        ' Qualifies the delegate type with its containing type's full name. If
                        ' ad.Type is not a TypeNameToken or has no containing type line, the catch
                        ' uses the unqualified name.
                        plusPlus = CType(ad.Type, TypeNameToken).LogicalLine.ContainingTypeLine.FullyQualifiedName & "." & CType(ad.Type, IVBConverterObject).ToTargetLanguage()
                        ' Nested type names may contain "+", which is turned into "." for source
                        ' syntax. For example, Outer+Handler becomes Outer.Handler.
                        plusPlus = Replace(plusPlus, "+", ".")
                        Return "new " & plusPlus & "("

                    Catch
                        plusPlus = CType(ad.Type, IVBConverterObject).ToTargetLanguage()
                        plusPlus = Replace(plusPlus, "+", ".")
                        Return "new " & plusPlus & "("

                    End Try
                End If
            End If
        End If

        ' not in an argument, so find this addressof token in a
        ' variable declaration and prepend a New token to the token
        If (LogicalLine.IsVariableDeclarationLine) Then
            Dim vl As VariableDeclarationLine = CType(LogicalLine, VariableDeclarationLine)
            Dim vd As VariableDefinition

            ' Only the definition whose initializer contains this token supplies the delegate
            ' type.
            For Each vd In vl.Definitions.Contents()
                Dim t As Token
                For Each t In vd.Value.Contents
                    If (t Is Me) Then
                        Return "new " & CType(vd.Type, IVBConverterObject).ToTargetLanguage() + "("
                    End If
                Next
            Next vd
        End If

        ' Fallback when no delegate type can be found from the context.
        Return "new System.EventHandler" + "("

    End Function


End Class
