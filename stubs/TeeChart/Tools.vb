' Stand-in for the Steema TeeChart chart control, with only the members this program uses:
' the chart tools (a vertical cursor line and the marks tip).
Namespace Tools

    Public Enum CursorToolStyles
        Vertical
    End Enum

    Public MustInherit Class Tool
        Friend Chart As TChart

        Friend Overridable Sub Paint(g As Graphics)
        End Sub
    End Class

    Public Class CursorTool
        Inherits Tool
        Private fXValue As Double

        Public ReadOnly Property Pen As New Drawing.ChartPen
        Public Property Style As CursorToolStyles

        Public Property XValue As Double
            Get
                Return fXValue
            End Get
            Set(value As Double)
                fXValue = value
                If Chart IsNot Nothing Then Chart.Invalidate()
            End Set
        End Property

        ' A vertical line across the plotting area while the pen is visible.
        Friend Overrides Sub Paint(g As Graphics)
            If Not Pen.Visible Then Return
            Dim bottom As Axis = Chart.Axes.Bottom
            Dim r As Rectangle = Chart.ChartRect
            Dim x As Single = bottom.ToPixel(fXValue, bottom.Minimum, bottom.Maximum)
            Using p As New System.Drawing.Pen(Pen.Color, Pen.Width)
                g.DrawLine(p, x, r.Top, x, r.Bottom)
            End Using
        End Sub
    End Class

    Public Class MarksTip
        Inherits Tool
        Public Property Style As Styles.MarksStyles
    End Class

End Namespace
