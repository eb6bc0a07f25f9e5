Imports System.Reflection
Public NotInheritable Class ArgumentDefinitionCollection
    Inherits VariableConstantDefinitionCollection

    Public Sub New()

    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Int32, ByVal endIndex As Int32)
        MyBase.New(line, startIndex, endIndex)
    End Sub


    ''' <summary>
    ''' Builds one definition per reflected parameter, in declaration order.
    ''' </summary>
    Public Sub New(ByVal parameters() As ParameterInfo)
        Me.New()
        For Each info As ParameterInfo In parameters
            Me.Add(New ArgumentDefinition(info))

        Next
    End Sub

    Protected Overrides Function CreateDefinition(ByVal line As LogicalLine, ByVal startIndex As Int32, ByVal endIndex As Int32) As VariableConstantDefinition
        Return New ArgumentDefinition(line, startIndex, endIndex)
    End Function

    ' Add definition is called in creating the initial
    ' Set of argument definitions
    Protected Overrides Sub AddDefinition(ByVal line As LogicalLine, ByVal startIndex As Int32, ByVal endIndex As Int32)
        Me.Add(New ArgumentDefinition(line, startIndex, endIndex))
    End Sub

    Public Function DefaultValueForArgumentNbr(ByVal nbr As Int32) As String
        ' nbr is zero-based. An index out of range throws.
        Return CType(Me.Contents(nbr), ArgumentDefinition).DefaultValue
    End Function
    ''' <summary>
    ''' A call with argCount arguments fits when there are at least that many parameters and every
    ''' one after them is Optional. For (a, Optional b, Optional c), counts 1 to 3 fit, while 0 and
    ''' 4 do not.
    ''' </summary>
    Public Function CompatibleWithCount(ByVal argCount As Int32) As Boolean
        If Me.ContentsCount < argCount Then Return False
        Dim i As Int32
        ' check these to the end
        For i = argCount To Me.ContentsCount - 1
            If Not (CType(Me.Contents(i), ArgumentDefinition)).IsOptional Then
                Return False
            End If
        Next
        Return True
    End Function



    ''' <summary>
    ''' Stops at the first non-optional parameter. A parameter with no default value gives "null".
    ''' For (a, Optional b = 5, Optional c), argument number 1 gives "5, null".
    ''' </summary>
    Public Function DefaultValuesFromArgumentNumber(ByVal argumentNumber As Int32) As String
        ' This function returns a string that is the default value
        ' for all arguments from argument number to the end in the
        ' calling argument collection

        Dim ard As ArgumentDefinition

        Dim Result As String = ""
        Dim n As Int32
        'assume this can be done
        'not done by C# C++ standard
        For n = argumentNumber To Me.ContentsCount - 1
            ard = CType(Me.Contents(n), ArgumentDefinition)

            If Not ard.IsOptional Then
                Return Result
            End If
            If ard.Value Is Nothing Then
                Result += ", null"
            Else
                Result += ", " + ard.Value.ToTargetLanguage()
            End If

        Next n
        If Result = "" Then
            Return Result
        Else
            ' argument removed from front of string
            If Result.Length > 2 Then
                Result = Right(Result, Result.Length - 2)
            End If
            Return Result
        End If
    End Function

    Public Function IsClsCompliant() As Boolean
        Dim ad As ArgumentDefinition
        For Each ad In Me.Contents
            If Not ad.Type Is Nothing Then
                ' Any parameter whose target type is an unsigned integer type, in either case,
                ' makes the list count as not CLS compliant.
                Dim typeName As String = CType(ad.Type, IVBConverterObject).ToTargetLanguage().ToUpper.Trim()
                typeName = typeName.TrimEnd("["c, "]"c, "("c, ")"c, ","c, " "c, "?"c)
                If typeName.StartsWith("SYSTEM.") Then typeName = typeName.Substring(7)
                Select Case typeName
                    Case "UINT", "USHORT", "ULONG", "UINTEGER", "UINT16", "UINT32", "UINT64"
                        Return False
                End Select
            End If
        Next
        Return True
    End Function
    Public Function HasParamArrayArgument() As Boolean
        Dim ad As ArgumentDefinition
        If Me.ContentsCount = 0 Then Return False

        ' Only the last parameter is checked, since a ParamArray can only be last.
        ad = CType(Me.Last, ArgumentDefinition)
        If ad.IsParamArray Then Return True

        Return False
    End Function

End Class
