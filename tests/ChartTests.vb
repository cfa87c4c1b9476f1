''' <summary>
''' Zoom, reset and pan through the charts' own mouse handlers in Form1, and the cursors through a
''' click on the log.
''' </summary>
Public Class ChartTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new ChartTests for each test, so every test starts from a fresh Form1, which
    ''' Dispose closes.
    ''' </summary>
    Private ReadOnly form As Form1 = OpenForm1()
    Private ReadOnly temp As Steema.TeeChart.TChart = form.tchartTemp
    Private ReadOnly hum As Steema.TeeChart.TChart = form.tchartHum

    ''' <summary>
    ''' Ten points per chart at X 0 to 9, so the automatic bottom axes span 0 to 9; each log row's
    ''' first cell is its X.
    ''' </summary>
    Public Sub New()
        For x = 0 To 9
            temp.Series(0).Add(x, 20 + x, "", Color.Red)
            hum.Series(0).Add(x, 50 + x, "", Color.Blue)
            form.dgviewLog.Rows.Add(x, "10:00:0" & x)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    ''' <summary>
    ''' A press, one move and a release at the end point, so Form1's handlers see one whole drag.
    ''' </summary>
    Private Shared Sub Mouse(chart As Steema.TeeChart.TChart, buttons As MouseButtons, x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer)
        Raise(chart, "OnMouseDown", New MouseEventArgs(buttons, 1, x0, y0, 0))
        Raise(chart, "OnMouseMove", New MouseEventArgs(buttons, 0, x1, y1, 0))
        Raise(chart, "OnMouseUp", New MouseEventArgs(buttons, 1, x1, y1, 0))
    End Sub

    Private Shared Sub AssertRange(axis As Steema.TeeChart.Axis, minimum As Double, maximum As Double)
        ' Compared to six decimal places, since the expected ends come from CalcPosPoint.
        Assert.Equal(minimum, axis.Minimum, 6)
        Assert.Equal(maximum, axis.Maximum, 6)
    End Sub

    <Fact>
    Public Sub LeftDragDownAndRightZoomsBothBottomAxesAndThatChartsLeftAxis()
        ' Taken before the drag, from the pixels the drag uses; pixel 120 lies lower than 40, so
        ' y1 is the smaller value and becomes the new minimum.
        Dim x0 = temp.Axes.Bottom.CalcPosPoint(100), x1 = temp.Axes.Bottom.CalcPosPoint(200)
        Dim y0 = temp.Axes.Left.CalcPosPoint(40), y1 = temp.Axes.Left.CalcPosPoint(120)
        Mouse(temp, MouseButtons.Left, 100, 40, 200, 120)
        AssertRange(temp.Axes.Bottom, x0, x1)
        AssertRange(hum.Axes.Bottom, x0, x1)
        AssertRange(temp.Axes.Left, y1, y0)
        ' The humidity chart's left axis keeps its range; only the chart dragged on zooms
        ' vertically.
        AssertRange(hum.Axes.Left, 0, 100)
    End Sub

    <Fact>
    Public Sub LeftDragUpAndLeftResetsBothCharts()
        Mouse(hum, MouseButtons.Left, 100, 40, 200, 120)
        Assert.False(temp.Axes.Bottom.Automatic)
        ' The reverse drag, up and to the left, resets: both bottom axes return to automatic, and
        ' the left axes to 0..60 and 0..100.
        Mouse(hum, MouseButtons.Left, 200, 120, 100, 40)
        Assert.True(temp.Axes.Bottom.Automatic)
        Assert.True(hum.Axes.Bottom.Automatic)
        AssertRange(temp.Axes.Bottom, 0, 9)
        AssertRange(temp.Axes.Left, 0, 60)
        AssertRange(hum.Axes.Left, 0, 100)
    End Sub

    <Fact>
    Public Sub RightDragPansBothBottomAxesTogether()
        ' A 50-pixel drag to the left moves the range up by the value 50 pixels span, so 0..9
        ' becomes shift..9+shift.
        Dim shift = temp.Axes.Bottom.CalcPosPoint(200) - temp.Axes.Bottom.CalcPosPoint(150)
        Mouse(temp, MouseButtons.Right, 200, 50, 150, 50)
        AssertRange(temp.Axes.Bottom, shift, 9 + shift)
        AssertRange(hum.Axes.Bottom, shift, 9 + shift)
        AssertRange(temp.Axes.Left, 0, 60)
    End Sub

    <Fact>
    Public Sub ALogRowClickPutsBothCursorsThereAndACursorOutsideTheRangeHides()
        Dim cursors = {CType(temp.Tools(0), Steema.TeeChart.Tools.CursorTool), CType(hum.Tools(0), Steema.TeeChart.Tools.CursorTool)}
        form.dgviewLog.ClearSelection()
        form.dgviewLog.Rows(3).Selected = True
        Raise(form.dgviewLog, "OnClick", EventArgs.Empty)
        Assert.All(cursors, Sub(c) Assert.Equal(3.0, c.XValue))
        Assert.All(cursors, Sub(c) Assert.True(c.Pen.Visible))
        ' A 450-pixel drag to the right pans to smaller X until X 3 leaves the range, which hides
        ' both cursors.
        Mouse(hum, MouseButtons.Right, 50, 50, 500, 50)
        Assert.All(cursors, Sub(c) Assert.False(c.Pen.Visible))
    End Sub
End Class
