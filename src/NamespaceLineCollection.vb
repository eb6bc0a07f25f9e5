''' <summary>
''' Holds every NamespaceLine registered under one namespace name, plus module and class line
''' collections for that namespace; NamespaceNameToken.ResolveTerm walks both Contents and Modules.
''' Each getter creates an empty collection when its field is Nothing, so a read never returns
''' Nothing, even right after a setter stored Nothing.
''' </summary>
Public NotInheritable Class NamespaceLineCollection
    Inherits LogicalLineCollection

#Region "Member Variables"

    Private m_Modules As ModuleLineCollection
    Private m_Classes As ClassLineCollection
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"
    Public Property Modules() As ModuleLineCollection
        Get
            If IsNothing(m_Modules) Then
                m_Modules = New ModuleLineCollection
            End If
            Return m_Modules
        End Get
        Set(ByVal Value As ModuleLineCollection)
            m_Modules = Value
        End Set
    End Property
    Public Property Classes() As ClassLineCollection
        Get
            If IsNothing(m_Classes) Then
                m_Classes = New ClassLineCollection
            End If
            Return m_Classes
        End Get
        Set(ByVal Value As ClassLineCollection)
            m_Classes = Value
        End Set
    End Property
#End Region

End Class
