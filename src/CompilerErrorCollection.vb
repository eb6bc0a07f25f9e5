''' <summary>
''' Counts and reorders the wrapped compiler errors held in Contents, reading each one's inner
''' CompilerError. NumberErrors and NumberWarnings each walk the whole list and split it on the
''' IsWarning flag, so the two counts always add up to ContentsCount. SortErrors repeats passes over
''' adjacent pairs, swapping a pair when both sit on the same line and the later one has the lower
''' ErrorNumberAsInteger, until a pass makes no swap. Only neighbours on the same line are compared,
''' so runs of one line become ordered by error number while the order of lines is left as it was.
''' An empty list gives zero counts and no passes.
''' </summary>
Public NotInheritable Class CompilerErrorCollection
Inherits VBConverterObjectCollection
    Public Function NumberErrors() As Integer
        Dim compilerError As CompilerError
        Dim nbrErrors As Integer = 0
        For Each compilerError In Contents
            With compilerError.CompilerError
                If Not .IsWarning Then
                    nbrErrors += 1
                End If
            End With
        Next
        Return nbrErrors
    End Function
    Public Function NumberWarnings() As Integer
        Dim compilerError As CompilerError
        Dim nbrWarnings As Integer = 0
        For Each compilerError In Contents
            With compilerError.CompilerError
                If .IsWarning Then
                    nbrWarnings += 1
                End If
            End With
        Next
        Return nbrWarnings
    End Function
    Public Sub SortErrors()
        Dim i As Integer
        Dim compilerA, compilerB As CompilerError
        Dim changed As Boolean
        Do
            changed = False
            For i = 1 To Me.ContentsCount - 1
                compilerA = CType(Me.Contents(i), CompilerError)
                compilerB = CType(Me.Contents(i - 1), CompilerError)
                If compilerA.CompilerError.Line = compilerB.CompilerError.Line AndAlso compilerA.ErrorNumberAsInteger < compilerB.ErrorNumberAsInteger Then
                    Dim compilerTemp As CompilerError = compilerB
                    Me.Contents(i - 1) = Me.Contents(i)
                    Me.Contents(i) = compilerTemp
                    changed = True
                End If
            Next
        Loop While changed
    End Sub
End Class
