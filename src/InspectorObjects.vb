' Collection of InspectorObject pairs; this Add overload wraps a name and a value in a new
' InspectorObject before storing it in the base collection.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.CodeDom.Compiler

Public NotInheritable Class InspectorObjects
    Inherits vbConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overloads Sub Add(ByVal name As String, ByVal value As Object)
        MyBase.Add(New InspectorObject(name, value))
    End Sub

End Class
