Option Strict On
''' <summary>
''' Name token of an interface declaration. It counts as a type definition and resolves member names
''' through the interface and then its base interfaces.
''' </summary>
Public NotInheritable Class InterfaceNameToken
    Inherits AggregateNameToken

#Region " Construction "

    Public Sub New()

        MyBase.new()

    End Sub

    Public Sub New(ByVal t As Token)

        MyBase.New(t)

    End Sub

#End Region

    Public Overrides Function IsInterfaceNameToken() As Boolean

        Return True

    End Function

#Region " Interface Name Pattern "

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)
    End Sub

#End Region

#Region " Resolution "

    Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get

            Dim i As IIdentifierDefinition
            Dim iir As IdentifierReferenceToken

            Try

                ' The lookup first searches the identifiers declared in the enclosing aggregate
                ' line itself.
                If CType(LogicalLine, AggregateLogicalLine).Identifiers.ResolveTerm(term) Then
                    Return True
                End If

                'the assumption here is that if not found locally, 
                'it can only be encoutered through an inherits statement in a super interface

                Dim il As InterfaceLine
                ' If the owning line is not an InterfaceLine, this cast throws, and the Catch
                ' below reports the error and answers False.
                il = CType(LogicalLine, InterfaceLine)

                ' Base interfaces are tried in list order, and the first definition that resolves
                ' the term wins. References whose Definition is Nothing are skipped.
                If Not IsNothing(il.SuperInterfaces) Then
                    For Each i In il.SuperInterfaces.Contents
                        iir = CType(i, IdentifierReferenceToken)
                        If Not IsNothing(iir.Definition) Then
                            If iir.Definition.ResolveTerm(term, identifier) Then
                                Return True
                            End If
                        End If
                    Next

                End If

                Return False

            Catch ex As Exception

                ' Any error during lookup is reported through HandleException with the project and
                ' treated as not found.
                HandleException(Project, ex)

                Return False

            End Try

        End Get

    End Property

#End Region

    Public Overrides Function IsTypeDefinition() As Boolean

        Return True

    End Function

End Class
