''' <summary>
''' Models one parameter of a routine, built either from a span of declaration tokens or from a
''' reflection ParameterInfo, and writes it in the target language. Both constructors fill the
''' Optional, ByVal and ParamArray flags. The factory overrides give the name and initializer their
''' argument-specific token types. ToTargetLanguage emits attributes, the param-array keyword, a
''' by-reference keyword, the type, any array suffix, generic values and the name, in that order.
''' When ChangeByRefToByVal is set, the by-reference keyword is kept only if the parameter is
''' written to or passed on by reference, or belongs to an interface, implementing, Handles or
''' external routine.
''' </summary>
Public Class ArgumentDefinition
    Inherits VariableConstantDefinition

    ''' <summary>
    ''' The token constructor starts from not optional, ByVal and not a param array. The
    ''' ParameterInfo constructor sets the same flags from reflection data.
    ''' </summary>
    Private m_IsOptional As Boolean
    Private m_IsByVal As Boolean
    Private m_IsParamArray As Boolean


    Public Sub New()

    End Sub
    Public Sub New(ByVal line As LogicalLine, ByVal startIndex As Int32, ByVal endIndex As Int32)
        MyBase.New(line, startIndex, endIndex)


        ' ByVal is the default, so only an explicit ByRef token clears it.
        Me.IsOptional = False
        Me.IsByVal = True
        Me.IsParamArray = False

        Dim i As Int32
        Dim vToken As Token
        'ASSUMES NOT FOLLOW THESE Returns to be
        ' clsneutral in terms of evaulation order
        ' Rather brute force approach
        For i = startIndex To endIndex
            vToken = CType(line.Tokens.Contents(i), Token)
            ' The whole span is scanned, not just the tokens before the name, so a modifier token
            ' anywhere in it sets its flag.
            If vToken.IsOptionalToken Then
                Me.IsOptional = True
            ElseIf vToken.IsByReftoken Then
                Me.IsByVal = False
            ElseIf vToken.IsParamArrayToken Then
                Me.IsParamArray = True
            End If
        Next

    End Sub

    Public Sub New(ByVal pi As Reflection.ParameterInfo)
        MyBase.New(pi)
        IsOptional = pi.IsOptional

        ' Reflection names a by-reference parameter type with a trailing "&", as in
        ' "System.Int32&", which the Like pattern "*&" matches.
        If pi.ParameterType.ToString Like "*&" Then
            Me.IsByVal = False
        Else
            Me.IsByVal = True
        End If

        Dim a() As Object
        Dim o As Object
        a = pi.GetCustomAttributes(True)
        For Each o In a
            ' Matches on the attribute's ToString, which for this attribute gives its full type
            ' name; the first match ends the scan.
            If o.ToString = "System.ParamArrayAttribute" Then
                Me.IsParamArray = True
                Exit For
            End If
        Next
    End Sub


    ''' <summary>
    ''' Supplies ArgumentNameToken so the name of a parameter reports IsArgumentNameToken.
    ''' </summary>
    Protected NotOverridable Overrides Function CreateNameToken(ByVal t As Token) As VariableConstantNameToken
        Return New ArgumentNameToken(t)
    End Function

    ''' <summary>
    ''' Initializer tokens of a parameter are wrapped in ArgumentInitializerTokenCollection;
    ''' DefaultValue later renders them.
    ''' </summary>
    Protected NotOverridable Overrides Function CreateValue(ByVal tokens As TokenCollection, ByVal startIndex As Int32, ByVal endIndex As Int32) As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection(tokens, startIndex, endIndex)
    End Function



    Protected NotOverridable Overrides Function CreateValue() As VariableConstantInitializerTokenCollection
        Return New ArgumentInitializerTokenCollection
    End Function

    ''' <summary>
    ''' The name is the first token that is neither Optional, ByRef/ByVal nor ParamArray. If every
    ''' token is one of those, the loop ends and EndIndex + 1 is returned.
    ''' </summary>
    Protected NotOverridable Overrides ReadOnly Property GetNameIndex() As Int32
        Get
            Dim i As Int32
            Dim vToken As Token
            For i = StartIndex To EndIndex
                vToken = CType(Line.Tokens.Contents(i), Token)
                If Not vToken.IsOptionalToken AndAlso Not vToken.IsByRefOrByValToken AndAlso Not vToken.IsParamArrayToken Then
                    Return i
                End If
            Next
            Return i

        End Get
    End Property

    Public Property IsParamArray() As Boolean
        Get
            Return m_IsParamArray
        End Get
        Set(ByVal Value As Boolean)
            m_IsParamArray = Value
        End Set
    End Property

    Public Property IsOptional() As Boolean
        Get
            Return m_IsOptional
        End Get
        Set(ByVal Value As Boolean)

            m_IsOptional = Value
        End Set
    End Property
    Public Property IsByVal() As Boolean
        Get
            Return m_IsByVal
        End Get

        Set(ByVal Value As Boolean)
            m_IsByVal = Value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether the routine body may change this parameter, returning True whenever it
    ''' cannot tell: no line, a line that is not an AggregateLogicalLine, or an exception. It makes
    ''' two passes over every logical line. The first looks for assignments whose left side refers
    ''' to this definition, or to its name in any case. The second looks for calls that pass a token
    ''' with this name into a ByRef parameter at the same position. For "Sub S(ByRef x)" with the
    ''' body "x = 1", the first pass returns True.
    ''' </summary>
    Private Function IsArgumentUpdated() As Boolean
        Try
            ' determines of there is an assignement statement
            ' to the parent that effects this variable
            If Me.Line Is Nothing Then Return True
            If Not TypeOf Me.Line Is AggregateLogicalLine Then Return True
            Dim LParent As LogicalLine
            Dim al As AggregateLogicalLine = CType(Me.Line, AggregateLogicalLine)
            For Each LParent In al.AllLogicalLines.Contents ' this includes nested stuff -- problem??
                If LParent.IsAssignmentLine Then
                    Dim vToken As Token
                    For Each vToken In CType(LParent, AssignmentLine).LeftSideTokens.Contents
                        If vToken.IsIdentifierReferenceToken Then
                            ' if I match by reference
                            If CType(vToken, IdentifierReferenceToken).Definition Is Me Then Return True
                            If vToken.Value.ToUpper = CType(Me.Name, IdentifierToken).Value.ToUpper Then Return True
                        End If
                    Next
                End If
            Next

            'Now look for ByRef

            Dim anotherLine As LogicalLine
            For Each anotherLine In al.AllLogicalLines.Contents
                Dim ref As IdentifierReferenceToken
                For Each ref In anotherLine.IdentifierReferenceTokens.Contents
                    Dim idd As IIdentifierDefinition
                    idd = ref.Definition
                    If idd Is Nothing Then
                        ' link failure for 42016 declares
                    Else
                        ' On type 42017 entries nor optional items
                        ' are allowed specifically allows be value classes
                        ' in a .Net call it works as though (object) were appended.
                        If idd.Arguments Is Nothing OrElse ref.CallingArguments Is Nothing Then Continue For
                        ' Skipping calls with more arguments than parameters keeps
                        ' idd.Arguments.Contents(n) in range. A call with fewer arguments checks
                        ' only the positions it supplies.
                        If idd.Arguments.ContentsCount < ref.CallingArguments.ContentsCount Then Continue For

                        Dim n As Int32
                        n = 0  ' n from callingargument, a, go from 0 to last
                        Dim cArg As CallingArgumentTokenCollection
                        Dim aArg As ArgumentDefinition
                        For Each cArg In ref.CallingArguments.Contents
                            aArg = CType(idd.Arguments.Contents(n), ArgumentDefinition)
                            Dim ttoken As Token
                            For Each ttoken In cArg.Contents
                                ' skipped code here b/ it is never going to work
                                If ttoken.Value.ToUpper = CType(Me.Name, IdentifierToken).Value.ToUpper AndAlso aArg.IsByRef Then
                                    Return True
                                End If
                            Next
                            n += 1
                        Next
                    End If
                Next


            Next

            Return False
        Catch e As Exception
            ModMain.HandleException(e)
            Return True
        End Try
    End Function

    Public NotOverridable Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim accum As New System.Text.StringBuilder
        If Not Me.Attributes Is Nothing Then
            accum.Append(CType(Me.Attributes, TokenCollection).ToTargetLanguage())
        End If

        If Me.IsParamArray Then
            accum.Append(TargetParamArrayKeyword)
            If TargetLanguage = TargetLanguageType.CSharp Then accum.Append(" ")
        End If
        ' No by-reference keyword is written when TargetByRef is empty, whatever the flags say.
        ' With ChangeByRefToByVal on, a ByRef parameter that none of the five checks flags is
        ' written as a plain by-value parameter.
        If Not Me.IsByVal And Not TargetByRef = "" Then
            If ApplicationSettings.ChangeByRefToByVal Then
                If IsArgumentUpdated() OrElse ImplementsInterface() OrElse HandlesEvent() OrElse IsExternalRoutine() OrElse IsInInterface() Then
                    ' always write "in for external routines and interfaces"

                    accum.Append(TargetByRef + " ")
                End If
            Else
                accum.Append(TargetByRef + " ")
            End If
        End If
        ' IL Code may not define the type
        Dim value As String
        ' Brackets are stripped from the type text, so array rank comes only from ArrayDefinition,
        ' which is appended after the type. Without a Type, TargetObjectClass is written instead.
        If Not Me.Type Is Nothing Then

            value = CType(Me.Type, IVBConverterObject).ToTargetLanguage()
            'need to eliminat []s
            value = Replace(value, "[", "")
            value = Replace(value, "]", "")
            accum.Append(value)

        Else
            accum.Append(TargetObjectClass)
        End If


        If Not Me.ArrayDefinition Is Nothing Then
            accum.Append(CType(Me.ArrayDefinition, TokenCollection).ToTargetLanguage())
        End If

        If Not Me.GenericTypeValues Is Nothing Then
            ' "< " is collapsed to "<", so generic values start right after the bracket.
            value = Replace(Me.GenericTypeValues.ToTargetLanguage, "< ", "<")
            accum.Append(value) ' define generic type on reader
        End If

        accum.Append(" ")

        accum.Append(CType(Me.Name, IdentifierToken).ToTargetLanguage)

        Return accum.ToString
    End Function

    ''' <summary>
    ''' True only for a routine line whose Implements clause holds at least one entry. Unlike
    ''' IsArgumentUpdated, this helper and the three below return False on an exception.
    ''' </summary>
    Private Function ImplementsInterface() As Boolean
        Try
            If Me.Line.IsRoutineLineAbstract Then

                Dim rla As RoutineLineAbstract = CType(Me.Line, RoutineLineAbstract)
                If rla.Implements Is Nothing Then
                    Return False
                End If
                If rla.Implements.ContentsCount > 0 Then
                    Return True
                End If
            End If
            Return False
        Catch e As Exception
            ModMain.HandleException(e)
            Return False
        End Try
    End Function

    Private Function IsInInterface() As Boolean
        Try
            If Me.Line.ContainingInterfaceLine Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception
            ModMain.HandleException(e)
            Return False
        End Try
    End Function

    Private Function HandlesEvent() As Boolean
        Try
            ' True only for a Sub line with at least one Handles clause; any other line returns
            ' False.
            If Me.Line.IsSubLine Then
                Dim sub1 As SubLine
                sub1 = CType(Me.Line, vbtojs2003.SubLine)
                If sub1.HandlesClauses Is Nothing Then
                    Return False
                End If
                If sub1.HandlesClauses.ContentsCount > 0 Then
                    Return True
                End If
            End If
            Return False
        Catch e As Exception
            ModMain.HandleException(e)
            Return False
        End Try

    End Function
    Private Function IsExternalRoutine() As Boolean

        Try
            If Me.Line.IsRoutineLineAbstract Then
                Dim sub1 As RoutineLineAbstract
                sub1 = CType(Me.Line, vbtojs2003.RoutineLineAbstract)
                If sub1.IsExternalRoutine Then
                    Return True
                End If
            End If
            Return False
        Catch e As Exception
            ModMain.HandleException(e)
            Return False
        End Try
    End Function


    Public Function DefaultValue() As String
        ' An argument without an initializer renders as the literal "null".
        If Me.Value Is Nothing Then
            Return "null"
        Else
            Return Me.Value.ToTargetLanguage
        End If
    End Function
    ''' <summary>
    ''' IsArgumentUpdated reads this on the called routine's parameters.
    ''' </summary>
    Public Function IsByRef() As Boolean
        Return Not Me.IsByVal
    End Function
End Class
