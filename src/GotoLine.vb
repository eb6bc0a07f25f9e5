' Handles a GoTo statement line. Match accepts lines whose first token is GoTo, and Parse wraps
' the second token as the label. The Label setter then records the label name in every enclosing
' named aggregate line. Output is a goto statement, or for J# the original text behind "//" with a
' warning event raised.
Option Strict On
Public NotInheritable Class GotoLine
    Inherits NonAggregateLogicalLine

    Private m_Label As LabelIdentifierToken

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A GoTo counts as a valid way to end a Case block.
    ''' </summary>
    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Public Property Label() As LabelIdentifierToken
        Get
            Return m_Label
        End Get
        Set(ByVal Value As LabelIdentifierToken)
            m_Label = Value
            Dim line As LogicalLine

            For Each line In Me.ContainingLines
                If line.IsNamedAggregateLogicalLine Then
                    With DirectCast(line, NamedAggregrateLogicalLine)
                        ' Labels is keyed by name, so this check keeps a label that several GoTos
                        ' use from being added twice.
                        If Not (.Labels.ContainsKey(CType(Value, IdentifierToken).Value)) Then
                            .Labels.Add(CType(Value, IdentifierToken).Value, CType(Value, IdentifierToken).Value)
                        End If
                    End With
                End If
            Next line
        End Set
    End Property


    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then Return False
            If u.FirstLogicalToken.IsGotoToken Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    Protected Overloads Overrides Function Parse() As Boolean
        ' A bare GoTo with no label fails parsing and sets no Label.
        If LogicalTokenCount() < 2 Then
            Return False
        End If
        Label = New LabelIdentifierToken(SecondLogicalToken)
        Return True
    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The warning event is raised every time J# output is produced for this line.
        If TargetLanguage = TargetLanguageType.JSharp Then
            Project.RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.WarningGoto, Nothing, Nothing, "")

            Return "// " & Text & " LorneRex Warning: Goto Not Supported in " & ModJSharp.TargetLanguageName
        Else
            Return "goto " & Label.ToTargetLanguage("") & ";"
        End If
    End Function
End Class
