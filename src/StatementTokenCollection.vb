Option Strict On

Partial Public Class StatementTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, _
        ByVal startIndex As Integer, ByVal endIndex As Integer)

        MyBase.new(tokenCollection, startIndex, endIndex)
    End Sub
    ''' <summary>
    ''' Handles three shapes of New. "New T" (2 tokens) gives "new T()". "New T() {x" (6 tokens)
    ''' gives only the opening brace. "New T() {x}" (7 tokens) gives "new T[] {x}". Any other shape
    ''' uses the base translation.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Synthesize the translation.

        If ContentsCount = 2 AndAlso FirstToken.Value.ToUpper = "NEW" Then Return "new " & SecondToken.Value & "()"
        If ContentsCount = 6 AndAlso FirstToken.Value.ToUpper = "NEW" AndAlso ThirdToken.IsLeftParenToken AndAlso FourthToken.IsRightParenToken AndAlso FifthToken.IsArrayStartToken Then
            Return "new " & SecondToken.ToTargetLanguage & "[] {" & SixthToken.ToTargetLanguage
        End If
        If ContentsCount = 7 AndAlso FirstToken.Value.ToUpper = "NEW" AndAlso ThirdToken.IsLeftParenToken AndAlso FourthToken.IsRightParenToken AndAlso FifthToken.IsArrayStartToken AndAlso SeventhToken.IsArrayEndToken Then
            Return "new " & SecondToken.ToTargetLanguage & "[] {" & SixthToken.ToTargetLanguage & "}"

        End If
        Return MyBase.ToTargetLanguage
    End Function

    ''' <summary>
    ''' Returns the target-language type name of this expression. Falls back to TargetObjectClass
    ''' when the collection is empty or the type is unknown.
    ''' </summary>
    Public Overridable Function TypeToTargetType() As String
        Dim arrayType As String
        Dim declToken As Token
        Dim iid As IIdentifierDefinition
        Dim iidType As String

        ' Get the type of this expression.

        If ContentsCount = 0 Then Return TargetObjectClass
        declToken = Token(0)
        If declToken.IsTypeConversionToken Then
            Return DirectCast(declToken, TypeConversionToken).Statement.TargetType
        ElseIf ContentsCount > 5 AndAlso declToken.IsNewToken AndAlso Token(2).IsLeftParenToken AndAlso Token(3).IsRightParenToken Then
            arrayType = Me.Token(1).Value
            If Me.Token(1).Value.ToUpper() = "STRING" And TargetLanguage <> TargetLanguageType.JSharp Then arrayType = "System.String"
            Return "new " & arrayType & "[]"
        Else
            iid = Type()
            If iid Is Nothing Then Return TargetObjectClass
            If iid.Type Is Nothing Then Return TargetObjectClass
            iidType = DirectCast(iid.Type, IVBConverterObject).ToTargetLanguage
        End If
        ' Shortens the two System names, e.g. "System.String" becomes "String" and "System.Char"
        ' becomes "char".
        If iidType = "System.String" Then iidType = "String"
        If iidType = "System.Char" Then iidType = "char"
        Return iidType
    End Function

    ''' <summary>
    ''' Tries the steps below in order, and the first one that finds a type wins. If nothing
    ''' matches, or an exception occurs, the Object type is returned.
    ''' </summary>
    Public Function Type() As IIdentifierDefinition
        ' Return an IIdentifierDefinition for this statement. Return the Object
        ' type if undetermined.

        Dim declToken As Token
        Dim idrToken As IdentifierReferenceToken
        Dim iid As IIdentifierDefinition

        Try
            If ContentsCount = 0 Then Exit Try

            ' If the last token of this expression happens to be an iidr, and
            ' we can find its type, declare victory.

            declToken = LastToken
            ' Like ".*" matches any value that starts with a dot, so only a member access at the
            ' end of the expression is used here.
            If Not IsNothing(declToken) AndAlso declToken.Value Like ".*" AndAlso declToken.IsIdentifierReferenceToken Then
                idrToken = DirectCast(declToken, IdentifierReferenceToken)
                iid = idrToken.Definition
                If Not iid Is Nothing Then
                    If Not iid.Type Is Nothing Then Return iid.Type
                End If
            End If

            ' If the first token is a type conversion, declare a victory based
            ' on the type conversion type.

            declToken = Token(0)
            If declToken.IsTypeConversionToken() Then Return DirectCast(declToken, TypeConversionToken).Statement.TypeNameTokens.Type

            ' If the first token is an identifier reference and there are more
            ' tokens in the tokencollection, check if the idr token is followed
            ' by a left paren.  If it is, find the matching right paren and
            ' check if it is the last token in the tokencollection.  This is
            ' done to catch the situation where the idr is a function call.

            ' NOTE: This fix assumes that the last token of the expression is
            ' the matching right paren.  This is never the case when the idr has
            ' a SET block or a block after the result type.  For now, we'll just
            ' ignore functions that return the type in that way - they should be
            ' boolean or the object.  When we find them we can add the logic
            ' necessary to catch those uses, too.

            If ContentsCount > 1 AndAlso declToken.IsIdentifierReferenceToken AndAlso declToken.NextLogicalToken.IsLeftParenToken Then
                Dim leftParen As LeftParenToken = DirectCast(declToken.NextLogicalToken, LeftParenToken)
                Dim rightParen As RightParenToken = leftParen.MatchingRightParenToken
                If IsNothing(rightParen) Then GoTo tryToString
                If Not rightParen Is Me.Token(ContentsCount - 1) Then GoTo tryToString
            End If

            ' Try to resolve the identifier reference to see what its type is.

            If declToken.IsIdentifierReferenceToken Then
                Dim referenceToken As IdentifierReferenceToken
                Dim returnIid As IIdentifierDefinition

                referenceToken = DirectCast(declToken, IdentifierReferenceToken)
                referenceToken.ResolveIdentifier(True)
                returnIid = referenceToken.Definition()
                If Not IsNothing(returnIid) Then Return returnIid
            End If

            ' Try to figure out a type for the last token.
tryToString:
            ' An expression that ends in ToString is typed as String, whatever comes before it.
            If LastToken.IsIdentifierReferenceToken Then
                Dim s As String = DirectCast(LastToken, IdentifierReferenceToken).Value
                If s.ToUpper = ".TOSTRING" OrElse s.ToUpper = "TOSTRING" Then Return ExternalType.InstanceFor(GetType(String))
            End If

            ' Ultimately, look at the first token and try to figure out some types
            ' on our own.

            If declToken.IsLiteralToken Then
                If declToken.IsIntegerTypeToken Then
                    Return ExternalType.InstanceFor(GetType(Int32))
                ElseIf declToken.IsFloatingPointToken Then
                    Return ExternalType.InstanceFor(GetType(Double))
                ElseIf declToken.IsStringToken Then
                    Return ExternalType.InstanceFor(GetType(String))
                ElseIf declToken.IsDateToken Then
                    Return ExternalType.InstanceFor(GetType(Date))
                ElseIf declToken.IsCharacterToken Then
                    Return ExternalType.InstanceFor(GetType(Char))
                End If
            End If
            ' Each conversion function has a fixed result type, e.g. CLng gives Int64 and CShort
            ' gives Int16.
            If declToken.IsCIntToken Then
                Return ExternalType.InstanceFor(GetType(Int32))
            ElseIf declToken.IsCDblToken Then
                Return ExternalType.InstanceFor(GetType(Double))
            ElseIf declToken.IsCDecToken Then
                Return ExternalType.InstanceFor(GetType(Decimal))
            ElseIf declToken.IsCSngToken Then
                Return ExternalType.InstanceFor(GetType(Single))
            ElseIf declToken.IsCBoolToken OrElse declToken.IsBooleanValueToken Then
                Return ExternalType.InstanceFor(GetType(Boolean))
            ElseIf declToken.IsCStrToken Then
                Return ExternalType.InstanceFor(GetType(String))
            ElseIf declToken.IsCDateToken Then
                Return ExternalType.InstanceFor(GetType(Date))
            ElseIf declToken.IsCIntToken Then
                Return ExternalType.InstanceFor(GetType(Int32))
            ElseIf declToken.IsCByteToken Then
                Return ExternalType.InstanceFor(GetType(Byte))
            ElseIf declToken.IsCCharToken Then
                Return ExternalType.InstanceFor(GetType(Char))
            ElseIf declToken.IsCLngToken Then
                Return ExternalType.InstanceFor(GetType(Int64))
            ElseIf declToken.IsCObjToken Then
                Return ExternalType.InstanceFor(GetType(Object))
            ElseIf declToken.IsCShortToken Then
                Return ExternalType.InstanceFor(GetType(Int16))
            ElseIf declToken.IsNewToken Then
                Dim t As Token = declToken.NextLogicalToken
                If Not t Is Nothing Then
                    If t.IsSingleToken Then
                        Return ExternalType.InstanceFor(GetType(Single))
                    ElseIf t.IsDecimalToken Then
                        Return ExternalType.InstanceFor(GetType(Decimal))
                    ElseIf t.IsBooleanVariableTypeToken Then
                        Return ExternalType.InstanceFor(GetType(Boolean))
                    End If
                End If
            End If
        Catch e As Exception
            ' The exception is reported, and control falls through to the Object type below.
            HandleException(e)
        End Try
        Return ExternalType.InstanceFor(GetType(Object))
    End Function

    ''' <summary>
    ''' The target text of this expression as a value for a receiver of type toType: unchanged when
    ''' the types are compatible or unknown, otherwise cast to the target name of toType's type.
    ''' </summary>
    Public Function ConvertToType(ByVal toType As IIdentifierDefinition) As String
        Dim text As String = MyClass.ToTargetLanguage()
        If toType Is Nothing OrElse TypesCompatible(Me.Type(), toType) Then Return text
        Return "(" & toType.Type.ToTargetLanguage() & ")(" & text & ")"
    End Function

    ''' <summary>
    ''' True only when the statement is exactly one integer literal token.
    ''' </summary>
    Public Function IsIntegerLiteral() As Boolean
        'Return true if the statement is an integer literal

        If ContentsCount <> 1 Then Return False
        Return Token(0).IsIntegerTypeToken
    End Function

    ''' <summary>
    ''' Call only after IsIntegerLiteral returns True, or the DirectCast raises
    ''' InvalidCastException. CInt of text beyond the Integer range, such as "3000000000", raises
    ''' OverflowException.
    ''' </summary>
    Public Function IntegerValue() As Integer
        'Return the value of the integer token in this statement. Call IsIntegerLiteral() prior
        'to calling this routine to ensure it is meaningful.

        Return CInt(DirectCast(Token(0), IntegerTypeToken).Value)
    End Function

    Private Function SystemTypesEqual(ByVal typeDefinition As IIdentifierDefinition, ByVal typeName As String) As Boolean
        'Return true if the type of this statement is a variable whose type name ends with the passed
        'type name or if its full name is the System type of that name.

        If Type().IsVariableNameToken AndAlso DirectCast(Type(), VariableNameToken).Type.FullName Like "*." & typeName Then Return True
        If Type().FullName() = "System." & typeName Then Return True
        Return False
    End Function
    Private Function TypesCompatible(ByVal fromType As IIdentifierDefinition, ByVal toType As IIdentifierDefinition) As Boolean

        ' Given two types, fromType and toType, determine if a value of type fromType
        ' can be assigned to toType.  This method is very weak as it does not do the
        ' full class relationship checking.  It could only be used to notify the user
        ' when a value was obviously not assignable to the receiving object.

        Dim actualType As String
        Dim expectedType As String

        Try
            expectedType = FormatTypeName(toType).ToUpper
            actualType = FormatTypeName(fromType).ToUpper
            ' Equal names count as compatible, and so does an empty name on either side, because
            ' empty means the type is unknown. Both empty branches reach Return True.
            If expectedType = actualType OrElse expectedType = "" Then
            ElseIf actualType = "" Then
            Else
                GoTo checkSpecialCases
            End If
            Return True
checkSpecialCases:
            ' If the expected type is an object, it's always compatible.

            If expectedType = "OBJECT" Then Return True

            ' Some unique cases you need to look at.

            Select Case actualType
                ' By name only, floating-point values are accepted into Int32, Int16, INT and
                ' FLOAT targets, and Int32 into Int16 and INT. There is no range check.
                Case "DOUBLE", "FLOAT", "SINGLE"
                    If expectedType = "INT32" OrElse _
                        expectedType = "INT16" OrElse _
                        expectedType = "INT" OrElse _
                        expectedType = "FLOAT" Then Return True
                Case "INT32"
                    If expectedType = "INT16" OrElse expectedType = "INT" Then Return True
            End Select

            ' Elsewise, return compatible if the types end with the same
            ' name.

            Dim types As String() = Split(expectedType, ".")
            Dim labels As String() = Split(actualType, ".")
            If types(types.Length - 1) = labels(labels.Length - 1) Then Return True
            If IsSuperclass(fromType, toType) Then Return True
            If ImplementsInterface(fromType, toType) Then Return True
            Return False
        Catch e As Exception
            HandleException(e)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Answers only when both types resolve to ExternalType and the target is an interface. Names
    ''' are compared by FullName.
    ''' </summary>
    Private Function ImplementsInterface(ByVal implementingType As IIdentifierDefinition, ByVal interfaceType As IIdentifierDefinition) As Boolean
        ' Return True if implementingType implements interfaceType, else false. Only usable for the moment
        ' for binary files.

        Dim implementingExternalType As IIdentifierDefinition
        Dim interfaceExternalType As IIdentifierDefinition

        implementingExternalType = ReturnType(implementingType)
        interfaceExternalType = ReturnType(interfaceType)
        If Not implementingExternalType.IsExternalObject OrElse Not interfaceExternalType.IsExternalObject() Then Return False
        If Not DirectCast(interfaceExternalType, ExternalType).m_Type.IsInterface Then Return False
        For Each implementedInterface As System.Type In DirectCast(implementingExternalType, ExternalType).m_Type.GetInterfaces
            If implementedInterface.FullName = DirectCast(interfaceExternalType, ExternalType).FullName Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Mid(name, 8) drops the seven-character "System." prefix. For example, "System.Int32[]"
    ''' becomes "Int32" and "System.String&amp;" becomes "String".
    ''' </summary>
    Private Function FormatTypeName(ByVal iid As IIdentifierDefinition) As String
        Dim name As String

        name = TypeFullName(iid)

        ' Remove System from the front of the name and strip brackets

        If name Like "System.*" Then name = Mid(name, 8)
        name = name.Trim.Replace("[", "").Replace("]", "")
        name = name.Replace("&", "")
        FormatTypeName = name
    End Function

    ''' <summary>
    ''' Walks the child's Superclass chain, comparing FullName with the parent's. Unless both are
    ''' external types, the function returns its default value, False.
    ''' </summary>
    Private Function IsSuperclass(ByVal child As IIdentifierDefinition, ByVal parent As IIdentifierDefinition) As Boolean


        Dim childExternalType As IIdentifierDefinition
        Dim currentClass As IClassDefinition
        Dim parentExternalType As IIdentifierDefinition

        childExternalType = ReturnType(child)
        parentExternalType = ReturnType(parent)
        If childExternalType.IsExternalObject AndAlso parentExternalType.IsExternalObject Then
            currentClass = DirectCast(childExternalType, ExternalType).Superclass
            Do Until currentClass Is Nothing
                If currentClass.Fullname = DirectCast(parentExternalType, ExternalType).FullName Then Return True
                currentClass = currentClass.Superclass
            Loop
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns an empty string when the type cannot be resolved. TypesCompatible treats an empty
    ''' name as unknown.
    ''' </summary>
    Private Function TypeFullName(ByVal iid As IIdentifierDefinition) As String
        Dim iidType As IIdentifierDefinition

        iidType = ReturnType(iid)
        If iidType Is Nothing Then
            Return ""
        Else
            Return iidType.FullName
        End If
    End Function

    ''' <summary>
    ''' Prefers iid.Type.Type. Any exception along that chain falls back to iid.Type, and then to
    ''' Nothing.
    ''' </summary>
    Private Function ReturnType(ByVal iid As IIdentifierDefinition) As IIdentifierDefinition
        Dim returnIid As IIdentifierDefinition
        Try
            returnIid = iid.Type.Type
        Catch
            Try
                returnIid = iid.Type
            Catch
                returnIid = Nothing
            End Try
        End Try
        Return returnIid
    End Function

End Class
