Option Strict On
Option Explicit On

Public NotInheritable Class IfThenElseSplitter
    Inherits LineSplitter
    ' A line in the form:  If <cond> Then <stmt> Else <stmt> [Else <stmt>]...
    ' -->
    ' If <cond> Then
    '   <stmt>
    ' Else
    '   <stmt>
    ' [Else
    '   <stmt> ...
    ' ]

    ' Number of split levels whose End If was already emitted before an enclosing Else.
    Private iEarlyEndIfs As Integer

    Public Sub New(ByVal sourceFile As VBFile)
        MyBase.New(sourceFile)
    End Sub

    ''' <summary>
    ''' This cheap text test runs before the full parse. It is case-insensitive, and the required
    ''' space after If rejects words that merely begin with "If".
    ''' </summary>
    Protected Overrides Function IsSplitLine(ByVal s As String) As Boolean
        Dim sTrimmed As String
        Dim ll As LogicalLine
        Dim pl As PhysicalLine
        sTrimmed = ModMain.StripWhitespace(s)
        If sTrimmed.Length < 3 Then Return False
        If Left(sTrimmed, 3).ToUpper <> "IF " Then Return False
        ' The line is parsed into a separate VBFile, and its first logical line is read back.
        Dim tempFile As New VBFile
        pl = New PhysicalLine(s, 0, tempFile)
        pl.Parse(False)
        ll = DirectCast(tempFile.LogicalLines.Contents(0), LogicalLine)
        If Not ll.IsIfThenLine Then Return False
        ' Only an If line with a statement after Then is split; a line ending in Then is already
        ' in block form.
        If Not ll.LastLogicalToken.IsThenToken Then Return True 'There is an embedded statement; straight If does not need to be split 
        Return False
    End Function
    ''' <summary>
    ''' True when an Else appears after the first token and before any If. An If earlier in the line
    ''' means the Else belongs to a nested conditional, which SplitLine handles.
    ''' </summary>
    Private Function IsEmbeddedElseLine(ByVal s As String) As Boolean
        Dim ll As LogicalLine
        Dim pl As PhysicalLine
        Dim t As Token
        Dim tempFile As New VBFile
        pl = New PhysicalLine(s, 0, tempFile)
        pl.Parse(False)
        ll = DirectCast(tempFile.LogicalLines.Contents(0), LogicalLine)
        For i As Integer = 0 To ll.Tokens.ContentsCount - 1
            t = DirectCast(ll.Tokens(i), Token)
            If t.IsIfToken Then Return False
            If t.IsElseToken AndAlso i <> 0 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the replacement lines. "If a Then b Else c" becomes "If a Then", "b", "Else", "c",
    ''' "End If".
    ''' </summary>
    Protected Overrides Function SplitLine(ByVal s As String) As ArrayList
        Dim sIf, sStmt As String
        Dim ll As LogicalLine
        Dim pl As PhysicalLine
        Dim Then_index As Integer

        Dim col As New ArrayList
        Dim tempFile As New VBFile
        pl = New PhysicalLine(s, 0, tempFile)
        pl.Parse(False)
        ll = DirectCast(tempFile.LogicalLines.Contents(0), LogicalLine)
        If Not ll.IsIfThenLine Then
            'Should never happen
        ElseIf Not DirectCast(ll, IfThenLine).IsSimpleIfThenLine Then
            'Already handled
        Else
            'Construct "If..Then" line
            Then_index = ll.Tokens.IndexOfFirstTokenType(GetType(ThenToken))
            sIf = ""
            ' Tokens are rebuilt from ToVB and joined with single spaces, so the original spacing
            ' is not kept.
            For i As Integer = 0 To Then_index
                sIf = sIf & DirectCast(ll.Tokens.Contents(i), Token).ToVB & " "
            Next
            col.Add(Trim(sIf))

            'Attempt to split the embedded statement and insert the results
            sStmt = ""
            For i As Integer = Then_index + 1 To ll.Tokens.ContentsCount - 1
                sStmt = sStmt & DirectCast(ll.Tokens.Contents(i), Token).ToVB & " "
            Next
            sStmt = Trim(sStmt)
            ' A nested one-line If is expanded recursively, and it adds its own End If.
            If Me.IsSplitLine(sStmt) Then
                col.AddRange(SplitLine(sStmt))
            ElseIf Me.IsEmbeddedElseLine(sStmt) Then
                col.AddRange(SplitElseLine(sStmt))
            Else
                col.Add(sStmt)
            End If
            ' One End If is added per split level, unless a later Else already closed this level.
            If iEarlyEndIfs > 0 Then
                iEarlyEndIfs -= 1
            Else
                col.Add("End If") 'Add the trailing "End If" line
            End If
            Return col
        End If
        'Default -- no splitting needed
        col.Add(s)
        Return col
    End Function
    Private Function SplitElseLine(ByVal s As String) As ArrayList
        ' The input s contains Else <stmt> [Else <stmt>]...
        ' Expand each into:
        '   Else
        '     <stmt>
        Dim sElse, sStmt As String
        Dim ll As LogicalLine
        Dim pl As PhysicalLine
        Dim Else_index As Integer, If_index As Integer

        Dim col As New ArrayList
        Dim tempFile As New VBFile
        pl = New PhysicalLine(s, 0, tempFile)
        pl.Parse(False)
        ll = DirectCast(tempFile.LogicalLines.Contents(0), LogicalLine)
        Else_index = ll.Tokens.IndexOfFirstTokenType(GetType(ElseToken))
        If_index = ll.Tokens.IndexOfFirstTokenType(GetType(IfToken))
        ' The input is returned unchanged when it has no Else, or when an If comes before the
        ' first Else.
        If Else_index = -1 OrElse (If_index <> -1 AndAlso If_index < Else_index) Then
            'Should never happen.
            col.Add(s)
            Return col
        End If
        sElse = ""
        For i As Integer = 0 To Else_index - 1
            sElse = sElse & DirectCast(ll.Tokens.Contents(i), Token).ToVB & " "
        Next
        ' The text before the first Else stays as the body of the preceding branch.
        col.Add(Trim(sElse))
        col.Add("Else")

        sStmt = ""
        For i As Integer = Else_index + 1 To ll.Tokens.ContentsCount - 1
            sStmt = sStmt & DirectCast(ll.Tokens.Contents(i), Token).ToVB & " "
        Next
        sStmt = Trim(sStmt)
        ' Only the text after the first Else is checked for a nested one-line If.
        If Me.IsSplitLine(sStmt) Then
            col.AddRange(SplitLine(sStmt))
        ElseIf Me.IsEmbeddedElseLine(sStmt) Then
            ' A further Else belongs to the enclosing If, so this level is closed before it.
            iEarlyEndIfs += 1
            Dim n As Integer = col.Count
            col.AddRange(SplitElseLine(sStmt))
            col.Insert(n + 1, "End If")
        Else
            col.Add(sStmt)
        End If
        Return col

    End Function
End Class
