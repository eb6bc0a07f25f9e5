' Base token for the name in a variable or constant declaration, tied to its declaring definition
' through Definition. Array detection, member resolution and the type-definition check all work
' from that definition and its declared type. The shared check instead reads the modifiers of the
' token's own logical line.
Option Strict Off
Option Explicit On

Imports vbtojs2003.ModMain

Public MustInherit Class VariableConstantNameToken
    Inherits DefiningIdentifierToken

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ByVal t As Token)
        MyBase.new(t)
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

    Protected Sub New(ByVal s As String)
        MyBase.new(s)
    End Sub

    ''' <summary>
    ''' Set after construction; while it is Nothing, IsArray, ResolveTerm and IsTypeDefinition all
    ''' return false.
    ''' </summary>
    Private m_Definition As VariableConstantDefinition

    Public Property Definition() As VariableConstantDefinition
        Get
            Definition = m_Definition
        End Get
        Set(ByVal Value As VariableConstantDefinition)
            m_Definition = Value
        End Set
    End Property

    Public Overrides Function IsVariableConstantNameToken() As Boolean
        IsVariableConstantNameToken = True
    End Function

    ''' <summary>
    ''' An array needs an ArrayDefinition with at least one entry; a missing definition or an empty
    ''' array definition counts as not an array.
    ''' </summary>
    Public Overrides ReadOnly Property IsArray() As Boolean
        Get
            If IsNothing(Definition) Then
                IsArray = False
            ElseIf IsNothing(Definition.ArrayDefinition) Then
                IsArray = False
            ElseIf Definition.ArrayDefinition.ContentsCount > 0 Then
                IsArray = True
            Else
                IsArray = False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Array names try System.Array members first, so a term such as Length resolves even when the
    ''' element type lacks it. Otherwise the term is looked up on the declared type, with protected
    ''' members never included whatever includeProtected says.
    ''' </summary>
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            If Definition Is Nothing Then
                Return False
            End If

            If Me.IsArray Then
                If ExternalType.InstanceFor(GetType(System.Array)).ResolveTerm(term, "", False) Then
                    Return True
                End If
            End If

            Dim idType As IIdentifierDefinition
            idType = Definition.Type
            If idType Is Nothing Then
                ResolveTerm = False
            ElseIf idType.IsTypeNameToken AndAlso Object.ReferenceEquals(CType(idType, TypeNameToken).Definition, Me) Then
                ResolveTerm = False
            Else
                ResolveTerm = Definition.Type.ResolveTerm(term, identifier, False)
            End If
        End Get
    End Property

    Public Overrides Function IsTypeDefinition() As Boolean
        Try
            ' Any failure, such as a missing definition or a type that is not a TypeNameToken, is
            ' caught and gives false.
            If CType(Definition.Type, TypeNameToken).Value = "Type" Then
                IsTypeDefinition = True
            Else
                IsTypeDefinition = False
            End If
        Catch
            Return False
        End Try
    End Function


    Public Overrides Function IsShared() As Boolean
        Try

            Dim constantDeclaration As VariableConstantDeclarationLine
            ' Only variable or constant declaration lines carry modifiers, so any other line
            ' counts as not shared. Failures are reported through HandleException and also give
            ' false.
            Dim line As LogicalLine = Me.LogicalLine()
            If line.IsVariableConstantDeclarationLine Then
                constantDeclaration = CType(line, VariableConstantDeclarationLine)
                Return constantDeclaration.Modifiers.IsShared
            Else

                Return False
            End If
        Catch ex As System.Exception
            HandleException(Project, ex)
            Return False
        End Try
    End Function


End Class
