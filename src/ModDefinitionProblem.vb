''' <summary>
''' Reports declarations that lack an explicit type when code is converted to C#. The abstract base
''' holds the offending definition. Whenever Definition is assigned, it copies that definition's
''' line into the inherited LogicalLine, so each problem points at the declaring line. Three sealed
''' subclasses cover constants, variables and arguments. Each one supplies error text and a
''' suggested action for IConversionProblem, short and long descriptions for IPerformanceProblem,
''' and a Medium severity, and reports itself as a performance problem. A subclass built with its
''' parameterless constructor has no definition until Definition is set.
''' </summary>
Public MustInherit Class VBDefinitionProblem
    Inherits VBLineProblem

    Private m_Definition As VariableConstantDefinition
    Public Property Definition() As VariableConstantDefinition
        Get
            Definition = m_Definition
        End Get
        Set(ByVal Value As VariableConstantDefinition)
            m_Definition = Value
            ' The definition's line is copied here so LogicalLine follows each new definition;
            ' Value must not be Nothing because its Line is read at once.
            LogicalLine = m_Definition.Line
        End Set
    End Property

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal definition As VariableConstantDefinition)
        Me.New()
        ' Assigning through the property rather than the field is what sets LogicalLine; Me.New()
        ' runs first so the base is initialised before that assignment.
        Me.Definition = definition
    End Sub

End Class

Public NotInheritable Class VBDefinitionProblemUntypedConstant
    Inherits VBDefinitionProblem
    Implements IConversionProblem, IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Accepts only a ConstantDefinition, so this constructor cannot attach the problem to a
    ''' variable or argument definition.
    ''' </summary>
    Public Sub New(ByVal definition As ConstantDefinition)
        MyBase.New(definition)
    End Sub

    Public Overloads Function ErrorText() As String Implements IConversionProblem.ErrorText
        ErrorText = "Untyped constant.  All constants must have a declared type in C#."
    End Function

    ''' <summary>
    ''' All three untyped cases share Medium severity, so severity alone does not tell constants,
    ''' variables and arguments apart.
    ''' </summary>
    Public Overrides Function Severity() As Severity
        Severity = severity.Medium
    End Function

    Public Overloads Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        SuggestedAction = "Declare the constant type."
    End Function

    ''' <summary>
    ''' Returning True lets the same object serve as a performance report through
    ''' IPerformanceProblem as well as a conversion problem.
    ''' </summary>
    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        IsPerformanceProblem = True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        LongDescription = "Constant is Untyped.  To increase performance, explicitly declare the type of the constant."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        ShortDescription = "Untyped Constant"
    End Function

End Class

Public NotInheritable Class VBDefinitionProblemUntypedVariable
    Inherits VBDefinitionProblem
    Implements IConversionProblem, IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Same pattern as the constant case, narrowed to VariableDefinition.
    ''' </summary>
    Public Sub New(ByVal definition As VariableDefinition)
        MyBase.New(definition)
    End Sub

    Public Overloads Function ErrorText() As String Implements IConversionProblem.ErrorText
        ErrorText = "Untyped variable.  All variables must have declared types in C#."
    End Function

    Public Overrides Function Severity() As Severity
        Severity = severity.Medium
    End Function

    Public Overloads Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        SuggestedAction = "Declare the variable type."
    End Function

    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        IsPerformanceProblem = True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        LongDescription = "Variable is Untyped.  To increase performance, explicitly declare the type of the variable."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        ShortDescription = "Untyped Variable"
    End Function

End Class

Public NotInheritable Class VBDefinitionProblemUntypedArgument
    Inherits VBDefinitionProblem
    Implements IConversionProblem, IPerformanceProblem
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Narrowed to ArgumentDefinition; the text members below return fixed strings.
    ''' </summary>
    Public Sub New(ByVal definition As ArgumentDefinition)
        MyBase.New(definition)
    End Sub

    Public Overloads Function ErrorText() As String Implements IConversionProblem.ErrorText
        ErrorText = "Untyped argument.  All arguments must have a declared type in C#."
    End Function

    Public Overrides Function Severity() As Severity
        Severity = severity.Medium
    End Function

    Public Overloads Function SuggestedAction() As String Implements IConversionProblem.SuggestedAction
        SuggestedAction = "Declare the argument type."
    End Function

    Public Overrides Function IsPerformanceProblem() As Boolean Implements IPerformanceProblem.IsPerformanceProblem
        IsPerformanceProblem = True
    End Function

    Public Function LongDescription() As String Implements IPerformanceProblem.LongDescription
        LongDescription = "Argument is Untyped.  To increase performance, explicitly declare the type of the argument."
    End Function

    Public Function ShortDescription() As String Implements IPerformanceProblem.ShortDescription
        ShortDescription = "Untyped Argument"
    End Function

End Class
