' Stand-in for the third-party pie chart control System.Drawing.PieChart.PieChartControl, which
' cannot be had here. It has only the members that frmConvertingMultipleProjects sets, and draws a
' plain flat pie: one slice per value, in its color, within the margins, from InitialAngle on.

Namespace System.Drawing.PieChart

    ''' <summary>
    ''' A pie chart control. Each value in Values is drawn as a slice whose sweep is its share of
    ''' the total, in the color of the same index in Colors, pushed out from the centre by its
    ''' SliceRelativeDisplacements entry (a fraction of the radius).
    ''' </summary>
    Public Class PieChartControl
        Inherits System.Windows.Forms.Control

        Private m_Values As Decimal()
        ''' <summary>
        ''' The slice values. The chart repaints when they are set.
        ''' </summary>
        Public Property Values() As Decimal()
            Get
                Return m_Values
            End Get
            Set(ByVal Value As Decimal())
                m_Values = Value
                Invalidate()
            End Set
        End Property

        Private m_Colors As Color()
        ''' <summary>
        ''' The fill color of each slice, by the index of its value.
        ''' </summary>
        Public Property Colors() As Color()
            Get
                Return m_Colors
            End Get
            Set(ByVal Value As Color())
                m_Colors = Value
                Invalidate()
            End Set
        End Property

        Private m_Texts As String()
        ''' <summary>
        ''' The name of each slice, by the index of its value.
        ''' </summary>
        Public Property Texts() As String()
            Get
                Return m_Texts
            End Get
            Set(ByVal Value As String())
                m_Texts = Value
            End Set
        End Property

        Private m_ToolTips As String()
        ''' <summary>
        ''' The tool tip of each slice, by the index of its value.
        ''' </summary>
        Public Property ToolTips() As String()
            Get
                Return m_ToolTips
            End Get
            Set(ByVal Value As String())
                m_ToolTips = Value
            End Set
        End Property

        Private m_SliceRelativeDisplacements As Single()
        ''' <summary>
        ''' How far each slice is pushed out from the centre, as a fraction of the radius. For
        ''' example, 0.2 moves a slice out by a fifth of the radius along its middle.
        ''' </summary>
        Public Property SliceRelativeDisplacements() As Single()
            Get
                Return m_SliceRelativeDisplacements
            End Get
            Set(ByVal Value As Single())
                m_SliceRelativeDisplacements = Value
                Invalidate()
            End Set
        End Property

        Private m_SliceRelativeHeight As Single
        ''' <summary>
        ''' The height of the pie relative to its radius. The flat pie drawn here does not use it.
        ''' </summary>
        Public Property SliceRelativeHeight() As Single
            Get
                Return m_SliceRelativeHeight
            End Get
            Set(ByVal Value As Single)
                m_SliceRelativeHeight = Value
            End Set
        End Property

        Private m_InitialAngle As Single
        ''' <summary>
        ''' The angle in degrees, clockwise from the x axis, where the first slice starts. -90 is
        ''' the top.
        ''' </summary>
        Public Property InitialAngle() As Single
            Get
                Return m_InitialAngle
            End Get
            Set(ByVal Value As Single)
                m_InitialAngle = Value
                Invalidate()
            End Set
        End Property

#Region "Margins"
        Private m_LeftMargin As Single
        ''' <summary>
        ''' The space in pixels kept free at the left of the control.
        ''' </summary>
        Public Property LeftMargin() As Single
            Get
                Return m_LeftMargin
            End Get
            Set(ByVal Value As Single)
                m_LeftMargin = Value
                Invalidate()
            End Set
        End Property

        Private m_RightMargin As Single
        ''' <summary>
        ''' The space in pixels kept free at the right of the control.
        ''' </summary>
        Public Property RightMargin() As Single
            Get
                Return m_RightMargin
            End Get
            Set(ByVal Value As Single)
                m_RightMargin = Value
                Invalidate()
            End Set
        End Property

        Private m_TopMargin As Single
        ''' <summary>
        ''' The space in pixels kept free at the top of the control.
        ''' </summary>
        Public Property TopMargin() As Single
            Get
                Return m_TopMargin
            End Get
            Set(ByVal Value As Single)
                m_TopMargin = Value
                Invalidate()
            End Set
        End Property

        Private m_BottomMargin As Single
        ''' <summary>
        ''' The space in pixels kept free at the bottom of the control.
        ''' </summary>
        Public Property BottomMargin() As Single
            Get
                Return m_BottomMargin
            End Get
            Set(ByVal Value As Single)
                m_BottomMargin = Value
                Invalidate()
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Draws the pie as a circle centred in the area inside the margins, made small enough
        ''' that the most displaced slice still fits. Nothing is drawn until there are values,
        ''' colors and a total above zero.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If m_Values Is Nothing OrElse m_Colors Is Nothing Then Return

            Dim total As Decimal = 0
            For Each v As Decimal In m_Values
                total += v
            Next
            If total <= 0 Then Return

            Dim maxDisplacement As Single = 0
            For i As Integer = 0 To m_Values.Length - 1
                maxDisplacement = Math.Max(maxDisplacement, Displacement(i))
            Next

            Dim width As Single = ClientSize.Width - m_LeftMargin - m_RightMargin
            Dim height As Single = ClientSize.Height - m_TopMargin - m_BottomMargin
            Dim radius As Single = Math.Min(width, height) / 2 / (1 + maxDisplacement)
            If radius <= 0 Then Return
            Dim centreX As Single = m_LeftMargin + width / 2
            Dim centreY As Single = m_TopMargin + height / 2

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim startAngle As Single = m_InitialAngle
            For i As Integer = 0 To m_Values.Length - 1
                Dim sweep As Single = CSng(m_Values(i) / total * 360)
                ' The slice moves out along the line through its middle.
                Dim middle As Double = (startAngle + sweep / 2) * Math.PI / 180
                Dim offset As Single = Displacement(i) * radius
                Dim x As Single = centreX + offset * CSng(Math.Cos(middle)) - radius
                Dim y As Single = centreY + offset * CSng(Math.Sin(middle)) - radius
                Using brush As New SolidBrush(m_Colors(i))
                    e.Graphics.FillPie(brush, x, y, 2 * radius, 2 * radius, startAngle, sweep)
                End Using
                startAngle += sweep
            Next
        End Sub

        ''' <summary>
        ''' The displacement of slice i, or 0 when none is given for it.
        ''' </summary>
        Private Function Displacement(ByVal i As Integer) As Single
            If m_SliceRelativeDisplacements Is Nothing OrElse i >= m_SliceRelativeDisplacements.Length Then Return 0
            Return m_SliceRelativeDisplacements(i)
        End Function

    End Class

End Namespace
