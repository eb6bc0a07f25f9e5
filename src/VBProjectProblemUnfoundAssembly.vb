''' <summary>
''' Critical conversion problem for an assembly reference that could not be found. The constructor
''' that takes a reference stores it privately so the error text can name the assembly. The
''' parameterless constructor leaves it empty, and ErrorText then falls back to generic wording.
''' </summary>
Public NotInheritable Class VBProjectProblemUnfoundAssembly
    Inherits VBProjectProblem
    Implements IConversionProblem

    Private m_AssemblyReference As AssemblyReference
    Private Property AssemblyReference() As AssemblyReference
        Get
            Return m_AssemblyReference
        End Get
        Set(ByVal Value As AssemblyReference)
            m_AssemblyReference = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ar As AssemblyReference)
        Me.New()
        AssemblyReference = ar
    End Sub

    Public Function ErrorText() As String Implements IConversionProblem.ErrorText
        ' If no reference was stored, reading AssemblyName throws, and the catch returns text
        ' without a name.
        Try
            Return "Assembly " & Me.AssemblyReference.AssemblyName & " not found"
        Catch ex As Exception
            Return "Assembly not found"
        End Try

    End Function

    Public Overrides Function Severity() As ModMain.Severity Implements IConversionProblem.Severity
        ' Critical is the highest severity used by the shown problems, which matches the advice
        ' not to convert at all.
        Return ModMain.Severity.Critical
    End Function

    Public Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        Return "Add a reference to the missing assembly.  Do not attempt a conversion with a missing assembly."
    End Function
End Class
