''' <summary>
''' Abstract base for Option statements. Parse stores the third logical token in Value, so Option
''' Strict On leaves the On token there. ShouldConvertToTargetLanguage is always False, so every
''' subclass that does not override it produces no output. The Value setter lets callers replace the
''' parsed token afterwards.
''' </summary>
Public MustInherit Class OptionLine
    Inherits NonAggregateLogicalLine

#Region "Member Variables"
    Private m_value As Token
#End Region

#Region "Constructors"
    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Interface Functions"
    Public Overrides Function IsOptionLine() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    Public Property Value() As Token
        Get
            Return m_value
        End Get
        Set(ByVal Value As Token)
            m_value = Value
        End Set
    End Property
#End Region

#Region "Parse Functions"
    Protected Overrides Function Parse() As Boolean
        Value = ThirdLogicalToken
        Return True
    End Function
#End Region

    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
