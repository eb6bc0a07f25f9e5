Option Strict Off
Option Explicit On

Imports vbtojs2003.ModMain

''' <summary>
''' Name token of a variable declaration. Its type always comes from its definition.
''' </summary>
Public Class VariableNameToken
    Inherits VariableConstantNameToken


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
        ' A variable named the same as its enclosing type is renamed and reported as a conversion
        ' problem.
        If SameNameAsEnclosingType() Then
            ' only raise the problem and rename if this variable is not defined in a sub
            If IsNothing(LogicalLine.ContainingRoutineLine) Then
                RenameToken()
                LogicalLine.AddConversionProblem(New MemberNamesSameAsEnclosingType(LogicalLine))
            End If
        End If
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

    Public Overrides Function IsVariableNameToken() As Boolean
        IsVariableNameToken = True
    End Function


    ''' <summary>
    ''' Looks for a default property first on the declared type, then on the type that type refers
    ''' to. Returns "" when neither has one, and also when there is no type, because the call then
    ''' throws and is caught.
    ''' </summary>
    Public Overrides Function DefaultPropertyName() As String
        Try
            Dim s As String

            s = Type.DefaultPropertyName()

            If s <> "" Then
                DefaultPropertyName = s
                Exit Function
            End If

            ' If the underlying type is a TypeNameToken with no type argument then attempt to return its default property name 
            ' this happens in VB6 default properties of VB6 default properties
            ' Performance Issue the TypeNameToken property is more efficient that the IIdentifierDefinition
            If Type.IsTypeNameToken Then
                s = Type.Type.DefaultPropertyName()
                If s <> "" Then
                    DefaultPropertyName = s
                    Exit Function
                End If
            End If

            DefaultPropertyName = ""
        Catch ex As System.Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Derived from Definition, and Nothing without one. The setter ignores its value, so assigning
    ''' has no effect.
    ''' </summary>
    Public Overrides Property Type() As IIdentifierDefinition
        Get
            If IsNothing(Definition) Then
                Type = Nothing
            Else
                Type = Definition.Type
            End If
        End Get
        Set(ByVal Value As IIdentifierDefinition)
        End Set
    End Property

End Class
