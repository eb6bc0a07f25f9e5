''' <summary>
''' Keyword tokens for VB conversion functions, and statements that turn conversion calls into
''' target-language text. TypeConversionStatement.Match scans forward from a conversion token and
''' splits the parenthesised arguments at the top-level comma into an expression and a type name. It
''' then attaches itself to that token. Its ToTargetLanguage emits the bare expression, a
''' System.Convert call, a Parse call or a cast, depending on the conversion keyword, the target
''' type and the expression's type. CStrFunction matches a one-argument CStr call and either passes
''' its argument through or appends ToString(). The Custom event line classes never match a line.
''' </summary>
Public Class CustomToken
   Inherits KeywordToken

   Public Overrides ReadOnly Property Keyword() As String
      Get
         Return "Custom  Custom"
      End Get
   End Property

End Class

Public NotInheritable Class CTypeToken
   Inherits TypeConversionToken

   Public Overrides Function IsCTypeToken() As Boolean
      Return True
   End Function

   ''' <summary>
   ''' Returns empty text, so the CType keyword adds nothing to the output by itself.
   ''' </summary>
   Public Overrides ReadOnly Property Keyword() As String
      Get
         Return "CType"
      End Get
   End Property

   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

      Return ""
   End Function
End Class

Public NotInheritable Class TypeConversionStatement
   Inherits BuiltInStatement

   Private m_TargetType As String
   Private m_TypeNameTokens As StatementTokenCollection

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Created on first read, so Match can add tokens without checking for Nothing.
   ''' </summary>
   Property TypeNameTokens() As StatementTokenCollection
      Get
         If (m_TypeNameTokens Is Nothing) Then
            m_TypeNameTokens = New StatementTokenCollection
         End If
         Return m_TypeNameTokens
      End Get
      Set(ByVal Value As StatementTokenCollection)
         m_TypeNameTokens = Value
      End Set
   End Property

   Public Property TargetType() As String
      Get
         Return m_TargetType
      End Get
      Set(ByVal Value As String)
         m_TargetType = Value
      End Set
   End Property

   Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
      Me.AllTokens = tc
      Me.StartPos = startPos
      Dim conversionToken As Token = tc.Token(startPos)
      ' Matching only begins at a conversion keyword.
      If (Not conversionToken.IsTypeConversionToken) Then
         Return False
      End If
      ' Both the keyword and the token after it must exist; for example, with startPos 3 at least
      ' 5 tokens are needed so that indices 3 and 4 are valid.
      If (tc.ContentsCount < (startPos + 2)) Then
         Return False
      End If
      Dim parenToken As Token = CType(tc.Contents(startPos + 1), Token)
      If (Not parenToken.IsLeftParenToken) Then
         Return False
      End If
      ' depth counts nested parentheses, so only a comma outside them ends the expression. In
      ' CType(f(a, b), T) the tokens f ( a , b ) are kept: the inner comma is seen at depth 1, and
      ' the comma after the closing ) ends the loop at depth 0, with pos left on that comma.
      Dim depth As Integer = 0
      Me.Expression = New StatementTokenCollection
      Dim pos As Integer
      For pos = startPos + 2 To (tc.ContentsCount - 1)
         Dim expressionToken As Token = CType(tc.Contents(pos), Token)
         If expressionToken.IsLeftParenToken Then
            depth += 1
         End If
         If expressionToken.IsRightParenToken Then
            depth -= 1
         End If
         If (expressionToken.IsCommaToken AndAlso (depth = 0)) Then
            Exit For
         End If
         Me.Expression.Add(expressionToken)
      Next
      ' An empty first argument, as in CType(, T), is not a conversion call.
      If (Me.Expression.ContentsCount = 0) Then
         Return False
      End If
      Me.TargetType = ""
      depth = 0
      ' Starting at pos + 1 skips the separating comma. If no top-level comma was found, pos is
      ' already past the last index, so this loop does not run and the empty TargetType below
      ' rejects the match.
      For pos = (pos + 1) To (tc.ContentsCount - 1)
         Dim typeToken As Token = CType(tc.Contents(pos), Token)
         If typeToken.IsLeftParenToken Then
            depth += 1
         End If
         If typeToken.IsRightParenToken Then
            depth -= 1
         End If
         ' The closing parenthesis of the call takes depth to -1, while parentheses inside the
         ' type name are kept. For Integer() ) the ( raises depth to 1, the first ) brings it back
         ' to 0 and is added, and the last ) stops the loop.
         If (typeToken.IsRightParenToken AndAlso (depth = -1)) Then
            Exit For
         End If
         Me.TypeNameTokens.Add(typeToken)
         ' TargetType is assembled from each type token's own target-language text, not from the
         ' source spelling.
         Me.TargetType = (Me.TargetType & typeToken.ToTargetLanguage(""))
      Next
      If (Me.TargetType = "") Then
         Return False
      End If
      ' Parentheses in the type name become square brackets, so X() turns into X[].
      Me.TargetType = Replace(Me.TargetType, "(", "[")
      If Not IsNothing(Me.TargetType) Then
         Me.TargetType = Replace(Me.TargetType, ")", "]")
         If IsNothing(Me.TargetType) Then
            Me.TargetType = ""
         End If
      End If
      ' pos is left on the token that ended the type loop, which is the call's closing
      ' parenthesis.
      Me.EndingPos = pos
      ' Links the keyword token to this statement; the IsTypeConversionToken check above is what
      ' lets this cast succeed.
      CType(conversionToken, TypeConversionToken).Statement = Me
      Return True
   End Function

   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
      ' TryCast becomes an "as" expression that uses the bracketed TargetType, and DirectCast
      ' always becomes a plain cast, so neither uses System.Convert.
      If Me.FirstToken.IsTryCastToken Then
         Return Me.Expression.ToTargetLanguage("") + " as " + Me.TargetType
      End If
      If Me.FirstToken.IsDirectCastToken Then
         Return Me.CastToTargetType
      End If
      ' The comparison ignores case. Because TargetType holds target-language text, the cases
      ' cover short names such as BOOL and INT as well as framework names such as INT32. In each
      ' case an expression that already has that type is emitted unchanged. For example,
      ' TargetType int with an expression of type System.Int64 gives System.Convert.ToInt32(expr),
      ' while System.Int32 gives expr alone.
      Select Case Me.TargetType.ToUpper
         Case "STRING"
            If (Me.Expression.TypeToTargetType = "System.String") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToString(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "CHAR"
            If (Me.Expression.TypeToTargetType = "System.Char") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToChar(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "BOOL"
            If (Me.Expression.TypeToTargetType = "System.Boolean") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToBoolean(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "BOOLEAN"
            If (Me.Expression.TypeToTargetType = "System.Boolean") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToBoolean(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "DOUBLE"
            If (Me.Expression.TypeToTargetType = "System.Double") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToDouble(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "DATETIME"
            If (Me.Expression.TypeToTargetType = "System.DateTime") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToDateTime(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "DECIMAL"
            If (Me.Expression.TypeToTargetType = "System.Decimal") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToDecimal(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "INT"
            If (Me.Expression.TypeToTargetType = "System.Int32") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToInt32(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "INT32"
            If (Me.Expression.TypeToTargetType = "System.Int32") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToInt32(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "INT16"
            If (Me.Expression.TypeToTargetType = "System.Int16") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToInt16(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "INT64"
            If (Me.Expression.TypeToTargetType = "System.Int64") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToInt64(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "SBYTE"
            If (Me.Expression.TypeToTargetType = "System.SByte") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToSByte(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "SINGLE"
            If (Me.Expression.TypeToTargetType = "System.Single") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToSingle(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "UINT32"
            If (Me.Expression.TypeToTargetType = "System.UInt32") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToUInt32(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "UINT16"
            If (Me.Expression.TypeToTargetType = "System.UInt16") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToUInt16(" + Me.Expression.ToTargetLanguage("") + ")")
         Case "UINT64"
            If (Me.Expression.TypeToTargetType = "System.UInt64") Then
               Return Me.Expression.ToTargetLanguage("")
            End If
            Return ("System.Convert.ToUInt64(" + Me.Expression.ToTargetLanguage("") + ")")
      End Select
      ' For a type not listed above, a STRING source converted to an enum type becomes
      ' int.Parse(expr).
      If ((Me.Expression.TypeToTargetType.ToUpper = "STRING") AndAlso _
             Me.TypeNameTokens.Type.IsEnum) Then
         Return ("int.Parse(" + Me.Expression.ToTargetLanguage("") + ")")
      End If
      Return Me.CastToTargetType
   End Function

   ''' <summary>
   ''' Builds a C-style cast, but first drops it when the source and target types match and uses
   ''' Parse for some conversions from string.
   ''' </summary>
   Private Function CastToTargetType() As String
      ' Removes every @ from the target name before it is compared or emitted.
      Dim targetName As String = Me.TargetType.Replace("@", "")
      Dim expressionText As String = Me.Expression.ToTargetLanguage("")
      Dim sourceType As String = Me.Expression.TypeToTargetType
      ' Mid is 1-based and "System." is 7 characters long, so System.Int32 becomes Int32.
      If (sourceType Like "System.*") Then
         sourceType = Mid(sourceType, 8)
      End If
      ' The comparison ignores case, so target int32 with source System.Int32 returns the
      ' expression with no cast.
      If (targetName.ToUpper = sourceType.ToUpper) Then
         Return expressionText
      End If
      ' A string source with one of these numeric targets becomes a Parse call; for example,
      ' target double gives double.Parse(expr). Any other target falls through to a cast.
      If (sourceType.ToUpper = "STRING") Then
         Select Case targetName.ToUpper
            Case "INT"
               Return ("int.Parse(" + expressionText + ")")
            Case "INT32"
               Return ("Int32.Parse(" + expressionText + ")")
            Case "INT16"
               Return ("Int16.Parse(" + expressionText + ")")
            Case "DOUBLE"
               Return ("double.Parse(" + expressionText + ")")
            Case "FLOAT"
               Return ("float.Parse(" + expressionText + ")")
         End Select
      End If
      ' A lone identifier needs no extra parentheses, giving ((T) x). Any other expression is
      ' wrapped, as in ((T) (a + b)), so the cast applies to the whole expression.
      If ModMain.IsTargetIdentifier(expressionText) Then
         Return ("((" + targetName + ") " + expressionText + ")")
      End If
      Return ("((" + targetName + ") (" + expressionText + "))")
   End Function

End Class

Public NotInheritable Class CStrToken
   Inherits BuiltInFunctionToken

   Public Overrides Function IsCStrToken() As Boolean
      Return True
   End Function

   Public Overrides ReadOnly Property Keyword() As String
      Get
         Return "CStr"
      End Get
   End Property

   ''' <summary>
   ''' Emits only the method name, with no argument list.
   ''' </summary>
   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
      Return "System.Convert.ToString"
   End Function
End Class

Public Class CStrFunction
   Inherits BuiltInStatement

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
      ' Any exception raised while checking or parsing counts as no match instead of propagating.
      Try
         Me.AllTokens = tc
         Me.StartPos = startPos
         ' The checks run in order: first the name, then a single argument, and only then are the
         ' expression and the ending position parsed.
         If Not Me.IsStatementNamed("CStr") Then
            Return False
         End If
         If Not Me.HasOneArgument Then
            Return False
         End If
         Me.ParseExpression()
         Me.ParseEndingPos()
         Return True
      Catch ex As Exception
         Return False
      End Try
   End Function

   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
      Dim expressionStr As String = Me.Expression.ToTargetLanguage("")

      ' An argument that is already a string, or the literal null, is passed through unchanged,
      ' which avoids emitting null.ToString().
      If Me.HasOneStringArgument OrElse ( _
         expressionStr = "null" _
      ) Then
         Return expressionStr
      End If

      ' Any other expression gets ToString() appended; for example, count becomes
      ' count.ToString().
      Return expressionStr & ".ToString()"
   End Function
End Class

Public NotInheritable Class CSngToken
   Inherits BuiltInFunctionToken

   Public Overrides Function IsCSngToken() As Boolean
      Return True
   End Function

   Public Overrides ReadOnly Property Keyword() As String
      Get
         Return "CSng"
      End Get
   End Property

   ''' <summary>
   ''' Emits only the method name that replaces CSng.
   ''' </summary>
   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
      Return "System.Convert.ToSingle"
   End Function
End Class

Public NotInheritable Class CShortToken
   Inherits BuiltInFunctionToken

   Public Overrides Function IsCShortToken() As Boolean
      Return True
   End Function

   Public Overrides ReadOnly Property Keyword() As String
      Get
         Return "CShort"
      End Get
   End Property

   ''' <summary>
   ''' Emits only the method name that replaces CShort.
   ''' </summary>
   Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
      Return "System.Convert.ToInt16"
   End Function
End Class

Public Class CustomRemoveHandlerLine
   Inherits LogicalLine

   Sub New(ByVal ul As UndefinedLine)

   End Sub
   ''' <summary>
   ''' Always returns False, so no UndefinedLine is recognised as this line type.
   ''' </summary>
   Public Shared Function Match(ByVal ul As UndefinedLine) As Boolean
      Return False
   End Function

End Class

Public Class CustomRaiseEventLine
   Inherits LogicalLine

   Sub New(ByVal ul As UndefinedLine)

   End Sub
   ''' <summary>
   ''' Always returns False, so no UndefinedLine is recognised as this line type.
   ''' </summary>
   Public Shared Function Match(ByVal ul As UndefinedLine) As Boolean
      Return False
   End Function


End Class

Public Class CustomEventLine
   Inherits LogicalLine

   Sub New(ByVal ul As UndefinedLine)

   End Sub
   ''' <summary>
   ''' Always returns False, so no UndefinedLine is recognised as this line type.
   ''' </summary>
   Public Shared Function Match(ByVal ul As UndefinedLine) As Boolean
      Return False
   End Function

End Class

Public Class CustomAddHandlerLine
   Inherits LogicalLine

   Sub New(ByVal ul As UndefinedLine)

   End Sub
   ''' <summary>
   ''' Always returns False, so no UndefinedLine is recognised as this line type.
   ''' </summary>
   Public Shared Function Match(ByVal ul As UndefinedLine) As Boolean
      Return False
   End Function

End Class
