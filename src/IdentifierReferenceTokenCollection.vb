Public Class IdentifierReferenceTokenCollection
    Inherits VBConverterIndexedObjectCollection

    '******************************************************
    '   reference list functions
    '******************************************************
    'adds references to a list of ID tokens
    Sub Add( _
                        ByVal t As Token _
                        )

        ' The token itself is the key, so each token is recorded once. Adding the same token again
        ' leaves the count unchanged.
        If Contents.ContainsKey(t) Then
            Contents.Item(t) = t
            Return
        Else
            Contents.Add(t, t)
        End If
    End Sub
    'adds references to a list of ID tokens
    Sub Add( _
                    ByVal c As IdentifierReferenceTokenCollection _
                    )

        Dim t As Token
        ' Merging goes through the single-token Add, so tokens already present are not duplicated.
        For Each t In c.Contents.Values
            Add( t )
        Next
    End Sub
End Class
