' Three types cover Visual Basic functions: a token for the Function keyword, a token for a
' function's name, and a FunctionLine that recognizes a function header and rewrites it into the
' target language. FunctionLine.ToTargetLanguage first forces modifiers, then reads them and
' builds the header in order: static variables, attributes, modifiers, external keyword, return
' type, name, generic arguments and argument list. A header ends in ";" when the function has no
' body. Otherwise the header opens a brace and can declare a local returnValue.
' GenerateReturnVariable must be set before ToTargetLanguage runs for that declaration to appear.
Option Strict On
Public NotInheritable Class FunctionToken
    Inherits KeywordToken

    Public Sub New()
    End Sub
    Public Overrides Function IsFunctionToken() As Boolean
        Return True
    End Function
    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Function"
        End Get
    End Property
End Class
Public NotInheritable Class FunctionNameToken
    Inherits RoutineNameToken

    Public Sub New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub
    Public Overrides Function IsFunctionNameToken() As Boolean
        Return True
    End Function
End Class


Public Class FunctionLine
    Inherits RoutineLineAbstract

    ''' <summary>
    ''' Should we generate a return variable declaration
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GenerateReturnVariable As Boolean
    ''' <summary>
    ''' Read only by ToTargetLanguage, and it takes effect only when a return Type exists and the
    ''' header opens a body rather than ending in ";".
    ''' </summary>
    Public Property GenerateReturnVariable() As Boolean
        Get
            Return m_GenerateReturnVariable
        End Get
        Set(ByVal Value As Boolean)
            m_GenerateReturnVariable = Value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    '*****************************************************
    'PURPOSE: provide the class to be used to identify the routine (Sub, Function, Property, etc. This is overriden in the type specific classes.
    'PARAMETERS: 
    'RETURNS:
    '*****************************************************
    Protected Overloads Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(FunctionToken)
        End Get
    End Property
    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        ' Wraps the parsed name token as a FunctionNameToken, so it answers True to
        ' IsFunctionNameToken.
        Return New FunctionNameToken(t)
    End Function
    ''' <summary>
    ''' Shadows the base Match, so callers get this check when they call it through FunctionLine.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            With u
                If .LogicalTokenCount = 0 Then Return False
                ' Any token on the line may be the Function keyword, not just the first one, so
                ' headers with leading modifiers such as "Public Function" also match.
                If .Tokens.AnyTokenIs(GetType(FunctionToken)) Then
                    Return True
                End If
                Return False
            End With
        End Get
    End Property

    Public Overrides Function IsFunctionLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' These forcing calls must come before Modifiers.ToTargetLanguage further down, because
        ' the mods string is captured only once, after them.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()
        If IsExternalRoutine Then
            Modifiers.ForceShared()
        End If
        Dim arglist As String
        Dim mods As String
        Dim retstring As System.Text.StringBuilder
        retstring = New System.Text.StringBuilder
        retstring.Append(Me.StaticVariablesToTargetLanguage)
        mods = Modifiers.ToTargetLanguage
        arglist = ""
        retstring.Append(Me.TypeAttributesToTargetLanguage)
        If mods.Length > 0 Then retstring.Append(mods & " ")
        ' When something already precedes the external keyword, a space goes before it. On an
        ' otherwise empty buffer the keyword starts the text.
        If retstring.Length > 0 Then
            If Me.IsExternalRoutine Then
                retstring.Append(" " & ModJSharp.TargetExternalKeyword & " ")
            End If
        Else
            If Me.IsExternalRoutine Then
                retstring.Append(ModJSharp.TargetExternalKeyword & " ")
            End If
        End If
        If Not IsNothing(Arguments) Then
            arglist = Arguments.ToTargetLanguage
        End If
        ' The return type is written before the name in the target form. With no declared Type the
        ' function is emitted as returning "object ".
        If Not IsNothing(Me.Type) Then
            retstring.Append(Me.Type.ToTargetLanguage)
            If Not Me.ReturnGenericDefinition Is Nothing Then
                retstring.Append(Me.ReturnGenericDefinition.ToTargetLanguage)
            End If

            If Not Me.ArrayDefinition Is Nothing Then
                retstring.Append(Me.ArrayDefinition.ToTargetLanguage)
            End If
            retstring.Append(" ")
        Else
            retstring.Append("object ")
        End If
        retstring.Append(Me.NameToTargetLanguage)
        If Not Me.GenericArguments Is Nothing Then
            retstring.Append(Me.GenericArguments.ToTargetLanguage)
        End If
        retstring.Append("(")
        retstring.Append(arglist)
        retstring.Append(")")
        ' Must-override members, interface members and external routines get a bare prototype
        ' ending in ";" and no body.
        If Me.Modifiers.IsMustOverride OrElse Me.IsInterfaceMemberLine OrElse Me.IsExternalRoutine Then
            retstring.Append(";")
            Return retstring.ToString
        End If
        retstring.Append(ControlChars.NewLine & "{")
        ' The declaration uses the Type plus any array suffix but not the generic definition. For
        ' example, if Type renders as "int" and the array definition as "[]", the output line is
        ' "int[] returnValue;".
        If Me.GenerateReturnVariable AndAlso Not IsNothing(Me.Type) Then
            Dim tstr As String = ""
            If Not Me.ArrayDefinition Is Nothing Then
                tstr = Me.ArrayDefinition.ToTargetLanguage
            End If
            retstring.Append(ControlChars.NewLine & Me.Type.ToTargetLanguage & tstr & " returnValue;")
        End If
        Return retstring.ToString
    End Function
    ''' <summary>
    ''' Returns False because, when a body follows, the header text from ToTargetLanguage already
    ''' contains the opening brace.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overloads Overrides Function ReturnTypeRequired() As Boolean
        ' Tells the base routine logic that this kind of line needs a return type.
        Return True
    End Function
End Class
