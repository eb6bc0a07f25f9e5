''' <summary>
''' Represents a VB Property declaration line, recognised by its Property token, and creates
''' PropertyNameToken name tokens. ShouldConvertToTargetLanguage is read by the Get and Set accessor
''' lines to decide between a target property and plain methods. ToTargetLanguage writes get_ and
''' set_ signatures only for MustOverride or interface-member properties. For every other property
''' it returns just a property marker comment and leaves the bodies to the accessor lines.
''' InsertVBCodeProblems flags properties that take arguments.
''' </summary>
Public Class PropertyLine
    Inherits RoutineLineAbstract

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(PropertyToken)
        End Get
    End Property

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Dim nt As AggregateNameToken
        nt = New PropertyNameToken(t)
        Return nt
    End Function

    Public Overrides Function IsPropertyLine() As Boolean
        Return True
    End Function
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount < 1 Then
                Return False
            End If

            ' Any Property token qualifies the line, so modifiers may precede the keyword.
            If u.Tokens.AnyTokenIs(GetType(PropertyToken)) Then
                Return True
            End If

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' A default property, a parameterless one, or an interface member returns True. Only a
    ''' non-default, parameterized, non-interface property returns False, which makes the accessor
    ''' lines emit plain methods.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            If Me.IsDefault() Then
                Return True
            End If

            If Me.Arguments.ContentsCount = 0 Then
                Return True
            End If

            If Me.IsInterfaceMemberLine Then
                Return True
            End If

            Return False
        End Get
    End Property

    Public Function IsDefault() As Boolean
        ' The property counts as default when it is marked Default, or when it has an Implements
        ' clause and its name is Item in any casing, such as "item".
        If Me.Modifiers.IsDefault Then
            Return True
        End If
        If Me.Implements.ContentsCount > 0 AndAlso
            Me.Name.Value.ToUpper = "ITEM" Then
            Return True
        End If
        Return False
    End Function

    'VB
    'VB.NET
    'C#
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' Concrete properties yield only the marker, because their accessor lines produce the real
        ' code.
        If Not (Me.Modifiers.IsMustOverride OrElse IsInterfaceMemberLine) Then
            Return "/** @property */"
        End If

        Dim ret As System.Text.StringBuilder
        Dim propertyName As String
        Dim parameters As String
        Dim modifierText As String

        ' Modifiers are normalised before their text is read: Shared inside a module, Shadows for
        ' a renamed implementation, and Public when no visibility is given.
        Me.ForceSharedIfInModule()
        Me.ForceShadowsIfImplementingMethodRenamed()
        Me.Modifiers.ForcePublicIfNoVisibilitySpecified()

        ret = New System.Text.StringBuilder
        ret.Append(Me.StaticVariablesToTargetLanguage)
        ret.Append(Me.TypeAttributesToTargetLanguage)

        modifierText = Me.Modifiers.ToTargetLanguage
        parameters = ""
        ' The padding keeps Left and Mid working on very short names before the trim. For example,
        ' "x" becomes "x  ", then "X  ", then "X".
        propertyName = Me.Name.ToTargetLanguage & "  "
        propertyName = Left(propertyName, 1).ToUpper & Mid(propertyName, 2)
        propertyName = propertyName.Trim()
        If Not Me.Arguments Is Nothing Then
            parameters = Me.Arguments.ToTargetLanguage
        End If
        If modifierText Is Nothing Then
            modifierText = ""
        End If


        Dim sbGet As System.Text.StringBuilder
        Dim sbSet As System.Text.StringBuilder
        Dim sbParam As New System.Text.StringBuilder
        ' Holds the type text plus any array suffix, such as "int" and "[]" giving "int[]". It
        ' stays empty when the property has no type and is reused for both the getter return type
        ' and the setter parameter.
        With sbParam
            If Not Type Is Nothing Then
                .Append(Type.ToTargetLanguage())
            End If
            If Not ArrayDefinition Is Nothing Then
                .Append(ArrayDefinition.ToTargetLanguage())
            End If
        End With

        With ret
            sbGet = New System.Text.StringBuilder
            With sbGet
                .Append("/** @property */")
                .Append(vbCrLf)

                .Append(modifierText)
                .Append(" ")
                .Append(sbParam)
                .Append(" ")
                .Append("get_" + propertyName)
                .Append("(")
                .Append(parameters)
                .Append(");")
                ' Collapses doubled spaces left by empty modifier or type text.
                .Replace("  ", " ")
            End With

            sbSet = New System.Text.StringBuilder
            With sbSet
                .Append("/** @property */")
                .Append(vbCrLf)

                .Append(modifierText)
                .Append(" void set_" + propertyName)
                ' The setter takes only a single "value" parameter of the property type. The
                ' property's own arguments are not included.
                .Append("(" + sbParam.ToString() + " value);")
            End With

            ' ReadOnly emits only the getter and WriteOnly only the setter. Otherwise both are
            ' written, separated by a line break.
            If Modifiers.IsReadOnly Then
                .Append(sbGet)
            ElseIf Modifiers.IsWriteOnly Then
                .Append(sbSet)
            Else
                .Append(sbGet)
                .Append(vbCrLf)
                .Append(sbSet)
            End If
        End With

        Return ret.ToString()
    End Function

    Protected Overrides Function ReturnTypeRequired() As Boolean
        Return True
    End Function

    '---------------------------------------
    '--- code problems
    '---------------------------------------
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' Any argument in the declaration records a Parameterized_Property problem, with the
        ' property name substituted into its description.
        If Me.Arguments.ContentsCount > 0 Then
            InsertLineProblem(Me, ProblemTypes.Parameterized_Property, SubstituteLongDescription(ProblemTypes.Parameterized_Property, Me.Name.Value))
        End If
    End Sub
End Class
