' Holds a project's AssemblyReference objects and answers lookups across them: a name check that
' ignores case and outer spaces, and a default property that asks each reference's assembly in
' turn to resolve a term.
Option Strict On
Option Explicit On 

Imports System.Reflection

Public NotInheritable Class AssemblyReferenceCollection
    Inherits VBConverterObjectCollection
    'udpated for VB2003/JSharp

    Public Function ContainsAssemblyNamed(ByVal name As String) As Boolean
        For Each reference As AssemblyReference In Contents
            ' Both names are upper-cased and trimmed, so Foo and " FOO " count as the same
            ' reference.
            If Trim(reference.Name.ToUpper()) = Trim(name.ToUpper()) Then Return True  ' exact match
        Next
        Return False
    End Function

    Default ReadOnly Property ResolveTerm(ByVal term As Term) As Boolean
        Get
            Try
                Dim reference As AssemblyReference
                For Each reference In Me.Contents
                    ' Reading Assembly loads each reference on first use, so one lookup can load
                    ' every reference until one of them resolves the term.
                    Dim assy As ExternalAssembly = reference.Assembly
                    If Not assy Is Nothing Then 'make sure the information of the assembly is aquired
                        If assy.ResolveTerm(term) Then
                            Return True
                        End If
                    End If
                Next
            Catch e As Exception
                HandleException(e)
            End Try
            Return False
        End Get
    End Property

End Class
