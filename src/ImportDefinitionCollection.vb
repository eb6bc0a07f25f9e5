' Holds the ImportDefinition objects of one Imports statement and can rewrite an alias at the
' start of an expression into its full type name. The constructor splits the token range on commas
' and creates one definition per clause.
Option Strict On
Option Explicit On

Public NotInheritable Class ImportDefinitionCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal line As ImportsLine, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New()
        Dim startPos, nextStartPos As Integer, t As Token
        For startPos = startIndex To endIndex
            t = DirectCast(line.Tokens.Contents(startPos), Token)
            nextStartPos = line.Tokens.IndexOfFirstTokenType(GetType(CommaToken), startPos)
            ' Without a further comma, the clause runs to endIndex.
            If nextStartPos = -1 Then nextStartPos = endIndex + 1
            Me.Add(New ImportDefinition(line, startPos, nextStartPos - 1))
            ' Setting the loop variable to the comma's index lets Next step past the comma; for
            ' example, tokens A , B , C at 1..5 give the ranges 1..1, 3..3 and 5..5.
            startPos = nextStartPos
        Next
    End Sub

    Public Function ResolveAlias(ByVal firstTerm As Term) As Boolean
        Try
            'Only if firstTerm is a TypeNameToken can it be an alias
            If Not firstTerm.Token.IsTypeNameToken Then Return False
            For Each obj As ImportDefinition In Me.Contents
                Dim aliasName As ImportAliasNameToken = obj.AliasName
                If aliasName IsNot Nothing Then
                    ' Aliases are matched without regard to case.
                    If aliasName.Value.ToUpper = firstTerm.Term.ToUpper Then
                        Dim newTypeName As String
                        ' The alias prefix is replaced by the imported type name and the rest of
                        ' the token is kept; for example, with IO aliasing System.IO,
                        ' Mid("IO.File", 3) keeps ".File" and the result is System.IO.File.
                        newTypeName = DirectCast(obj.TypeName, IdentifierToken).Value & Mid(firstTerm.Token.Value, (DirectCast(aliasName, IdentifierToken).Value.Length + 1))
                        firstTerm.Token.Value = newTypeName
                        DirectCast(firstTerm.Token, IdentifierReferenceToken).ResolveIdentifier()
                        ' Only a resolved definition ends the search; otherwise the later alias
                        ' clauses are still tried.
                        If DirectCast(firstTerm.Token, IdentifierReferenceToken).Definition IsNot Nothing Then Return True
                    End If
                End If
            Next
            Return False
        Catch ex As System.Exception
            ' Exceptions are reported and treated as no alias found.
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function
End Class
