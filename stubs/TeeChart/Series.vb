' Stand-in for the Steema TeeChart chart control, with only the members this program uses:
' the series (a line through its points) and their settings.
Namespace Styles

    Public Enum ArrowHeadStyles
        None
    End Enum

    Public Enum PointerStyles
        Rectangle
    End Enum

    Public Enum ValueListOrder
        Ascending
    End Enum

    Public Enum MarksStyles
        LabelValue
    End Enum

    Friend Structure SeriesPoint
        Public X As Double
        Public Y As Double
        Public Label As String
        Public Color As Color
    End Structure

    Public Class ValueList
        Public Property DataMember As String = ""
        Public Property DateTime As Boolean
        Public Property Order As ValueListOrder
    End Class

    Public Class MarksCallout
        Public Property ArrowHead As ArrowHeadStyles
        Public Property ArrowHeadSize As Integer
        Public ReadOnly Property Brush As New Drawing.ChartBrush
        Public Property Distance As Integer
        Public Property Draw3D As Boolean
        Public Property Length As Integer
        Public Property Style As PointerStyles
    End Class

    Public Class SeriesMarks
        Public ReadOnly Property Callout As New MarksCallout
    End Class

    Public Class SeriesPointer
        Public Property Style As PointerStyles
    End Class

    Public Class Series
        Friend Chart As TChart
        Friend ReadOnly Points As New List(Of SeriesPoint)

        Private fVisible As Boolean = True

        Public Property Title As String = ""
        Public Property Visible As Boolean
            Get
                Return fVisible
            End Get
            Set(value As Boolean)
                fVisible = value
                If Chart IsNot Nothing Then Chart.Invalidate()
            End Set
        End Property

        Public Property Color As Color = Color.Red
        Public Property ColorEach As Boolean
        Public ReadOnly Property LinePen As New Drawing.ChartPen
        Public ReadOnly Property Brush As New Drawing.ChartBrush
        Public ReadOnly Property Marks As New SeriesMarks
        Public ReadOnly Property Pointer As New SeriesPointer
        Public ReadOnly Property XValues As New ValueList
        Public ReadOnly Property YValues As New ValueList

        ' X is the number of points the series already holds.
        Public Sub Add(y As Double, label As String, colour As Color)
            Add(Points.Count, y, label, colour)
        End Sub

        Public Sub Add(x As Double, y As Double, label As String, colour As Color)
            ' Appends at the end and ignores XValues.Order in this stub, unlike TeeChart, which
            ' with an ascending order keeps points sorted by X.
            Points.Add(New SeriesPoint With {.X = x, .Y = y, .Label = label, .Color = colour})
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        Public Sub Clear()
            Points.Clear()
            If Chart IsNot Nothing Then Chart.Invalidate()
        End Sub

        ' A line through the points; with ColorEach each segment takes the colour of the
        ' point it ends at.
        Friend Sub Paint(g As Graphics)
            Dim bottom As Axis = Chart.Axes.Bottom, left As Axis = Chart.Axes.Left
            Dim x0 As Double = bottom.Minimum, x1 As Double = bottom.Maximum
            Dim y0 As Double = left.Minimum, y1 As Double = left.Maximum
            Using p As New Pen(Color, LinePen.Width)
                For i As Integer = 1 To Points.Count - 1
                    If ColorEach Then p.Color = Points(i).Color
                    g.DrawLine(p, bottom.ToPixel(Points(i - 1).X, x0, x1), left.ToPixel(Points(i - 1).Y, y0, y1),
                               bottom.ToPixel(Points(i).X, x0, x1), left.ToPixel(Points(i).Y, y0, y1))
                Next
            End Using
        End Sub
    End Class

    Public Class Line
        Inherits Series
    End Class

End Namespace
