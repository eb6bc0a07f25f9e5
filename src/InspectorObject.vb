' Name and value pair with no behavior beyond its two properties; the second constructor chains to
' the empty one and then sets both.
Option Strict On
Option Explicit On

Public NotInheritable Class InspectorObject
    Inherits VBConverterObject

    Private m_Name As String
    Private m_Value As Object

    Public Sub New()
    End Sub
    Public Sub New(ByVal name As String, ByVal value As Object)
        Me.New()
        Me.Name = name
        Me.Value = value
    End Sub

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    ''' <summary>
    ''' Value is typed as Object, so any kind of value can be stored.
    ''' </summary>
    Public Property Value() As Object
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Object)
            m_Value = Value
        End Set
    End Property

End Class
