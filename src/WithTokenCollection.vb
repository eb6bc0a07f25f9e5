''' <summary>
''' Holds the expression of a With header and works out its type. VBType resolves the identifiers
''' and reads a VB type name from the last identifier, or from the name before a closing
''' parenthesis, falling back to GuessType and finally Object. TypeDefinition returns a single
''' variable's declared type directly. Otherwise it parses a made-up Dim declaration of the VBType
''' name in a scratch VBFile and takes the resolved type from that. AsPrefix rebuilds the expression
''' text from token values.
''' </summary>
Public NotInheritable Class WithTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overloads Function AsPrefix() As String
        Dim s As String = ""
        Dim aToken As Token
        For Each aToken In Contents
            ' String token values are wrapped in double quotes; all other values are joined as
            ' they stand, with nothing placed between tokens.
            If aToken.IsStringToken Then
                s &= """" & aToken.Value & """"
            Else
                s &= aToken.Value
            End If
        Next
        Return s
    End Function

    Public Function VBType() As String
        Dim aToken As Token
        ' Every identifier is resolved first so that the last token's Definition is available
        ' below.
        For Each aToken In Contents
            If aToken.IsIdentifierReferenceToken Then
                DirectCast(aToken, IdentifierReferenceToken).ResolveIdentifier(True)
            End If
        Next
        aToken = LastLogicalToken
        If aToken.IsIdentifierReferenceToken Then
            Dim irt As IdentifierReferenceToken = CType(aToken, IdentifierReferenceToken)
            Return VBTypeFromIdentifierReferenceToken(irt)
        ElseIf aToken.IsRightParenToken Then
            aToken = CType(aToken, RightParenToken).MatchingLeftParenToken().PrevLogicalToken()
            If aToken.IsIdentifierReferenceToken Then
                Dim irt As IdentifierReferenceToken = CType(aToken, IdentifierReferenceToken)
                Return VBTypeFromIdentifierReferenceToken(irt)
            End If
        End If
        ' Reached only when neither path above returned; a lone Me takes the name of its
        ' containing type line as its type.
        If ContentsCount = 1 AndAlso CType(Contents(0), Token).IsMeToken Then
            Return CType(Token(0).LogicalLine.ContainingTypeLine.Name, IdentifierToken).Value
        Else
            Return "Object"
        End If
    End Function

    Private Function VBTypeFromIdentifierReferenceToken(ByVal irt As IdentifierReferenceToken) As String
        Try
            ' With no definition, an identifier that directly follows New is taken to name the
            ' type itself; the inner Try ignores failures such as there being no previous token.
            If IsNothing(irt.Definition) Then
                Try
                    If irt.PrevLogicalToken().IsNewToken() Then
                        Return irt.Value
                    End If
                Catch
                End Try
                Return GuessType(irt)
            End If
            Dim idDef As IIdentifierDefinition
            ' The type of the identifier's definition is normally the answer.
            idDef = irt.Definition.Type
            If Not IsNothing(idDef) Then
                ' The default property's type is used instead only when all of these hold: the
                ' type has a default property, the identifier is not a method or is a variable
                ' name, it is not already an explicit .Item access, and it is called with at least
                ' one argument.
                If idDef.IsTypeWithDefaultProperty Then
                    If Not irt.Definition.IsMethod OrElse irt.Definition.IsVariableNameToken Then
                        If Not irt.Value.ToUpper Like "*.ITEM" Then
                            If Not IsNothing(irt.CallingArguments) Then
                                If irt.CallingArguments.ContentsCount > 0 Then
                                    Return ModMain.ConvertTargetLanguageTypeToVB(CType(idDef.DefaultPropertyType, IVBConverterObject).ToTargetLanguage())
                                End If
                            End If
                        End If
                    End If
                End If

                ' The definition's type is turned into target-language text and then mapped back
                ' to a VB type name.
                Return ModMain.ConvertTargetLanguageTypeToVB(CType(idDef, IVBConverterObject).ToTargetLanguage())
            End If
            Try
                ' When the definition has no Type, it is treated as a VariableConstantNameToken
                ' and its own definition's type is used; a failed cast or a missing value falls to
                ' GuessType.
                Dim definition As VariableConstantNameToken = CType(irt.Definition, VariableConstantNameToken)
                Return ModMain.ConvertTargetLanguageTypeToVB(CType(definition.Definition.Type, IVBConverterObject).ToTargetLanguage())
            Catch
                Return GuessType(irt)
            End Try
        Catch ex As Exception
            ' Any other failure also falls back to GuessType rather than propagating.
            Return GuessType(irt)
        End Try
    End Function

    Public Function TypeDefinition() As IIdentifierDefinition
        ' Fast path: a single identifier bound to a variable name returns that variable's declared
        ' type without parsing; any failure falls through silently to the slower path.
        If ContentsCount = 1 Then
            Try
                Dim tok As Token = CType(Contents(0), Token)
                If tok.IsIdentifierReferenceToken Then
                    Dim irt As IdentifierReferenceToken = CType(tok, IdentifierReferenceToken)
                    Dim id As IIdentifierDefinition = irt.Definition
                    If id.IsVariableNameToken Then
                        Return CType(id, VariableNameToken).Type
                    End If
                End If
            Catch
            End Try
        End If

        ' Builds a line such as dim v as System.Data.DataTable from the VBType result and parses
        ' it in a scratch file. That file shares the project's references, namespaces and imports,
        ' so the name resolves as it would in the original file.
        Dim gl As String = "dim v as " & VBType()
        Dim vbf As New VBFile
        With FirstLogicalToken.Project
            vbf.Project.References = .References
            vbf.Project.Namespaces = .Namespaces
            vbf.Project.ImportDefinitions = .ImportDefinitions
        End With
        vbf.ImportDefinitions = FirstLogicalToken.File.ImportDefinitions
        Dim pl As New PhysicalLine(gl, 1, vbf)
        pl.Parse(False)
        ' The parsed line is taken to be the scratch file's first logical line and a variable
        ' declaration; the Type of its first definition is the result.
        Dim vdl As VariableDeclarationLine = CType(vbf.LogicalLines(0), VariableDeclarationLine)
        Dim irt2 As IdentifierReferenceToken
        For Each irt2 In vdl.IdentifierReferenceTokens().Contents
            irt2.ResolveIdentifier(True)
        Next
        Dim vd As VariableDefinition
        vd = CType(vdl.Definitions(0), VariableDefinition)
        Return vd.Type
    End Function

    Private Function GuessType(ByVal irt As IdentifierReferenceToken) As String

        Try
            ' Only one pattern is recognised: a name ending in .Tables called with exactly one
            ' argument is treated as a DataTable. Anything else, including an error such as
            ' missing arguments, gives Object.
            If irt.Value Like "*.Tables" Then
                If irt.CallingArguments.ContentsCount = 1 Then
                    Return "System.Data.DataTable"
                End If
            End If
            Return "Object"
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return "Object"
        End Try

    End Function

End Class
