''' <summary>
''' Group of same-named definitions from which one overload is chosen for a call.
''' BestMatchForArguments scores each item with ScoreDefinition and keeps the first strictly highest
''' score. Because the best score starts at zero, it returns Nothing for an empty group or when no
''' item scores above zero.
''' </summary>
Public NotInheritable Class SameNamedMethods
	Inherits VBConverterObjectCollection

	Private m_MethodName As String
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal methodName As String)
		Me.New()
		Me.MethodName = methodName
	End Sub
	Public Property MethodName() As String
		Get
			Return m_MethodName
		End Get
		Set(ByVal Value As String)
			m_MethodName = Value
		End Set
	End Property

	Public Function BestMatchForArguments(ByVal a As ArgumentCollection) As IIdentifierDefinition
		Dim result As IIdentifierDefinition = Nothing
		Dim i As IIdentifierDefinition
		Dim bestScore As Integer = 0
		Dim thisScore As Integer = -1
		For Each i In Me.Contents
			thisScore = ScoreDefinition(i, a)
			If thisScore > bestScore Then
				bestScore = thisScore
				result = i
			End If
		Next
		Return result
	End Function

End Class 'SameNamedMethods
