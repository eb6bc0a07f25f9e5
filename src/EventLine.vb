' Parses an Event declaration without Custom into modifiers, name, optional arguments, an optional
' As delegate type and an optional Implements list, then expands it into a backing delegate field
' with add and remove accessors. C# output wraps the accessors in an event block; J# output writes
' add_ and remove_ methods tagged @event. Without an As type, a NameEventHandler delegate is
' declared unless there is an Implements list.
Imports System.text

Public NotInheritable Class EventLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEventLine() As Boolean
        Return True
    End Function
    Private _implements As ImplementsTokenCollection
    Public Property [Implements]() As ImplementsTokenCollection
        Get
            Return _implements
        End Get
        Set(ByVal Value As ImplementsTokenCollection)
            _implements = Value
        End Set
    End Property
    Private m_MakeStatic As Boolean
    Public Property MakeStatic() As Boolean
        Get
            Return m_MakeStatic
        End Get
        Set(ByVal Value As Boolean)
            m_MakeStatic = Value
        End Set
    End Property
    Private m_Delegate As IdentifierReferenceToken
    Public Property [Delegate]() As IdentifierReferenceToken
        Get
            Return m_Delegate
        End Get
        Set(ByVal Value As IdentifierReferenceToken)
            m_Delegate = Value
        End Set
    End Property
    Private m_Name As EventNameToken
    Public Property Name() As EventNameToken
        Get
            Return m_Name
        End Get
        Set(ByVal Value As EventNameToken)
            m_Name = Value
        End Set
    End Property
    Private m_Modifiers As ModifierTokenCollection
    Public Overrides Property Modifiers() As ModifierTokenCollection
        Get
            Return m_Modifiers
        End Get
        Set(ByVal Value As ModifierTokenCollection)
            m_Modifiers = Value
        End Set
    End Property
    Private m_Arguments As ArgumentDefinitionCollection
    Public Property Arguments() As ArgumentDefinitionCollection
        Get
            Return m_Arguments
        End Get
        Set(ByVal Value As ArgumentDefinitionCollection)
            m_Arguments = Value
        End Set
    End Property
    ''' <summary>
    ''' A line qualifies when any token is Event and none is Custom, so modifiers may come before
    ''' the keyword.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.Tokens.AnyTokenIs(GetType(EventToken)) AndAlso _
               Not u.Tokens.AnyTokenIs(GetType(CustomToken)) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Protected Overrides Function Parse() As Boolean
        If LogicalTokenCount < 2 Then Return False
        Dim aIndex, lParenIndex, rParenIndex, ImplementsIndex As Integer
        Dim checkAs As Boolean = True

        ' The default indexer gives the position of the first EventToken from 0. Modifiers are all
        ' tokens before it, and the name is the token right after it.
        Dim evToken As Integer = Me(GetType(EventToken), 0)

        Me.Modifiers = New ModifierTokenCollection(Me.Tokens, Me.FirstLogicalToken.LogicalLineIndex, evToken - 1)
        Me.Name = New EventNameToken(CType(Me.Tokens.Contents(evToken + 1), Token))
        Me.Arguments = Nothing

        ' Arguments lie between the first "(" and the last ")". A "(" without any ")" fails, and
        ' "()" gives no arguments and also skips the As search; with no "(", rParenIndex stays 0.
        lParenIndex = Me(GetType(LeftParenToken), 0)
        rParenIndex = 0
        If lParenIndex = -1 Then
        Else
            rParenIndex = Me.IndexOfLastTokenType(GetType(RightParenToken))
            If rParenIndex = -1 Then
                Return False
            ElseIf lParenIndex = rParenIndex - 1 Then
                checkAs = False
            Else
                Me.Arguments = New ArgumentDefinitionCollection(Me, lParenIndex + 1, rParenIndex - 1)
            End If
        End If
        ' Only an As after the closing parenthesis names the delegate type, so an As inside the
        ' argument list is ignored, and an As as the last logical token fails; "Event E As H" sets
        ' Delegate to H.
        If checkAs Then
            aIndex = Me.IndexOfLastTokenType(GetType(AsToken))
            If aIndex = -1 Then
            ElseIf aIndex < rParenIndex Then
            ElseIf aIndex = LastLogicalTokenIndex Then
                Return False
            Else
                Me.Delegate = CType(Me.Tokens.Token(aIndex + 1), IdentifierReferenceToken)
            End If
        End If

        ' An Implements keyword as the final token fails. Otherwise each identifier reference
        ' after it, found by walking NextLogicalToken until Nothing, joins the Implements
        ' collection and is removed from the identifier reference tokens.
        ImplementsIndex = Me.IndexOfLastTokenType(GetType(ImplementsToken))
        If ImplementsIndex = -1 Then
            Return True
        ElseIf ImplementsIndex = Me.Tokens.ContentsCount - 1 Then
            Return False
        Else
            _implements = New ImplementsTokenCollection()
            Dim t As Token = Me.Tokens.Token(ImplementsIndex + 1)
            Do Until t Is Nothing
                If t.IsIdentifierReferenceToken Then
                    Dim irt As IdentifierReferenceToken = CType(t, IdentifierReferenceToken)
                    [Implements].Add(irt)
                    irt.RemoveFromIdentifierReferenceTokens()
                End If
                t = t.NextLogicalToken
            Loop
            Return True
        End If

    End Function
    ''' <summary>
    ''' In C#, for "Public Event Changed(x)" with modifier text M and argument text A: "M delegate
    ''' void ChangedEventHandler(A);", then "private ChangedEventHandler ChangedEvent;", then "M
    ''' event ChangedEventHandler Changed" with add and remove blocks.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim args As String
        args = ""

        If (Not IsNothing(Me.Arguments)) Then
            args = Me.Arguments.ToTargetLanguage("")
        End If
        Dim Modifiers As String
        Modifiers = ""


        ' With an Implements list, the modifiers are forced to public before their text is read.
        If [Implements] IsNot Nothing Then
            Me.Modifiers.ForcePublic()
        End If
        If Not IsNothing(Me.Modifiers) Then
            Modifiers = Me.Modifiers.ToTargetLanguage("")
        End If

        Dim eventName As String = Name.ToTargetLanguage("")

        Dim decl As String = ""

        ' Without an As type, the handler type is the generated NameEventHandler. With an
        ' Implements list no delegate is declared here, but the field and accessors still use that
        ' type name.
        If [Delegate] Is Nothing Then
            If [Implements] Is Nothing Then
                If TargetLanguage = TargetLanguageType.JSharp Then
                    decl = "/** @delegate */" + vbCrLf
                End If
                decl += Modifiers & " delegate void " & eventName & "EventHandler(" & args & ");" & vbCrLf
            End If

            ' MakeStatic affects only the backing field; the event and the accessors keep the
            ' plain modifier text.
            If MakeStatic Then
                decl += "private static "
            Else
                decl += "private "
            End If

            ' The backing field is always named NameEvent and is followed by an empty line.
            decl += eventName & "EventHandler " & eventName & "Event" & ";" & vbCrLf & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += Modifiers & " event " & eventName & "EventHandler " & eventName & vbCrLf
                decl += "{" & vbCrLf
            End If

            ' C# writes bare add and remove accessors inside the event block; J# writes add_Name
            ' and remove_Name methods that take the handler as value, each tagged @event.
            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += "add" & vbCrLf
            Else
                decl += "/** @event */" & vbCrLf
                decl += Modifiers & " void add_" & eventName & "(" & eventName & "EventHandler value)"
            End If

            decl += "{" + vbCrLf

            ' Delegate.Combine returns a new delegate, so the result is cast back to the handler
            ' type and stored in the field; the Remove block below does the same for
            ' unsubscribing.
            decl += eventName & "Event" & " = (" & eventName & "EventHandler) System.Delegate.Combine(" & eventName & "Event, value);" & vbCrLf

            decl += "}" + vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += "remove" & vbCrLf
            Else
                decl += "/** @event */" & vbCrLf
                decl += Modifiers & " void remove_" & eventName & "(" & eventName & "EventHandler value)"
            End If

            decl += "{" + vbCrLf

            decl += eventName & "Event" & " = (" & eventName & "EventHandler) System.Delegate.Remove(" & eventName & "Event, value);" & vbCrLf

            decl += "}" & vbCrLf


            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += "}" & vbCrLf
            End If
        Else
            ' With an As type, the same layout is written using the delegate's converted text as
            ' the field, event and parameter type, and no delegate is declared.
            If MakeStatic Then
                decl += "private static "
            Else
                decl += "private "
            End If

            decl += [Delegate].ToTargetLanguage("") & " " & eventName & "Event" & ";" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += Modifiers & " event " & [Delegate].ToTargetLanguage("") & " " & eventName & vbCrLf
                decl += "{" & vbCrLf
            End If

            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += "add" & vbCrLf
            Else
                decl += "/** @event */" & vbCrLf
                decl += Modifiers & " void add_" & eventName & "(" & [Delegate].ToTargetLanguage("") & " value)"
            End If

            decl += "{" + vbCrLf

            decl += eventName & "Event" & " = (" & [Delegate].ToTargetLanguage("") & ") System.Delegate.Combine(" & eventName & "Event, value);" & vbCrLf

            decl += "}" + vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += "remove" & vbCrLf
            Else
                decl += "/** @event */" & vbCrLf
                decl += Modifiers & " void remove_" & eventName & "(" & [Delegate].ToTargetLanguage("") & " value)"
            End If

            decl += "{" + vbCrLf

            decl += eventName & "Event" & " = (" & [Delegate].ToTargetLanguage("") & ") System.Delegate.Remove(" & eventName & "Event, value);" & vbCrLf

            decl += "}" & vbCrLf

            If TargetLanguage = TargetLanguageType.CSharp Then
                decl += "}" & vbCrLf
            End If


        End If

        Return decl
    End Function
    ''' <summary>
    ''' Every event line gets an Event_Declaration problem, and each untyped argument adds an
    ''' Untyped_Argument problem whose description is filled in with the argument name.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        Call InsertLineProblem(Me, ProblemTypes.Event_Declaration, "")
        If Me.Arguments Is Nothing Then Return
        Dim arg As ArgumentDefinition
        For Each arg In Me.Arguments.Contents
            If arg.IsUntyped Then
                Call InsertLineProblem(Me, ProblemTypes.Untyped_Argument, SubstituteLongDescription(ProblemTypes.Untyped_Argument, arg.Name.Value))
            End If
        Next


    End Sub


End Class
