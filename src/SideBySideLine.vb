''' <summary>
''' Holds one row of a side-by-side listing: a VbText string paired with a CsText string, plus a
''' separate line number for each side. The class only stores these four values through plain
''' properties and does no numbering, formatting or checking of its own, so callers must fill both
''' texts and numbers.
''' </summary>
Public NotInheritable Class SideBySideLine
    Inherits VBConverterObject
    Private g_VbText As String
    Private g_CsText As String

    ' Convenience line numbers for creating side-by-side line numbers.

    Private m_VbLineNbr As Integer
    Private m_CsLineNbr As Integer

    Public Property VbText() As String
        Get
            VbText = g_VbText
        End Get
        Set(ByVal Value As String)
            g_VbText = Value
        End Set
    End Property

    Public Property CsText() As String
        Get
            CsText = g_CsText
        End Get
        Set(ByVal Value As String)
            g_CsText = Value
        End Set
    End Property

    Public Property VbLineNbr() As Integer
        Get
            VbLineNbr = m_VbLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_VbLineNbr = Value
        End Set
    End Property

    Public Property CsLineNbr() As Integer
        Get
            CsLineNbr = m_CsLineNbr
        End Get
        Set(ByVal Value As Integer)
            m_CsLineNbr = Value
        End Set
    End Property
End Class
