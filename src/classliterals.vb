''' <summary>
''' Tokens for the Class keyword and for class names. ClassToken emits the lowercase target keyword
''' class. ClassNameToken resolves a term in a fixed order and returns True at the first success:
''' its base type check, then other declarations in the project with a matching name, then the
''' superclass chain and interfaces of the class line it sits on.
''' </summary>
Public NotInheritable Class ClassToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function IsClassToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Class"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "class"
    End Function
End Class

''' <summary>
''' Type token naming a class; its constructors pass straight to TypeToken, including the
''' copy-from-token and positional forms.
''' </summary>
Public NotInheritable Class ClassNameToken
    Inherits TypeToken

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)

    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute)

    End Sub

    Public Overrides Function IsClassNameToken() As Boolean
        Return True
    End Function

    '''----------------------------------------------------------------------------------------
    ''' <summary>
    '''     Resolve a term relative to this class name.
    ''' </summary>
    ''' <param name="term">The term</param>
    ''' <param name="identifier">The identifier</param>
    ''' <returns>True if the term was resolved; False otherwise.</returns>
    ''' <remarks>
    '''     A class name may refer to a non-Object variable. I.e.:
    ''' 
    '''     Dim t as System.Drawing.Font
    ''' 
    ''' </remarks>
    '''----------------------------------------------------------------------------------------
    Default Public Overrides ReadOnly Property ResolveTerm(ByVal term As Term, Optional ByVal identifier As String = "", Optional ByVal includeProtected As Boolean = False) As Boolean
        Get
            ' The base check always passes False for includeProtected, whatever the caller asked,
            ' so protected members are weighed only in the superclass and interface steps below.
            If MyBase.ResolveTerm(term, identifier, False) Then
                Return True
            End If

            ' Each other declaration the project matches to this name is cast to ClassLine before
            ' its identifiers are searched, so every matching token must sit on a class line.
            For Each c As ClassNameToken In Me.Project.ClassNameTokensMatching(Me).Contents
                If Not c Is Me Then
                    ' ReSharper disable RedundantCast
                    Dim cmn As ClassLine = CType(c.LogicalLine, ClassLine)
                    ' ReSharper restore RedundantCast
                    If cmn.Identifiers(term) Then
                        Return True
                    End If
                End If
            Next

            ' Inheritance is walked only when this token is on a class declaration line; a class
            ' name used elsewhere, such as in a Dim, stops at the checks above.
            If Me.LogicalLine.IsClassLine Then
                ' ReSharper disable RedundantCast
                Dim ownerClassLine As ClassLine = CType(Me.LogicalLine, ClassLine)
                ' ReSharper restore RedundantCast
                Dim baseClassDefinition As IClassDefinition = ownerClassLine.Superclass
                ' Climbs until a definition has no superclass; e.g. for C inheriting B inheriting
                ' A, B is asked first and then A.
                Do While Not baseClassDefinition Is Nothing
                    If baseClassDefinition.ResolveTerm(term, identifier, includeProtected) Then
                        Return True
                    End If
                    baseClassDefinition = baseClassDefinition.Superclass
                Loop

                ' Check interfaces.
                '
                If ownerClassLine.Interfaces IsNot Nothing Then
                    ' Interfaces are tried only after the whole superclass chain has failed.
                    For Each interfaceRef As InterfaceReferenceToken In ownerClassLine.Interfaces.Contents
                        If interfaceRef.ResolveTerm(term, identifier, includeProtected) Then
                            Return True
                        End If
                    Next
                End If
            End If

            ' No step resolved the term.
            Return False
        End Get
    End Property
End Class
