''' <summary>
''' Represents the Get accessor line of a VB property and turns it into target-language text. Match
''' picks lines that hold a Get token, and Parse keeps any modifier tokens that come before that
''' token. ToTargetLanguage builds its output from the enclosing PropertyLine's modifiers, type,
''' name and arguments. For J# it always writes a get_ method header. For other targets it writes a
''' bare "get" block when the property is convertible, or a method named after the property when it
''' is not. GenerateReturnVariable, set by callers, adds a "returnValue" local declaration after the
''' opening brace.
''' </summary>
Public NotInheritable Class PropertyGetLine
    Inherits PropertyGetOrSetLine

    ''' <summary>
    ''' Backs GenerateReturnVariable. As a Boolean field it starts False, so no returnValue local is
    ''' written unless a caller turns it on.
    ''' </summary>
    Private m_GenerateReturnVariable As Boolean

    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    '---------------------------------------
    '--- is
    '---------------------------------------
    Public Overrides Function IsPropertyGetLine() As Boolean
        Return True
    End Function

    Public Property GenerateReturnVariable() As Boolean
        Get
            Return Me.m_GenerateReturnVariable
        End Get
        Set(Value As Boolean)
            Me.m_GenerateReturnVariable = Value
        End Set
    End Property
    '---------------------------------------
    '--- factory
    '---------------------------------------
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens can never be a Get line.
            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            ' The Get token may sit anywhere in the line, so modifier keywords in front of it
            ' still match.
            If u.Tokens.AnyTokenIs(GetType(GetToken)) Then
                Return True
            End If

            Return False
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        Dim getIndex As Integer

        ' Tokens at indices 0 through getIndex-1 become the modifiers. For example, "Private Get"
        ' gives getIndex 1 and a modifier collection over token 0. When Get is first, Modifiers
        ' stays Nothing, which the convertible branch of ToTargetLanguage checks before use.
        getIndex = Me.IndexOfFirstTokenType(GetType(GetToken))
        If getIndex = -1 Then
            Return False
        End If

        If getIndex > 0 Then
            Me.Modifiers = New ModifierTokenCollection(Me.Tokens, 0, getIndex - 1)
        End If

        Return True
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            ' No brace is expected after the line, because ToTargetLanguage writes its own "{"
            ' into the output.
            Return False
        End Get
    End Property

    'VB
    'VB.NET
    'C#
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim containingLine As PropertyLine
        Dim arguments As String
        Dim code As System.Text.StringBuilder

        ' The output comes almost entirely from the enclosing PropertyLine, so that line must be
        ' reachable before conversion or the dereferences below fail.
        containingLine = Me.ContainingPropertyLine
        arguments = containingLine.Arguments.ToTargetLanguage
        code = New System.Text.StringBuilder()

        If ModJSharp.TargetLanguage = ModMain.TargetLanguageType.JSharp Then
            containingLine.ForceSharedIfInModule()
            code.Append(containingLine.Modifiers.ToTargetLanguage())
            code.Append(" ")
            code.Append(containingLine.Type.ToTargetLanguage())
            If Not IsNothing(containingLine.ArrayDefinition) Then
                code.Append(containingLine.ArrayDefinition.ToTargetLanguage())
            End If
            ' The J# getter name is "get_" plus the property name with its first character
            ' uppercased. For example, "count" becomes "get_Count".
            code.Append(" get_")

            Dim strPropertyName As String = containingLine.Name.ToTargetLanguage()
            ' Any TargetSpecialChar is removed from the name before casing, but only when that
            ' setting is non-empty.
            If Not ModJSharp.TargetSpecialChar.Length = 0 Then
                strPropertyName = strPropertyName.Replace(ModJSharp.TargetSpecialChar, "")
            End If
            code.Append(Left(strPropertyName, 1).ToUpper)
            If (strPropertyName.Length > 1) Then
                'combine the first character with the rest
                code.Append(Mid(strPropertyName, 2))
            End If
            code.Append("(")
            code.Append(arguments)
            code.Append(")")

            code.Append(vbCrLf)
            code.Append("{")

            'create return variable if they want it
            If Me.GenerateReturnVariable Then
                If Me.GenerateReturnVariable Then
                    If Not containingLine.Type Is Nothing Then
                        Dim arrayDefinition As String = ""
                        If Not containingLine.ArrayDefinition Is Nothing Then
                            arrayDefinition = containingLine.ArrayDefinition.ToTargetLanguage()
                        End If
                        code.Append(vbCrLf + containingLine.Type.ToTargetLanguage() + arrayDefinition + " returnValue;")
                    End If
                End If
            End If
            ' Collapses doubled spaces, such as those left when the modifier text is empty and a
            ' separator space follows it.
            code.Replace("  ", " ")
            Return code.ToString()
        End If

        ' Convertible properties (default, parameterless or interface members, as decided in
        ' PropertyLine) become a plain "get" accessor. That accessor uses the Get line's own
        ' modifiers, not the property's.
        If containingLine.ShouldConvertToTargetLanguage Then
            If Not Me.Modifiers Is Nothing Then
                code.Append(Me.Modifiers.ToTargetLanguage())
                code.Append(" ")
            End If

            code.Append("get")

            code.Append(vbCrLf)
            code.Append("{")
            'create return variable if they want it
            If Me.GenerateReturnVariable Then
                If Me.GenerateReturnVariable Then
                    If Not IsNothing(containingLine.Type) Then
                        Dim arrayDefinition As String = ""
                        If Not containingLine.ArrayDefinition Is Nothing Then
                            arrayDefinition = containingLine.ArrayDefinition.ToTargetLanguage()
                        End If
                        code.Append(vbCrLf + containingLine.Type.ToTargetLanguage() + arrayDefinition + " returnValue;")
                    End If
                End If
            End If

        Else
            ' A non-default, parameterized, non-interface property becomes a standalone method
            ' instead. The method carries the property's own name, arguments and modifiers, and
            ' Shared is forced when the property sits in a module.
            containingLine.ForceSharedIfInModule()
            code.Append(containingLine.Modifiers.ToTargetLanguage())
            code.Append(" ")
            code.Append(containingLine.Type.ToTargetLanguage())
            If Not IsNothing(containingLine.ArrayDefinition) Then
                code.Append(containingLine.ArrayDefinition.ToTargetLanguage())
            End If
            code.Append(" ")
            code.Append(containingLine.Name.ToTargetLanguage())
            code.Append("(")
            code.Append(arguments)
            code.Append(")")
            code.Append(vbCrLf)
            code.Append("{")
            'create return variable if they want it
            If Me.GenerateReturnVariable Then
                If Me.GenerateReturnVariable Then
                    If Not containingLine.Type Is Nothing Then
                        Dim arrayDefinition As String = ""
                        If Not containingLine.ArrayDefinition Is Nothing Then
                            arrayDefinition = containingLine.ArrayDefinition.ToTargetLanguage()
                        End If
                        code.Append(vbCrLf + containingLine.Type.ToTargetLanguage() + arrayDefinition + " returnValue;")
                    End If
                End If
            End If
            code.Replace("  ", " ")
        End If

        Return code.ToString()
    End Function


End Class
