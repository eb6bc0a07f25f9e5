''' <summary>
''' Token collection that keeps a back-reference to its owning LineAbstract. The one-argument
''' constructor or the Line property sets it.
''' </summary>
Public MustInherit Class LineTokenCollection
	Inherits TokenCollection
	Private m_line As LineAbstract
	Protected Sub New()
		MyBase.New()
	End Sub
	Protected Sub New(Line As LineAbstract)
		MyBase.New()
		Me.Line = Line
	End Sub
	Public Property Line() As LineAbstract
		Get
			Line = m_line
		End Get
		Set(Value As LineAbstract)
			m_line = Value
		End Set
	End Property
End Class
