' Recognizes a CHR call whose single argument is an integer literal below 128, and turns it into a
' quoted character literal for the target language. Match walks the four tokens CHR ( n ) and
' stores the argument and the CHR token. ToTargetLanguage later reads both, so Match must have
' succeeded first.
Option Strict On

Public NotInheritable Class ChrFunction
	Inherits BuiltInStatement

	''' <summary>
	''' The argument is kept as text and converted back to an integer on each read of Number.
	''' </summary>
	Private m_Number As String
	Public Property Number() As Integer
		Get
			Return CInt(Me.m_Number)
		End Get

		Set(ByVal Value As Integer)
			Me.m_Number = CStr(Value)
		End Set
	End Property

	Private m_chrToken As IdentifierReferenceToken
	Public Property ChrToken() As IdentifierReferenceToken
		Get
			Return Me.m_chrToken
		End Get

		Set(ByVal Value As IdentifierReferenceToken)
			Me.m_chrToken = Value
		End Set
	End Property

	Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
		Try
			'Format is: CHR(intTypeToken)
			Dim t As Token
			t = tc.Token(startPos)
			If Not t.IsIdentifierReferenceToken Then
				Return False
			End If

			Me.ChrToken = DirectCast(t, IdentifierReferenceToken)

			If t.Value.ToUpper = "CHR" Then
				If t.NextLogicalToken.IsLeftParenToken Then
					If t.NextLogicalToken.NextLogicalToken.IsIntegerTypeToken Then
						If t.NextLogicalToken.NextLogicalToken.NextLogicalToken.IsRightParenToken Then
							Me.Number = CInt(DirectCast(t.NextLogicalToken.NextLogicalToken, ValueToken).Value)
							If Me.Number < 128 Then
								' EndingPos is the last of the four matched tokens: with CHR at
								' startPos, the closing paren is at startPos + 3.
								Me.EndingPos = startPos + 3	'Account for ( and )
								Return True
							End If
						End If
					End If
				End If
			End If
			Return False
		Catch ex As System.Exception
			' Any exception while walking or converting the tokens counts as no match.
			Return False
		End Try


	End Function

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

           Dim value As String
           Select Case Me.Number
               Case 0
                   value = "\0"
               Case 7
                   value = "\a"
               Case 8
                   value = "\b"
               Case 9
                   value = "\t"
               Case 10
                   value = "\n"
               Case 11
                   value = "\u000B"
               Case 12
                   value = "\f"
               Case 13
                   value = "\r"
               Case Else
                   value = Hex(Me.Number)
                   If value.Length = 1 Then
                       value = "\u000" & value
                   Else
                       value = "\u00" & value
                   End If
           End Select
           ' Double quotes are used when the CHR sits in a constant declaration whose first
           ' definition's type translates to String. Otherwise the value is emitted as a
           ' single-quoted character.
           If Me.ChrToken.LogicalLine.IsConstantDeclarationLine Then
               Dim dec As ConstantDeclarationLine
               dec = CType(Me.ChrToken.LogicalLine, ConstantDeclarationLine)
               Dim def As ConstantDefinition
               def = CType(dec.Definitions(0), ConstantDefinition)
               If def.Type.ToTargetLanguage.ToUpper = "STRING" Then
                   Return """" & value & """"
               End If
           End If
           Return "'" & value & "'"
	End Function

End Class
