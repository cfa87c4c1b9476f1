''' <summary>
''' The jobs of the main window and its dialogs, each through Form1 as the program joins them.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Set by each test; Dispose skips a form that is already closed, as the closing test closes
    ''' its own.
    ''' </summary>
    Private form As Form1

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
    End Sub

    ''' <summary>
    ''' Series titles in series order, to check which series the device list built.
    ''' </summary>
    Private Shared Function Titles(chart As Steema.TeeChart.TChart) As String()
        Return Enumerable.Range(0, chart.Series.Count).Select(Function(i) chart.Series(i).Title).ToArray()
    End Function

    ' Each series' points as "x:y x:y ...", in series order.
    Private Shared Function Points(chart As Steema.TeeChart.TChart) As String()
        ' Y goes through CSng before & formats it under the current culture, so 60.2 prints as
        ' "60.2", or as "60,2" under de-DE.
        Return Enumerable.Range(0, chart.Series.Count).Select(Function(i) String.Join(" ", chart.Series(i).Points.Select(Function(p) p.X & ":" & CSng(p.Y)))).ToArray()
    End Function

    ''' <summary>
    ''' Count points at X 0 up to count-1 that share one Y text: Line(2, "21.25") gives "0:21.25
    ''' 1:21.25".
    ''' </summary>
    Private Shared Function Line(count As Integer, y As String) As String
        Return String.Join(" ", Enumerable.Range(0, count).Select(Function(x) x & ":" & y))
    End Function

    ''' <summary>
    ''' The row's cell values as strings, so whole rows compare as arrays.
    ''' </summary>
    Private Shared Function Cells(row As DataGridViewRow) As String()
        Return row.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()
    End Function

    <Fact>
    Public Sub StartBuildsTheLogFromTheDeviceListAndShowsTheGatewayState()
        form = OpenForm1()
        ' SN and Time come first, then T_ for each temperature device and H_ for each humidity
        ' one; Both gives both columns, and the disabled Off row gives none.
        Assert.Equal({"SN", "Time", "T_Temp1", "H_Hum1", "T_Both", "H_Both", "T_Gone"}, form.dgviewLog.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        ' One series per log column, in the same order as the columns.
        Assert.Equal({"Temp1", "Both", "Gone"}, Titles(form.tchartTemp))
        Assert.Equal({"Hum1", "Both"}, Titles(form.tchartHum))
        Pump(Function() form.tsb_ConnectState.Text = "Device Connected.")
        Assert.Equal("SN: 123456", form.tslDeviceUID.Text)
        ' Removing the gateway file takes the connection away, and the shown SN is cleared.
        IO.File.Delete(GatewayFile)
        Pump(Function() form.tsb_ConnectState.Text = "Device Disconnected.")
        Assert.Equal("", form.tslDeviceUID.Text)
    End Sub

    <Fact>
    Public Sub OptionsOkStoresTheFourValuesAndCancelLeavesThem()
        form = OpenForm1()
        Dim shown As Decimal
        ' Set up before the click that shows the dialog, because the dialog runs inside that
        ' click.
        WhenShown(Of OptionDlg)(
            Sub(d)
                d.numKeepAlive.Value = 3
                d.numSamplePeriod.Value = 7
                d.chkEnableError.Checked = True
                d.lblClr_ErrorLine.BackColor = Color.Blue
                d.OK_Button.PerformClick()
            End Sub)
        form.tsbOption.PerformClick()
        WhenShown(Of OptionDlg)(
            Sub(d)
                ' Read on the second opening: the dialog shows 3, the value OK stored.
                shown = d.numKeepAlive.Value
                d.numKeepAlive.Value = 9
                d.chkEnableError.Checked = False
                d.Cancel_Button.PerformClick()
            End Sub)
        form.tsbOption.PerformClick()
        Assert.Equal(3D, shown)
        ' Cancel kept 3 and the ticked error line, though 9 and unticked were entered.
        Assert.Equal({3D, 7D}, {Settings.KEEPALIVE_TIME, Settings.SAMPLE_TIME})
        Assert.True(Settings.CHK_ERRORLINE)
        ' Compared by ARGB, since Color equality also compares names, and Color.Blue would not
        ' equal an unnamed colour with the same value.
        Assert.Equal(Color.Blue.ToArgb(), Settings.CLR_ERRORLINE.ToArgb())
    End Sub

    <Fact>
    Public Sub DeviceListIsEditedSavedLoadedAndKeptBesideTheProgram()
        form = OpenForm1()
        Dim saved = IO.Path.Combine(IO.Path.GetTempPath(), "devicelist-test.dat")
        Dim snAfterDel As String = "", rowsAfterClear As Integer = -1
        IO.File.Delete(saved)
        WhenShown(Of Device_Manage)(
            Sub(d)
                d.dgviewDevice.ClearSelection()
                d.dgviewDevice.Rows(0).Selected = True
                d.btDel.PerformClick()
                ' Deleting the first row renumbers the rest, so the SNs read 1 2 3 4.
                snAfterDel = String.Join(" ", d.dgviewDevice.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
                ' AddItemDlg opens inside Device_Manage's handler, through btAdd further down.
                WhenShown(Of AddItemDlg)(
                    Sub(a)
                        a.tbName.Text = "Probe, north"
                        a.mtbUid.Text = "0A 0B 0C"
                        a.numChn.Value = 7
                        ' Index 2 is saved as type Humidity with code 2, and red as -65536, its
                        ' ARGB value.
                        a.comboType.SelectedIndex = 2
                        a.lblColor.BackColor = Color.Red
                        a.OK_Button.PerformClick()
                    End Sub)
                d.btAdd.PerformClick()
                ' Unticks the Both row's last saved field, which hides its series.
                d.dgviewDevice.Rows(1).Cells(7).Value = False
                ' Answers the next file dialog with the temporary path, once for Save and once for
                ' Load.
                AnswerFileDialog(saved)
                d.btSave.PerformClick()
                ' Clear leaves 0 rows, so the rows after Load can only come from the file.
                d.btClear.PerformClick()
                rowsAfterClear = d.dgviewDevice.Rows.Count
                AnswerFileDialog(saved)
                d.btLoad.PerformClick()
                d.OK_Button.PerformClick()
            End Sub)
        form.tsbDevice.PerformClick()
        Assert.Equal("1 2 3 4", snAfterDel)
        Assert.Equal(0, rowsAfterClear)
        ' Fields are enabled, SN, name, UID, channel, type, type code, ARGB colour and shown; the
        ' name holding a comma is quoted, as in CSV.
        Dim expected = {"True,1,Hum1,00 00 02,3,Humidity,2,-16776961,True",
                        "True,2,Both,01 AB 0F,1,Temp & Hum,3,-16711936,False",
                        "False,3,Off,00 00 03,4,Temprature,1,-1,True",
                        "True,4,Gone,00 00 09,1,Temprature,1,-16777216,True",
                        "True,5,""Probe, north"",0A 0B 0C,7,Humidity,2,-65536,True"}
        Assert.Equal(expected, IO.File.ReadAllLines(saved))
        ' OK also writes the same list to the file beside the program.
        Assert.Equal(expected, IO.File.ReadAllLines(DeviceListFile))
        ' Start order is Temp1, Both, Gone and Hum1, Both, so Both at index 1 is hidden on each
        ' chart while the others stay shown.
        Assert.Equal({False, True}, {form.tchartTemp.Series(1).Visible, form.tchartTemp.Series(0).Visible})
        Assert.Equal({True, False}, {form.tchartHum.Series(0).Visible, form.tchartHum.Series(1).Visible})
    End Sub

    <Fact>
    Public Sub ARowSavedHiddenKeepsItsSeriesHiddenAtStartAndOnGo()
        ' Both's colour field is followed by False, so it is saved hidden.
        form = OpenForm1(deviceList:=Devices.Replace("-16711936,True", "-16711936,False"))
        Dim visibility = Function(chart As Steema.TeeChart.TChart) Enumerable.Range(0, chart.Series.Count).Select(Function(i) chart.Series(i).Visible).ToArray()
        Assert.Equal({True, False, True}, visibility(form.tchartTemp))
        Assert.Equal({True, False}, visibility(form.tchartHum))
        form.btGo.PerformClick()
        Pump(Function() form.dgviewLog.Rows.Count >= 1)
        ' Starting a run leaves the saved visibility unchanged.
        Assert.Equal({True, False, True}, visibility(form.tchartTemp))
        Assert.Equal({True, False}, visibility(form.tchartHum))
        ' Go again stops the run.
        form.btGo.PerformClick()
    End Sub

    <Fact>
    Public Sub AddRefusesAnEmptyNameOrAnIncompleteOrNonHexUidAndStaysOpen()
        form = OpenForm1()
        Dim messages As New List(Of String), stayedOpen As Boolean, rows As Integer
        WhenShown(Of Device_Manage)(
            Sub(d)
                WhenShown(Of AddItemDlg)(
                    Sub(a)
                        ' An empty name with a full UID is refused with one message.
                        a.tbName.Text = ""
                        a.mtbUid.Text = "01 02 03"
                        AnswerMessage(messages)
                        a.OK_Button.PerformClick()
                        a.tbName.Text = "Probe"
                        ' Too few bytes, then a non-hex digit G; each refused click adds one
                        ' message.
                        For Each uid In {"01", "0G 02 03"}
                            a.mtbUid.Text = uid
                            AnswerMessage(messages)
                            a.OK_Button.PerformClick()
                        Next
                        ' Still visible after three refusals; Cancel then closes it without
                        ' adding, so the list keeps its five rows.
                        stayedOpen = a.Visible
                        a.Cancel_Button.PerformClick()
                    End Sub)
                d.btAdd.PerformClick()
                rows = d.dgviewDevice.Rows.Count
                d.OK_Button.PerformClick()
            End Sub)
        form.tsbDevice.PerformClick()
        Assert.Equal({"Name is invalid", "UID is invalid", "UID is invalid"}, messages)
        Assert.True(stayedOpen)
        Assert.Equal(5, rows)
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsAndEndsTheTransmitThread()
        ' Saved before the form opens, so the run it starts uses a one-second keep-alive.
        Settings.KEEPALIVE_TIME = 1
        Settings.Save()
        form = OpenForm1()
        ' Read from the private field before closing, to check afterwards that the thread has
        ' ended.
        Dim transmit As Threading.Thread = Field(form, "g_threadTransmit")
        form.btGo.PerformClick()
        Pump(Function() form.dgviewLog.Rows.Count >= 1)
        ' Changed only in memory; after the close, Reload reads 42 only if closing saved the
        ' settings.
        Settings.SAMPLE_TIME = 42
        form.Close()
        ' The transmit thread must end within 100 ms of the close.
        Assert.True(transmit.Join(100))
        Settings.Reload()
        Assert.Equal(42D, Settings.SAMPLE_TIME)
    End Sub

    <Fact>
    Public Sub GoLogsEachPassUntilStopAndStartsAFreshLogAgain()
        Settings.KEEPALIVE_TIME = 1
        Settings.SAMPLE_TIME = 10
        ' Error line off, so every point keeps its device colour.
        Settings.CHK_ERRORLINE = False
        Settings.Save()
        form = OpenForm1()
        form.btGo.PerformClick()
        Pump(Function() form.dgviewLog.Rows.Count >= 2)
        form.btGo.PerformClick()
        Dim row = form.dgviewLog.Rows(1)
        ' Row 1 without its time: SN 1, Temp1 21.25, Hum1 NULL for no value, Both 25.50 and 60.20
        ' with two decimals, and Gone DIS.
        Assert.Equal({"1", "21.25", "NULL", "25.50", "60.20", "DIS"}, Cells(row).Where(Function(c, i) i <> 1))
        ' The DIS cell is shaded gray, and Temp1's value is written in red.
        Assert.Equal(Color.Gray, row.Cells(6).Style.BackColor)
        Assert.Equal(Color.Red.ToArgb(), row.Cells(2).Style.ForeColor.ToArgb())
        Dim rows = form.dgviewLog.Rows.Count
        ' One point per log row at X equal to the SN; the charts show 25.5 where the log shows
        ' 25.50, and NULL or DIS cells add no point.
        Assert.Equal({Line(rows, "21.25"), Line(rows, "25.5"), ""}, Points(form.tchartTemp))
        Assert.Equal({"", Line(rows, "60.2")}, Points(form.tchartHum))
        ' A condition that never holds waits out the full 1500 ms; the equal counts show that no
        ' rows arrive after stopping.
        Pump(Function() False, 1500)
        Dim count = form.dgviewLog.Rows.Count
        Pump(Function() False, 1500)
        Assert.Equal(count, form.dgviewLog.Rows.Count)
        ' Go again clears the log at once, and the new run numbers its rows from SN 0.
        form.btGo.PerformClick()
        Assert.Equal(0, form.dgviewLog.Rows.Count)
        Pump(Function() form.dgviewLog.Rows.Count >= 1)
        form.btGo.PerformClick()
        Assert.Equal("0", Cells(form.dgviewLog.Rows(0))(0))
        ' A silent gateway keeps a pass polling while Go is pressed to stop and to start again.
        IO.File.WriteAllText(GatewayFile, "")
        form.btGo.PerformClick()
        Pump(Function() False, 1000)
        form.btGo.PerformClick()
        form.btGo.PerformClick()
        Pump(Function() False, 2000)
        form.btGo.PerformClick()
        ' Read through the same private field: stopping and starting in the middle of a pass
        ' leaves the thread running.
        Assert.True(DirectCast(Field(form, "g_threadTransmit"), Threading.Thread).IsAlive)
    End Sub

    <Fact>
    Public Sub GoWithEveryRowDisabledLogsOnePassEachKeepAliveTime()
        Settings.KEEPALIVE_TIME = 1
        Settings.Save()
        ' Replacing "True," changes only each row's first field, because the shown field ends the
        ' line with no comma after it.
        form = OpenForm1(deviceList:=Devices.Replace("True,", "False,"))
        form.btGo.PerformClick()
        Pump(Function() False, 1500)
        form.btGo.PerformClick()
        ' At one pass per second over 1.5 s, timing allows one or two rows.
        Assert.InRange(form.dgviewLog.Rows.Count, 1, 2)
    End Sub

    <Fact>
    Public Sub WithErrorLineColourTheFirstPointAfterAGapTakesIt()
        Settings.KEEPALIVE_TIME = 1
        Settings.CHK_ERRORLINE = True
        Settings.CLR_ERRORLINE = Color.Blue
        Settings.Save()
        form = OpenForm1()
        ' The first pass gets Temp1's record without its value, so row 0 holds NULL for it.
        IO.File.WriteAllText(GatewayFile, Gateway.Replace("00 00 01,2,1,21.25", "00 00 01,2,1"))
        form.btGo.PerformClick()
        Pump(Function() form.dgviewLog.Rows.Count >= 1)
        IO.File.WriteAllText(GatewayFile, Gateway)
        Dim temp1 = form.tchartTemp.Series(0)
        ' After the full record is restored, the test waits for two Temp1 points.
        Pump(Function() temp1.Points.Count >= 2)
        form.btGo.PerformClick()
        Assert.Equal("NULL", form.dgviewLog.Rows(0).Cells(2).Value)
        ' The NULL row adds no point, so the first point sits at X 1.
        Assert.Equal(1.0, temp1.Points(0).X)
        ' The first point after the gap takes the error line colour, blue, and the next takes its
        ' device colour, red.
        Assert.Equal({Color.Blue.ToArgb(), Color.Red.ToArgb()}, temp1.Points.Take(2).Select(Function(p) p.Color.ToArgb()))
    End Sub

    <Fact>
    Public Sub ASavedLogOpensWithItsRowsAndEachColumnOnItsOwnSeries()
        ' A device name with a comma, quoted in the list, so the log header must keep it whole.
        form = OpenForm1(deviceList:=Devices.Replace(",Both,", ",""Both, north"","))
        Dim log = IO.Path.Combine(IO.Path.GetTempPath(), "log-test.csv")
        Dim values = {({"0", "10:00:01", "21,25", "NULL", "25,5", "60,2", "DIS"}), ({"1", "10:00:02", "22", "40", "26", "61", "23"})}
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Where the decimal separator is a comma, the logged values hold one.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            IO.File.Delete(log)
            For Each rowValues In values
                Dim row = form.dgviewLog.Rows(form.dgviewLog.Rows.Add(rowValues))
                For Each cell As DataGridViewCell In row.Cells
                    ' Adding the column index to one base ARGB value gives each column its own
                    ' colour, so a colour restored to the wrong column fails the check.
                    cell.Style.ForeColor = Color.FromArgb(-16744448 + cell.ColumnIndex)
                Next
            Next
            ' Saves the log, then opens the same file.
            AnswerFileDialog(log)
            form.tsbSave.PerformClick()
            AnswerFileDialog(log)
            form.tsbOpen.PerformClick()
            ' Values come back exactly as written, decimal commas included.
            Assert.Equal(values, form.dgviewLog.Rows.Cast(Of DataGridViewRow).Select(AddressOf Cells))
            Assert.Equal(Color.Gray, form.dgviewLog.Rows(0).Cells(6).Style.BackColor)
            Assert.Equal(-16744448 + 3, form.dgviewLog.Rows(1).Cells(3).Style.ForeColor.ToArgb())
            Assert.Equal("T_Both, north", form.dgviewLog.Columns(4).HeaderText)
            ' X is the SN cell; NULL and DIS cells add no point, so T_Gone and H_Hum1 only have a
            ' point at X 1.
            Assert.Equal({"0:21,25 1:22", "0:25,5 1:26", "1:23"}, Points(form.tchartTemp))
            Assert.Equal({"1:40", "0:60,2 1:61"}, Points(form.tchartHum))
        Finally
            ' Restores the culture so later tests format as before.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub GoWithoutTheGatewaySaysSoAndDoesNotStart()
        ' Opened with no gateway present.
        form = OpenForm1(plugged:=False)
        Dim messages As New List(Of String)
        AnswerMessage(messages)
        form.btGo.PerformClick()
        ' Exactly one message, shown once.
        Assert.Equal({"Device not connected!"}, messages)
        ' Open stays enabled and btGo keeps image index 2, which the test takes to mean no run
        ' started.
        Assert.True(form.tsbOpen.Enabled)
        Assert.Equal(2, form.btGo.ImageIndex)
    End Sub
End Class
