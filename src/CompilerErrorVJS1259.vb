''' <summary>
''' Repairs "Method must return a value" by inserting a "return &lt;default&gt;;" line just before
''' the end of the enclosing function. The return type is read from the last word before the
''' reported column. For a property getter with no such word, it comes from the property's type
''' converted to the target language. When the end of the function can't be found, nothing is
''' inserted and the line goes to the base class.
''' </summary>
Public Class CompilerErrorVJS1259
    Inherits CompilerError
    ' J# Error Method must return a value. 
    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim returnTargetLine As String
        Dim retTargetLine As TargetLine
        Dim endOfFunctionLine As TargetLine
        Dim ErrorLine As String
        Dim s As String
        ' The last space-separated word before the column is taken as the return type, e.g.
        ' "public int" yields "int".
        Dim lineBeforeColParts() As String = Split(Trim(LineBeforeColumn), " ")
        s = ModMain.StripWhitespace(lineBeforeColParts(UBound(lineBeforeColParts)))


        If s = "" AndAlso Me.TargetLine.LogicalLine.IsPropertyGetLine Then
            s = CType(Me.TargetLine.LogicalLine.ContainingPropertyLine.Type, IVBConverterObject).ToTargetLanguage("")
        End If
        returnTargetLine = "return " & ModMain.DefaultValueForType(s) & ";"
        endOfFunctionLine = Me.TargetLine.FindEndOfFunction

        If IsNothing(endOfFunctionLine) Then
            ErrorLine = MyBase.FixLine()
        Else
            retTargetLine = New TargetLine(returnTargetLine, endOfFunctionLine.LogicalLine)
            ' The new line is spliced between the end line and its predecessor, with both
            ' neighbours relinked, before the list is repacked.
            retTargetLine.NextTargetLine = endOfFunctionLine
            retTargetLine.PreviousTargetLine = endOfFunctionLine.PreviousTargetLine
            endOfFunctionLine.PreviousTargetLine.NextTargetLine = retTargetLine
            endOfFunctionLine.PreviousTargetLine = retTargetLine

            Me.VBFile.TargetLines.PackLines()
            Fixed = True
            ErrorLine = MyBase.FixLine
        End If
        Return ErrorLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "VJS1259"
    End Function

End Class
