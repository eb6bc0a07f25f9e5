' Holds a logical line that has not been classified yet. The three-argument constructor links it
' after the previous line in both directions and picks its parent block. ClassifyLine hands it to
' LineClassifier to get a specific line type, and ToTargetLanguage emits its tokens joined and
' ended with a semicolon.
Option Explicit On 

Public NotInheritable Class UndefinedLine : Inherits LogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal vbFile As VBFile, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
    End Sub

    Public Sub New(ByVal vbFile As VBFile, ByVal previousLine As LogicalLine, ByVal physicalLine As PhysicalLine)
        MyBase.New(vbFile, physicalLine)
        Me.PreviousLogicalLine = previousLine

        If Not (Me.PreviousLogicalLine Is Nothing) Then
            Me.PreviousLogicalLine.NextLogicalLine = Me
        End If

        ' Parent rule: after an aggregate line the new line nests inside it. The exception is a
        ' MustOverride named aggregate, which has no body, so the new line becomes its sibling.
        ' After any other line, it shares that line's parent.
        If IsNothing(previousLine) Then
            Me.Parent = Nothing
        ElseIf previousLine.IsAggregateLogicalLine Then
            If previousLine.IsNamedAggregateLogicalLine Then
                If CType(previousLine, NamedAggregrateLogicalLine).Modifiers.IsMustOverride Then
                    Me.Parent = previousLine.Parent
                Else
                    Me.Parent = CType(previousLine, AggregateLogicalLine)
                End If
            Else
                Me.Parent = CType(previousLine, AggregateLogicalLine)
            End If
        Else
            Me.Parent = previousLine.Parent
        End If
    End Sub

    Public ReadOnly Property ClassifyLine(Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Get
            Return LineClassifier.Classify(Me, raiseErrorEvents)
        End Get
    End Property


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String
        Dim t As Token
        Dim ss As String

        s = ""
        For Each t In Me.Tokens.Contents
            s = s & t.ToTargetLanguage()
        Next

        s = s & ";"
        ss = s
        Return ss

    End Function

End Class
