Option Strict On
''' <summary>
''' List of base interface references for an Interface statement, rendered as a comma-separated
''' list.
''' </summary>
Public NotInheritable Class InterfaceNameTokenCollection
    Inherits TokenCollection

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

    ' fill using a subset of tokens
    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)

        ' Walks from startIndex to endIndex inclusive. For the tokens "Inherits IA , IB" it keeps
        ' two InterfaceReferenceToken entries, one for IA and one for IB.
        Me.New()

        Dim i As Integer
        Dim t As Token

        For i = startIndex To endIndex
            t = CType(tokenCollection.Contents(i), Token)
            'commas and inherits are not contained
            If Not t.IsInheritsToken AndAlso Not t.IsCommaToken Then
                Add(New InterfaceReferenceToken(t))
            End If
        Next

    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim j As Integer
        Dim result As String = ""
        Dim t As Token

        ' Joins the rendered names with ", ". An empty collection yields "".
        For j = 0 To ContentsCount - 1

            t = CType(Contents(j), Token)
            If j = 0 Then
                result = t.ToTargetLanguage()
            Else
                result = result & ", " & t.ToTargetLanguage()
            End If

        Next

        Return result

    End Function

#End Region

End Class
