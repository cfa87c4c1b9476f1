' Stand-in for the Steema TeeChart chart control, with only the members this program uses:
' the chart control itself, its series and tool lists and its direct drawing surface.
Public Class TChart
    Inherits Control

    Public ReadOnly Property Aspect As New Aspect
    Public ReadOnly Property Axes As New Axes(Me)
    Public ReadOnly Property Header As New Title
    Public ReadOnly Property Legend As New Legend
    Public ReadOnly Property Panel As New Panel
    Public ReadOnly Property Panning As New Panning
    Public ReadOnly Property Series As New SeriesCollection(Me)
    Public ReadOnly Property Tools As New ToolCollection(Me)
    Public ReadOnly Property Walls As New Drawing.Shape
    Public ReadOnly Property Zoom As New Zoom
    Public ReadOnly Property Graphics3D As New Graphics3D(Me)

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                 ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw, True)
    End Sub

    ' The plotting area the axes map onto, leaving margins for axis labels and titles.
    Friend ReadOnly Property ChartRect As Rectangle
        Get
            ' Fixed margins in this stub, unlike TeeChart, which sizes the plotting area from its
            ' labels, titles, legend and header.
            Return Rectangle.FromLTRB(45, 10, ClientSize.Width - 15, ClientSize.Height - 32)
        End Get
    End Property

    ''' <summary>
    ''' Draws no header, legend or walls in this stub, unlike TeeChart, which paints them while they
    ''' are visible.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = ChartRect
        Using b As New SolidBrush(Panel.Brush.Color)
            g.FillRectangle(b, ClientRectangle)
        End Using
        g.DrawRectangle(Pens.Gray, r)
        Axes.Bottom.Paint(g)
        Axes.Left.Paint(g)
        g.SetClip(r)
        For Each s As Styles.Series In Series
            If s.Visible Then s.Paint(g)
        Next
        For Each t As Tools.Tool In Tools.List
            t.Paint(g)
        Next
        g.ResetClip()
    End Sub
End Class

Public Enum ScrollModes
    None
End Enum

Public Class Aspect
    ''' <summary>
    ''' Stored only; this stub always paints flat, unlike TeeChart, which draws in 3D while this is
    ''' True.
    ''' </summary>
    Public Property View3D As Boolean = True
End Class

Public Class Panning
    ''' <summary>
    ''' Defaults to None here, unlike TeeChart, whose default allows panning both ways.
    ''' </summary>
    Public Property Allow As ScrollModes
End Class

Public Class Zoom
    ''' <summary>
    ''' Stored only: this stub has no mouse zoom of its own, unlike TeeChart, which zooms on a left
    ''' drag while Allow is True.
    ''' </summary>
    Public Property Allow As Boolean = True
End Class

Public Class SeriesCollection
    Private ReadOnly chart As TChart
    Private ReadOnly list As New List(Of Styles.Series)

    Friend Sub New(chart As TChart)
        Me.chart = chart
    End Sub

    Public Function Add(series As Styles.Series) As Styles.Series
        series.Chart = chart
        list.Add(series)
        chart.Invalidate()
        Return series
    End Function

    Public Sub Clear()
        list.Clear()
        chart.Invalidate()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As Styles.Series
        Get
            Return list(index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of Styles.Series)
        Return list.GetEnumerator()
    End Function
End Class

Public Class ToolCollection
    Private ReadOnly chart As TChart
    Friend ReadOnly List As New List(Of Tools.Tool)

    Friend Sub New(chart As TChart)
        Me.chart = chart
    End Sub

    Public Sub Add(tool As Tools.Tool)
        tool.Chart = chart
        List.Add(tool)
        chart.Invalidate()
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As Tools.Tool
        Get
            Return List(index)
        End Get
    End Property
End Class

' Draws straight onto the chart's window, outside painting (the zoom box while dragging).
Public Class Graphics3D
    Private ReadOnly chart As TChart
    Public ReadOnly Property Pen As New Drawing.ChartPen
    Public ReadOnly Property Brush As New Drawing.ChartBrush

    Friend Sub New(chart As TChart)
        Me.chart = chart
    End Sub

    Public Sub Rectangle(x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer)
        Dim r As System.Drawing.Rectangle = System.Drawing.Rectangle.FromLTRB(
            Math.Min(x0, x1), Math.Min(y0, y1), Math.Max(x0, x1), Math.Max(y0, y1))
        Using g As Graphics = chart.CreateGraphics()
            If Brush.Visible Then
                Using b As New SolidBrush(Brush.Color)
                    g.FillRectangle(b, r)
                End Using
            End If
            If Pen.Visible Then
                Using p As New System.Drawing.Pen(Pen.Color, Pen.Width)
                    g.DrawRectangle(p, r)
                End Using
            End If
        End Using
    End Sub
End Class
