' Stand-in for the Steema TeeChart chart control, with only the members this program uses:
' the bottom and left axes, their value <-> pixel mapping and their labels and titles.
Public Class Axes
    Public ReadOnly Property Bottom As Axis
    Public ReadOnly Property Left As Axis

    Friend Sub New(chart As TChart)
        Bottom = New Axis(chart, True)
        Left = New Axis(chart, False)
    End Sub
End Class

Public Class AxisLabels
    Public Property CustomSize As Integer
End Class

Public Class Axis
    Private ReadOnly chart As TChart
    Private ReadOnly horizontal As Boolean
    Private fAutomatic As Boolean = True
    Private fMinimum As Double
    Private fMaximum As Double = 1

    Public Property AutomaticMaximum As Boolean = True
    Public Property AutomaticMinimum As Boolean = True
    Public ReadOnly Property Labels As New AxisLabels
    Public ReadOnly Property Title As New Title

    Friend Sub New(chart As TChart, horizontal As Boolean)
        Me.chart = chart
        Me.horizontal = horizontal
    End Sub

    ' When True the axis spans the points of the visible series.
    Public Property Automatic As Boolean
        Get
            Return fAutomatic
        End Get
        Set(value As Boolean)
            fAutomatic = value
            chart.Invalidate()
        End Set
    End Property

    Public Property Minimum As Double
        Get
            If fAutomatic Then Return DataRange()(0)
            Return fMinimum
        End Get
        Set(value As Double)
            fMinimum = value
            chart.Invalidate()
        End Set
    End Property

    Public Property Maximum As Double
        Get
            If fAutomatic Then Return DataRange()(1)
            Return fMaximum
        End Get
        Set(value As Double)
            fMaximum = value
            chart.Invalidate()
        End Set
    End Property

    Public Sub SetMinMax(min As Double, max As Double)
        fAutomatic = False
        fMinimum = min
        fMaximum = max
        chart.Invalidate()
    End Sub

    ' Pixel -> value: the inverse of ToPixel over the current range.
    Public Function CalcPosPoint(pixel As Integer) As Double
        Dim r As Rectangle = chart.ChartRect
        Dim min As Double = Minimum, max As Double = Maximum
        If horizontal Then Return min + (pixel - r.Left) / r.Width * (max - min)
        Return min + (r.Bottom - pixel) / r.Height * (max - min)
    End Function

    ' Value -> pixel for the range min..max; screen Y grows downward, so on the left axis
    ' max is the top of the plotting area.
    Friend Function ToPixel(value As Double, min As Double, max As Double) As Single
        Dim r As Rectangle = chart.ChartRect
        If horizontal Then Return CSng(r.Left + (value - min) / (max - min) * r.Width)
        Return CSng(r.Bottom - (value - min) / (max - min) * r.Height)
    End Function

    ' Min and max X (bottom) or Y (left) over the visible series' points.
    Private Function DataRange() As Double()
        Dim min As Double = Double.MaxValue, max As Double = Double.MinValue
        For Each s As Styles.Series In chart.Series
            If s.Visible Then
                For Each p As Styles.SeriesPoint In s.Points
                    Dim v As Double = If(horizontal, p.X, p.Y)
                    min = Math.Min(min, v)
                    max = Math.Max(max, v)
                Next
            End If
        Next
        If min > max Then Return {0, 1}
        If min = max Then Return {min, min + 1}
        Return {min, max}
    End Function

    ' Five value labels with ticks, then the title (rotated on the left axis).
    Friend Sub Paint(g As Graphics)
        Dim r As Rectangle = chart.ChartRect
        Dim min As Double = Minimum, max As Double = Maximum
        For i As Integer = 0 To 4
            Dim v As Double = min + (max - min) * i / 4
            Dim p As Single = ToPixel(v, min, max)
            Dim text As String = v.ToString("0.##")
            Dim size As SizeF = g.MeasureString(text, chart.Font)
            If horizontal Then
                g.DrawLine(Pens.Gray, p, r.Bottom, p, r.Bottom + 3)
                g.DrawString(text, chart.Font, Brushes.Black, p - size.Width / 2, r.Bottom + 3)
            Else
                g.DrawLine(Pens.Gray, r.Left - 3, p, r.Left, p)
                g.DrawString(text, chart.Font, Brushes.Black, r.Left - 3 - size.Width, p - size.Height / 2)
            End If
        Next
        Using f As Font = Title.Font.ToFont(), b As New SolidBrush(Title.Font.Brush.Color)
            Dim size As SizeF = g.MeasureString(Title.Text, f)
            If horizontal Then
                g.DrawString(Title.Text, f, b, r.Left + (r.Width - size.Width) / 2, chart.ClientSize.Height - size.Height)
            Else
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.TranslateTransform(0, r.Top + (r.Height + size.Width) / 2)
                g.RotateTransform(-90)
                g.DrawString(Title.Text, f, b, 0, 0)
                g.Restore(state)
            End If
        End Using
    End Sub
End Class
