' Represents an external type that is a VB standard module, wrapping a System.Type through
' ExternalType. IsModule decides from reflection metadata whether a type is a module. The default
' Match property resolves a one-term identifier to an ExternalType by looking up its value as a
' type name.
Imports System.Reflection.Assembly
Imports System.Reflection

Public NotInheritable Class ExternalModule : Inherits ExternalType
    Public Sub New()
        MyBase.New()
	End Sub
    Public Sub New(ByVal t As Type)
        MyBase.New(t)
    End Sub

#Region "External Module Methods"
	Public Overrides Function IsExternalModule() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True only for a sealed class whose first custom attribute's text equals the standard-module
    ''' attribute name; only attribute index 0 is compared. Any exception while reading attributes
    ''' yields False instead of propagating.
    ''' </summary>
    Public Shared ReadOnly Property IsModule(ByVal t As Type) As Boolean
        Get
            Try
                If t.IsSealed = False OrElse t.IsClass = False Then
                    Return False
                End If
                Dim attribs As Object() = t.GetCustomAttributes(False)
                If attribs.Length = 0 Then
                    Return False
                End If
                If attribs(0).ToString = "Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute" Then ' kludgey, but I think we are stuck ...
                    Return True
                End If
                Return False
            Catch e As ExecutionEngineException
                Return False
            Catch e As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Identifiers with more than one term return Nothing. A single term is looked up
    ''' case-insensitively without throwing, and a found type is passed to ExternalType.InstanceFor.
    ''' </summary>
    Default Public Overloads ReadOnly Property Match(ByVal token As IdentifierToken) As ExternalType
        Get
            If token.Terms.Length = 1 Then
                Dim targetType As Type = System.Type.GetType(token.Value, False, True)
                If IsNothing(targetType) Then
                    Return Nothing
                Else
                    Return ExternalType.InstanceFor(targetType)
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

End Class
