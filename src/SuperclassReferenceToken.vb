' A type-name token for a superclass reference whose target text is the base rendering, followed
' by the generic definition's rendering when the line's parent is a class line that has one.
Imports System

'''<summary>
'''Represents a reference to a superclass in a Visual Basic program.
'''</summary>
Public NotInheritable Class SuperclassReferenceToken
    Inherits TypeNameToken


    Sub New()
        MyBase.New()
    End Sub 'New

    Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub 'New


    Public Overrides Function IsSuperclassReferenceToken() As Boolean
        Return True
    End Function 'IsSuperclassReferenceToken  


    Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute)
    End Sub 'New


    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim r As String = MyBase.ToTargetLanguage()
        ' Only a class-line parent is cast; for any other parent, or a class without a generic
        ' definition, the base text is returned unchanged. If the base renders as X and the
        ' definition as Y, the result is XY.
        If Me.LogicalLine().Parent.IsClassLine Then
            Dim cl As ClassLine = CType(Me.LogicalLine().Parent, ClassLine)
            If Not cl.GenericDefinition Is Nothing Then
                r += cl.GenericDefinition.ToTargetLanguage()
            End If
        End If
        Return r
    End Function

    Public Overrides Function IsTypeReference() As Boolean
        Return True
    End Function

End Class 'SuperclassReferenceToken
