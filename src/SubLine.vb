' Models a Sub declaration line and renders it as a target-language void method header. Match
' decides from an undefined line's tokens whether it is a Sub declaration, and the
' IdentifyingTokenType and CreateNameToken overrides supply SubToken and SubNameToken for it.
' ToTargetLanguage forces modifiers before reading them, then builds the header from static
' variables, modifiers, name, generic arguments and arguments. ParseHandles fills the lazily
' created HandlesClauses collection from a given token index through the last logical token.
Imports System
Imports System.Text

'''<summary>
'''Represents a Visual Basic Sub Line.
'''</summary>
Public Class SubLine 
    Inherits RoutineLineAbstract 


    Sub New()
        MyBase.New()
    End Sub 'New

    Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub 'New


    ''' <summary>
    ''' The getter never returns Nothing: an unset or Nothing value is replaced by a new empty
    ''' collection on read, so setting Nothing amounts to clearing the clauses.
    ''' </summary>
    Property HandlesClauses As HandlesClauseTokenCollection
        Get
            If IsNothing(m_HandlesClauses) Then
                m_HandlesClauses = New HandlesClauseTokenCollection
            End If
            Return m_HandlesClauses
        End Get
        Set(ByVal Value As HandlesClauseTokenCollection)
            m_HandlesClauses = Value
        End Set
    End Property
    Private m_HandlesClauses As HandlesClauseTokenCollection

    Protected Overrides ReadOnly Property IdentifyingTokenType() As Type
        Get
            Return GetType(SubToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New SubNameToken(t)
    End Function

    Shared Overloads ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            ' A line with no logical tokens cannot be a Sub line.
            If u.LogicalTokenCount = 0 Then
                Return False
            ElseIf u.Tokens.AnyTokenIs(GetType(SubToken)) Then
                ' End or Exit anywhere alongside Sub marks an End Sub or Exit Sub line rather than
                ' a declaration; for example "End Sub" holds both SubToken and EndToken and gives
                ' False.
                If u.Tokens.AnyTokenIs(GetType(EndToken)) OrElse u.Tokens.AnyTokenIs(GetType(ExitToken)) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Get
    End Property 'Match

    Public Overrides Function IsSubLine() As Boolean
        Return True
    End Function 'IsSubLine

    ''' <summary>
    ''' The name test ignores case. A Main whose containing class has
    ''' System.ServiceProcess.ServiceBase as its superclass qualifies; failing that, Main qualifies
    ''' only inside a module and when not Private.
    ''' </summary>
    Private Function IsMainMethod() As Boolean
        If Name.Value.ToUpper() = "MAIN" Then
            ' Any exception while reading the containing class or its superclass is swallowed, and
            ' the module and visibility checks decide instead.
            Try
                If ContainingClassLine.Superclass.FullName() = "System.ServiceProcess.ServiceBase" Then
                    Return True
                End If
            Catch
            End Try
            If IsNothing(ContainingModuleLine) Then Return False
            If Modifiers.IsPrivate Then Return False
            Return True
        End If
        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' These forcing calls must come before Modifiers.ToTargetLanguage is read, or the emitted
        ' modifiers would miss them.
        ForceSharedIfInModule()
        ForceShadowsIfImplementingMethodRenamed()
        Modifiers.ForcePublicIfNoVisibilitySpecified()

        If IsExternalRoutine Then
            Modifiers.ForceShared()
        End If

        Dim sb As New StringBuilder

        Dim name As String = NameToTargetLanguage()
        ' For the J# target a qualifying Main gets an STAThread attribute comment on its own line
        ' and is emitted as "main".
        If TargetLanguage = TargetLanguageType.JSharp AndAlso IsMainMethod() Then
            sb.Append("/** @attribute System.STAThread() */")
            sb.Append(vbCrLf)
            name = "main"
        End If

        sb.Append(StaticVariablesToTargetLanguage())

        Dim ModifiersText As String = Modifiers.ToTargetLanguage()
        Dim args As String = ""
        If ModifiersText.Length > 0 Then
            sb.Append(ModifiersText + " ")
        End If
        ' When static variables or modifiers were already appended, the external keyword is padded
        ' on both sides; otherwise it starts the header with a single trailing space.
        If sb.Length > 0 Then
            If IsExternalRoutine Then
                sb.Append(" " + TargetExternalKeyword + " ")
            End If
        Else
            If IsExternalRoutine Then sb.Append(TargetExternalKeyword + " ")
        End If
        ' Without Arguments the parentheses stay empty.
        If Not IsNothing(Arguments) Then args = Arguments.ToTargetLanguage()
        sb.Append("void ")
        sb.Append(name)
        If Not IsNothing(GenericArguments) Then
            sb.Append(GenericArguments.ToTargetLanguage)
        End If
        sb.Append("(")
        sb.Append(args)
        sb.Append(")")
        ' MustOverride routines, interface members and external routines end with a semicolon; any
        ' other Sub gets an opening brace on the next line.
        If Modifiers.IsMustOverride OrElse IsInterfaceMemberLine Then
            'nop
        ElseIf IsExternalRoutine Then
            'nop
        Else
            sb.Append(vbCrLf & "{")
            Return sb.ToString()
        End If
        sb.Append(";")
        Return sb.ToString()
    End Function 'ToTargetLanguage

    ''' <summary>
    ''' ToTargetLanguage already appends the opening brace where one is needed.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property 'ShouldHaveBraceAfterLine

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function 'IsExitableLine

    ''' <summary>
    ''' Returns False and leaves HandlesClauses untouched when there is no last logical token or
    ''' startIndex lies past it. Otherwise it replaces the clauses with one HandlesClauseToken per
    ''' non-comma token, inclusive at both ends; for example, tokens X, comma, Y from startIndex to
    ''' the end give two clauses.
    ''' </summary>
    Public Function ParseHandles(ByVal startIndex As Integer) As Boolean
        Dim endLine As Token = LastLogicalToken()
        If IsNothing(endLine) Then Return False
        If startIndex > endLine.LogicalLineIndex Then Return False
        HandlesClauses = New HandlesClauseTokenCollection
        Dim i As Integer
        For i = startIndex To endLine.LogicalLineIndex
            Dim t As Token = Tokens(i)
            If Not t.IsCommaToken Then
                HandlesClauses.Add(New HandlesClauseToken(t))
            End If
        Next i
        Return True
    End Function

End Class 'SubLine
