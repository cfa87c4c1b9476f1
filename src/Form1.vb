' Runs a desktop logger that polls temperature and humidity sensors through a HID master device,
' plotting readings on two charts beside a log grid. On load it reads the device list, builds one
' DeviceInfo per checked row with its grid columns and chart series, opens the HID device and
' starts a background transmit thread that blocks on g_evtStart. The Go button sets g_RunFlag and
' signals the event; each pass of the thread queries every listed device through
' SendCommandToDevice, stores decoded floats in its DeviceInfo, then marshals
' UpdateSampleValueToInterface onto the UI thread to append a grid row and chart points. Both send
' routines share one send buffer, one receive buffer and one wrapping sequence number, and Timer1
' checks the connection only while not running. The grid can be saved to and reloaded from a CSV
' whose first three lines hold colours, headers and widths, and mouse drags on either chart zoom
' it or pan both charts' X axes together.
Imports System.Text

Public Class Form1
    Inherits System.Windows.Forms.Form

    Private g_RunFlag As Boolean = False    '是否运行
    Private g_ExitFlag As Boolean = False   '是否退出传输线程
    Private g_Device As New HIDClass        '通讯设备
    Private g_threadTransmit As System.Threading.Thread    '传输线程
    Private g_evtStart As New System.Threading.ManualResetEvent(False)  '线程启动事件
    ''' <summary>
    ''' Both buffers are shared by SendCommandToMaster and SendCommandToDevice: each call clears
    ''' g_SendBuff and overwrites g_RecvBuff, so a reply must be read out before the next command is
    ''' sent.
    ''' </summary>
    Private g_SendBuff(order.PC_PACKET_LEN - 1) As Byte          '发送缓冲区
    Private g_RecvBuff(order.PC_PACKET_LEN - 1) As Byte          '接受缓冲区
    ''' <summary>
    ''' One order.DeviceInfo per checked device row, in grid order; built by UpdateLogListColumn and
    ''' walked by both TransmitProcess and UpdateSampleValueToInterface, so its order fixes the
    ''' order of value cells in each log row.
    ''' </summary>
    Private g_DeviceInfoList As New ArrayList   '数据采集器列表
    ''' <summary>
    ''' The Pre point is set on mouse down and, while panning, moved to each new mouse position so
    ''' the next move scrolls only by the new distance.
    ''' </summary>
    Private g_MousePre_Temp, g_MouseLast_Temp As Point  '鼠标最后一次位置
    Private g_MousePre_Hum, g_MouseLast_Hum As Point  '鼠标最后一次位置
    ''' <summary>
    ''' Set only by a left-button MouseDown on the same chart, so a left drag that began elsewhere
    ''' draws no box.
    ''' </summary>
    Private g_IsDragBegin_Temp As Boolean = False   '是否开始拖拽视图
    Private g_IsDragBegin_Hum As Boolean = False   '是否开始拖拽视图
    ''' <summary>
    ''' Set only by a right-button MouseDown on the same chart, enabling panning in MouseMove.
    ''' </summary>
    Private g_IsScroll_Temp As Boolean = False  '是否滑动视图
    Private g_IsScroll_Hum As Boolean = False  '是否滑动视图
    ''' <summary>
    ''' Written by DetectDeviceConnect on the UI thread; the transmit loop reads it to decide
    ''' whether to recheck the device before each query.
    ''' </summary>
    Private g_DeviceConnect As Boolean = False  '是否已连接设备
    ''' <summary>
    ''' Next sequence number to send; the reply must echo it. It counts 0..255 and then wraps, so
    ''' after 255 the next packet carries 0.
    ''' </summary>
    Private g_SendSn As Integer = 0             '通讯序列号
    ''' <summary>
    ''' Cleared whenever the device is seen disconnected, so the UID is requested again on the next
    ''' connection.
    ''' </summary>
    Private g_UIDValid As Boolean = False  '是否已取得设备UID

    ''' <summary>
    ''' Taken from each chart's first tool in Form1_Load; dgviewLog_Click moves them and
    ''' CursorVisibleControl hides their pens when they lie outside the visible X range.
    ''' </summary>
    Private pCursor_Hum As Steema.TeeChart.Tools.CursorTool
    Private pCursor_Temp As Steema.TeeChart.Tools.CursorTool

    ''' <summary>
    ''' Delegate types used to re-enter DetectDeviceConnect and UpdateSampleValueToInterface on the
    ''' UI thread through Me.Invoke.
    ''' </summary>
    Public Delegate Sub dlDetectDeviceConnect()
    Public Delegate Sub dl_UpdateSampleValueToInterface(ByVal SampleTime As Date)

    ''' <summary>
    ''' Order matters here: the device list must be loaded before UpdateLogListColumn builds
    ''' columns, series and DeviceInfo entries from it, and the thread is started with g_evtStart
    ''' reset so it waits until Go is pressed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Appends the assembly version to the window title.
        Me.Text += " V" & My.Application.Info.Version.ToString


        '加载应用配置信息
        My.Settings.Reload()

        '加载数据采集器列表
        Device_Manage.strSavePath = Application.StartupPath & "\devicelist.dat"
        ' Fills Device_Manage.dgviewDevice, the grid every later step reads device rows from.
        Device_Manage.LoadDeviceListFromFile(Device_Manage.strSavePath)

        '根据数据采集器列表更新日志列表的列
        UpdateLogListColumn()

        '初始化连接状态图标
        Me.tsb_ConnectState.Image = Me.ImageList1.Images(0)

        '打开设备
        g_Device.OpenHID("2156", "c004")

        '启动传输线程
        g_threadTransmit = New System.Threading.Thread(AddressOf Me.TransmitProcess)
        ' Reset before Start so the first WaitOne in TransmitProcess blocks instead of running a
        ' pass straight away.
        g_evtStart.Reset()
        g_threadTransmit.Start()

        '初始化CURSOR OBJECT
        pCursor_Hum = Me.tchartHum.Tools.Item(0)
        ' Requires each chart to hold a CursorTool as its first tool; the assignment fails
        ' otherwise.
        pCursor_Temp = Me.tchartTemp.Tools.Item(0)

        '检测设备连接
        Me.Timer1.Start()

    End Sub

    ''' <summary>
    ''' Stops the transmit thread before closing the HID device so no transfer is in flight when the
    ''' device closes. Setting g_ExitFlag and then signalling g_evtStart wakes a thread blocked in
    ''' WaitOne, which sees the flag and returns.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '保存应用配置信息
        My.Settings.Save()


        Dim timeout As Integer

        g_ExitFlag = True
        g_evtStart.Set()

        ' Deadline one second ahead in millisecond ticks; a thread still alive after it is
        ' aborted.
        timeout = My.Computer.Clock.TickCount + 1000

        ' DoEvents keeps the message loop running so that a pending Invoke from the transmit
        ' thread can complete instead of blocking its exit. IsAlive, not Running, so that a thread
        ' that sleeps or waits is waited for as well.
        While g_threadTransmit.IsAlive

            If (My.Computer.Clock.TickCount > timeout) Then
                ' Fallback for a thread that is still inside a pass or its keep-alive wait and so
                ' has not reached the g_ExitFlag check.
                g_threadTransmit.Abort()
                Exit While
            End If

            Application.DoEvents()
        End While

        ' Closed only after the thread has ended or been aborted.
        g_Device.CloseHID()

    End Sub
    ''' <summary>
    ''' Refreshes the connection state and status strip. It is called from Timer1, btGo_Click and
    ''' the transmit thread; off the UI thread it re-invokes itself through a blocking Me.Invoke, so
    ''' the whole check, including any getuid exchange on the shared buffers, runs on the UI thread
    ''' while the caller waits.
    ''' </summary>
    Private Sub DetectDeviceConnect()

        Dim dl As dlDetectDeviceConnect

        If Me.StatusStrip1.InvokeRequired Then
            dl = New dlDetectDeviceConnect(AddressOf DetectDeviceConnect)
            Me.Invoke(dl)
        Else
            ' The result is kept in g_DeviceConnect so the transmit loop can skip this check while
            ' connected.
            g_DeviceConnect = g_Device.CheckDeviceDetected(True)

            If g_DeviceConnect Then
                ' The UID is requested once per connection; g_UIDValid stays set until a
                ' disconnect is seen.
                If Not Me.g_UIDValid Then
                    '获取设备UID
                    Dim ret = SendCommandToMaster(order.CMD.getuid, Nothing)
                    If ret = order.RES.ack Then
                        Me.g_UIDValid = True
                        ' Shows reply bytes p0, p1, p2 as two hex digits each; bytes 1, 171 and 12
                        ' give "SN: 01AB0C".
                        Me.tslDeviceUID.Text = "SN: " & g_RecvBuff(order.FMT.p0).ToString("X2") & g_RecvBuff(order.FMT.p1).ToString("X2") & g_RecvBuff(order.FMT.p2).ToString("X2")
                    End If
                End If

                Me.tsb_ConnectState.Text = "Device Connected."
                Me.tsb_ConnectState.ForeColor = Color.Green
                Me.tsb_ConnectState.Image = Me.ImageList1.Images(1)
            Else
                g_UIDValid = False
                tslDeviceUID.Text = ""
                Me.tsb_ConnectState.Text = "Device Disconnected."
                Me.tsb_ConnectState.ForeColor = Color.BurlyWood
                Me.tsb_ConnectState.Image = Me.ImageList1.Images(0)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Re-entrancy guard for Timer1_Tick: a tick that arrives while a check is still running is
    ''' skipped.
    ''' </summary>
    Dim isConnecting As Boolean = False
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Checks only while stopped; during a run the transmit thread calls DetectDeviceConnect
        ' itself when it needs to.
        If Not g_RunFlag Then
            If Not isConnecting Then
                isConnecting = True
                DetectDeviceConnect()
                isConnecting = False
            End If
        End If



    End Sub


    ''' <summary>
    ''' Settings are written only on OK; Cancel leaves My.Settings unchanged. The Options button is
    ''' disabled during a run, and the transmit thread reads SAMPLE_TIME and KEEPALIVE_TIME on every
    ''' pass.
    ''' </summary>
    Private Sub tsbOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOption.Click

        '显示配置信息
        OptionDlg.numKeepAlive.Value = My.Settings.KEEPALIVE_TIME
        OptionDlg.numSamplePeriod.Value = My.Settings.SAMPLE_TIME
        OptionDlg.chkEnableError.Checked = My.Settings.CHK_ERRORLINE
        OptionDlg.lblClr_ErrorLine.BackColor = My.Settings.CLR_ERRORLINE

        If OptionDlg.ShowDialog() = DialogResult.OK Then
            '保存配置信息
            My.Settings.KEEPALIVE_TIME = OptionDlg.numKeepAlive.Value
            My.Settings.SAMPLE_TIME = OptionDlg.numSamplePeriod.Value
            My.Settings.CHK_ERRORLINE = OptionDlg.chkEnableError.Checked
            My.Settings.CLR_ERRORLINE = OptionDlg.lblClr_ErrorLine.BackColor
        End If

    End Sub

    '设备管理
    Private Sub tsbDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDevice.Click

        ' VisibleRefresh afterwards applies changed visible flags to existing series; added or
        ' removed devices take effect only at the next UpdateLogListColumn, for example when Go is
        ' pressed.
        Device_Manage.ShowDialog()

        VisibleRefresh()

    End Sub

    ''' <summary>
    ''' Toggles a run. Starting rebuilds columns, series and g_DeviceInfoList and clears old data,
    ''' then sets g_RunFlag and signals g_evtStart only if the device is connected and the device
    ''' grid has rows; otherwise it falls through to the stop branch. Stopping resets the event, so
    ''' the thread pauses at its next WaitOne once the current pass ends.
    ''' </summary>
    Private Sub btGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGo.Click


        '设置开始采集
        If Not g_RunFlag Then

            '禁止打开配置文件
            tsbOpen.Enabled = False
            '禁止保存配置文件
            tsbSave.Enabled = False
            '禁止设置
            tsbOption.Enabled = False
            '禁止设备管理
            tsbDevice.Enabled = False

            '清空原有数据
            '更新日志列表的列
            UpdateLogListColumn()
            Dim i As Integer
            For i = 0 To tchartHum.Series.Count - 1
                tchartHum.Series.Item(i).Clear()
            Next
            For i = 0 To tchartTemp.Series.Count - 1
                tchartTemp.Series.Item(i).Clear()
            Next

            ' Puts the X axes back to automatic scaling so a zoom or pan from an earlier run does
            ' not hide new points.
            tchartHum.Axes.Bottom.Automatic = True
            tchartTemp.Axes.Bottom.Automatic = True

            dgviewLog.Rows.Clear()

            ' Checked synchronously here rather than relying on the timer's last result.
            DetectDeviceConnect()
            If g_DeviceConnect Then
                ' Counts every row of the device grid, checked or not; with no checked row the run
                ' starts with an empty g_DeviceInfoList and each pass logs only SN and time.
                If Device_Manage.dgviewDevice.Rows.Count > 0 Then
                    ' Image 3 marks running; image 2 in the block below marks stopped.
                    btGo.ImageIndex = 3
                    g_RunFlag = True
                    g_evtStart.Set()
                End If
            Else
                MsgBox("Device not connected!")
            End If

        Else

            g_RunFlag = False

        End If

        ' Also reached after a start attempt that did not set g_RunFlag, so the toolbar is
        ' restored in that case too.
        If Not g_RunFlag Then

            '恢复打开配置文件
            tsbOpen.Enabled = True
            '恢复保存配置文件
            tsbSave.Enabled = True
            '恢复设置
            tsbOption.Enabled = True
            '恢复设备管理
            tsbDevice.Enabled = True

            btGo.ImageIndex = 2

            '暂停传输线程
            g_evtStart.Reset()
        End If


    End Sub

    ''' <summary>
    ''' Sums every byte of the buffer, including the checksum slot that callers zero first, takes
    ''' the one's complement and keeps the low byte. With bytes 1, 2, 3 and the rest zero, the sum
    ''' is 6, Not 6 is -7, and -7 And &amp;HFF is 249 (&amp;HF9).
    ''' </summary>
    Private Function CalculateChecksum(ByVal buff() As Byte) As Byte

        Dim ckSum As Long = 0, val As Byte

        For Each val In buff

            ckSum += val

        Next

        ckSum = Not ckSum

        CalculateChecksum = ckSum And &HFF

    End Function

    ''' <summary>
    ''' Builds a packet with a fresh sequence number, the command and optional parameters, then
    ''' makes up to three transfers with a 500 timeout each. A reply counts only if its sn byte
    ''' matches the one sent, and its cmd byte is returned as the result code; after three failed or
    ''' mismatched tries order.RES.err is returned. The reply stays in g_RecvBuff for the caller to
    ''' read.
    ''' </summary>
    Private Function SendCommandToMaster(ByVal cmd As Byte, ByVal param() As Byte) As Byte

        Dim retry As Integer
        Dim ret As Boolean

        ' Cleared first so bytes from the previous packet, such as longer parameters, do not carry
        ' into this one and its checksum.
        Array.Clear(g_SendBuff, 0, g_SendBuff.Length)
        ' Stored into a Byte; keeping g_SendSn within 0..255 below ensures it always fits.
        g_SendBuff(order.FMT.sn) = g_SendSn
        g_SendSn += 1
        If g_SendSn > 255 Then
            g_SendSn = 0
        End If

        g_SendBuff(order.FMT.cmd) = cmd
        If param IsNot Nothing Then
            ' With no parameters, len stays 0 from the clear.
            g_SendBuff(order.FMT.len) = param.Length()
            Array.Copy(param, 0, g_SendBuff, order.FMT.p0, param.Length())
        End If

        '校验在最后打开，因为上边拷贝参数时可能数据过长，导致将校验覆盖。
        g_SendBuff(order.FMT.chksum) = 0
        '计算校验和
        g_SendBuff(order.FMT.chksum) = CalculateChecksum(g_SendBuff)
        retry = 0

        ' Each retry resends the identical packet with the same sn.
        Do
            ret = g_Device.HID_DataTransfer(g_SendBuff, g_RecvBuff, 500)
            If ret Then
                If g_RecvBuff(order.FMT.sn) = g_SendBuff(order.FMT.sn) Then
                    Return g_RecvBuff(order.FMT.cmd)
                End If
            End If
            retry += 1
        Loop While retry < 3
        Return order.RES.err
    End Function

    ''' <summary>
    ''' Like SendCommandToMaster, but it addresses one sensor by three UID bytes and a channel,
    ''' calls g_Device.FlushQueue before each attempt, and accepts a reply only if sn and all three
    ''' UID bytes match. uid needs at least three elements.
    ''' </summary>
    Private Function SendCommandToDevice(ByVal uid() As Byte, ByVal chn As Byte, ByVal command As Byte, ByVal param() As Byte) As Byte

        Dim retry As Integer
        Dim ret As Boolean

        Array.Clear(g_SendBuff, 0, g_SendBuff.Length)
        g_SendBuff(order.FMT.sn) = g_SendSn
        g_SendSn += 1
        If g_SendSn > 255 Then
            g_SendSn = 0
        End If

        g_SendBuff(order.FMT.uid0) = uid(0)
        g_SendBuff(order.FMT.uid1) = uid(1)
        g_SendBuff(order.FMT.uid2) = uid(2)
        g_SendBuff(order.FMT.chn) = chn
        g_SendBuff(order.FMT.cmd) = command
        If param IsNot Nothing Then
            g_SendBuff(order.FMT.len) = param.Length()
            Array.Copy(param, 0, g_SendBuff, order.FMT.p0, param.Length())
        End If

        '校验在最后打开，因为上边拷贝参数时可能数据过长，导致将校验覆盖。

        g_SendBuff(order.FMT.chksum) = 0
        '计算校验和
        g_SendBuff(order.FMT.chksum) = CalculateChecksum(g_SendBuff)
        retry = 0

        Do
            g_Device.FlushQueue()
            ret = g_Device.HID_DataTransfer(g_SendBuff, g_RecvBuff, 500)
            If ret Then
                ' Matching the UID as well as sn rejects a reply from another sensor that happens
                ' to carry the same sequence number.
                If g_RecvBuff(order.FMT.sn) = g_SendBuff(order.FMT.sn) AndAlso g_RecvBuff(order.FMT.uid0) = g_SendBuff(order.FMT.uid0) AndAlso g_RecvBuff(order.FMT.uid1) = g_SendBuff(order.FMT.uid1) AndAlso g_RecvBuff(order.FMT.uid2) = g_SendBuff(order.FMT.uid2) Then
                    Return g_RecvBuff(order.FMT.cmd)
                End If
            End If
            retry += 1
        Loop While retry < 3
        Return order.RES.err
    End Function

    ''' <summary>
    ''' Matches device rows to series by title, so every series whose title equals a row's name
    ''' takes that row's visible flag; two devices with one name both follow the later row. Series
    ''' with no matching row keep their visibility.
    ''' </summary>
    Private Sub VisibleRefresh()
        Dim visible As Boolean
        Dim title As String

        '获取设备可见性状态
        For Each row As DataGridViewRow In Device_Manage.dgviewDevice.Rows
            title = row.Cells(order.ItemOrder.name).Value
            visible = row.Cells(order.ItemOrder.visible).Value

            For Each series As Steema.TeeChart.Styles.Series In tchartTemp.Series
                If series.Title = title Then
                    series.Visible = visible
                End If
            Next

            For Each series As Steema.TeeChart.Styles.Series In tchartHum.Series
                If series.Title = title Then
                    series.Visible = visible
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds everything derived from the device grid: log columns after the first two (SN and
    ''' time), all series of both charts, and g_DeviceInfoList. tempindex and humindex record each
    ''' device's series position, which UpdateSampleValueToInterface uses to add points. Column
    ''' order follows row order, with T before H for tempandhum, matching the cell order of each
    ''' logged row.
    ''' </summary>
    Private Sub UpdateLogListColumn()

        Dim cols As Integer, i As Integer

        '清空原有列
        cols = dgviewLog.Columns.Count
        ' Walks backwards so removing a column does not shift the index of the next one; the first
        ' two columns are kept.
        For i = cols - 1 To 2 Step -1
            dgviewLog.Columns.RemoveAt(i)
        Next

        tchartHum.Series.Clear()
        tchartTemp.Series.Clear()
        ' A new list rather than Clear: a pass that the transmit thread is still finishing keeps
        ' walking the old one.
        g_DeviceInfoList = New ArrayList
        For i = 0 To Device_Manage.dgviewDevice.Rows.Count - 1
            Dim row As DataGridViewRow = Device_Manage.dgviewDevice.Rows(i)
            If row.Cells(order.ItemOrder.chk).Value = True Then
                Dim dev_info As New order.DeviceInfo
                ' The type comes from the cell's Tag, not its displayed Value.
                Select Case row.Cells(order.ItemOrder.type).Tag
                    Case order.VALUE_TYPE.temprature
                        dgviewLog.Columns.Add("col", "T_" & row.Cells(order.ItemOrder.name).Value)
                        Dim series As Steema.TeeChart.Styles.Line = tchartTemp.Series.Add(New Steema.TeeChart.Styles.Line)
                        series.Title = row.Cells(order.ItemOrder.name).Value
                        series.ColorEach = True
                        series.Color = row.Cells(order.ItemOrder.color).Style.BackColor
                        series.LinePen.Width = 2
                        dev_info.tempindex = tchartTemp.Series.Count - 1
                    Case order.VALUE_TYPE.humidity
                        dgviewLog.Columns.Add("col", "H_" & row.Cells(order.ItemOrder.name).Value)
                        Dim series As Steema.TeeChart.Styles.Line = tchartHum.Series.Add(New Steema.TeeChart.Styles.Line)
                        series.Title = row.Cells(order.ItemOrder.name).Value
                        series.ColorEach = True
                        series.Color = row.Cells(order.ItemOrder.color).Style.BackColor
                        series.LinePen.Width = 2
                        dev_info.humindex = tchartHum.Series.Count - 1
                    ' Both columns are added but the humidity series is created first; the index
                    ' fields, not creation order, tie the DeviceInfo to its series.
                    Case order.VALUE_TYPE.tempandhum
                        dgviewLog.Columns.Add("col", "T_" & row.Cells(order.ItemOrder.name).Value)
                        dgviewLog.Columns.Add("col", "H_" & row.Cells(order.ItemOrder.name).Value)
                        Dim series As Steema.TeeChart.Styles.Line = tchartHum.Series.Add(New Steema.TeeChart.Styles.Line)
                        series.Title = row.Cells(order.ItemOrder.name).Value
                        series.ColorEach = True
                        series.Color = row.Cells(order.ItemOrder.color).Style.BackColor
                        series.LinePen.Width = 2
                        dev_info.humindex = tchartHum.Series.Count - 1

                        series = tchartTemp.Series.Add(New Steema.TeeChart.Styles.Line)
                        series.Title = row.Cells(order.ItemOrder.name).Value
                        series.ColorEach = True
                        series.Color = row.Cells(order.ItemOrder.color).Style.BackColor
                        series.LinePen.Width = 2
                        dev_info.tempindex = tchartTemp.Series.Count - 1
                    ' Any other type gets no column or series, yet its DeviceInfo is still added
                    ' below, and UpdateSampleValueToInterface adds no cell for it.
                    Case Else
                End Select

                dev_info.sn = row.Cells(order.ItemOrder.sn).Value
                ' The UID cell holds space-separated hex bytes: "1A 2B 03" gives 26, 43 and 3.
                ' Fewer than three parts or a non-hex part throws here.
                Dim uid() As String = Split(row.Cells(order.ItemOrder.uid).Value, " ", , CompareMethod.Binary)
                dev_info.uid(0) = CByte("&h" & uid(0))
                dev_info.uid(1) = CByte("&h" & uid(1))
                dev_info.uid(2) = CByte("&h" & uid(2))
                dev_info.chn = row.Cells(order.ItemOrder.chn).Value
                dev_info.name = row.Cells(order.ItemOrder.name).Value
                dev_info.type = row.Cells(order.ItemOrder.type).Tag
                dev_info.clr = row.Cells(order.ItemOrder.color).Style.BackColor
                ' Starts invalid until the transmit thread stores a decoded report for this
                ' device.
                dev_info.valuevalid = False
                g_DeviceInfoList.Add(dev_info)
            End If

        Next
        VisibleRefresh()

    End Sub

    ''' <summary>
    ''' Appends one log row per pass and one chart point per valid value. Called from the transmit
    ''' thread and marshalled through a blocking Invoke, so the thread does not begin its wait until
    ''' the row is added. Cells follow g_DeviceInfoList order, one per temperature or humidity
    ''' device and two per tempandhum device, matching the columns from UpdateLogListColumn.
    ''' </summary>
    Private Sub UpdateSampleValueToInterface(ByVal SampleTime As Date)

        Dim dl As dl_UpdateSampleValueToInterface

        If dgviewLog.InvokeRequired Then
            dl = New dl_UpdateSampleValueToInterface(AddressOf Me.UpdateSampleValueToInterface)
            Me.Invoke(dl, SampleTime)
        Else
            ' The row count before adding equals the new row's index. It is used as the row's SN,
            ' as the X of every point, and by dgviewLog_Click to place the cursors.
            Dim XValue As Integer = dgviewLog.Rows.Count()
            Dim row As New DataGridViewRow
            Dim cell As DataGridViewCell

            'SN
            cell = New DataGridViewTextBoxCell
            cell.Value = XValue
            cell.Style.ForeColor = Color.SteelBlue
            row.Cells.Add(cell)

            '时间
            cell = New DataGridViewTextBoxCell
            ' Only the time of day is shown; dgviewLog_Click parses this text back with CDate.
            cell.Value = SampleTime.ToLongTimeString
            cell.Style.BackColor = Color.White
            cell.Style.ForeColor = Color.MediumPurple
            row.Cells.Add(cell)

            For Each dev_info As order.DeviceInfo In g_DeviceInfoList
                ' A valid value is plotted. If it follows a pass with no value and CHK_ERRORLINE
                ' is on, the point takes CLR_ERRORLINE and errorflag is cleared, so later points
                ' use the device colour.
                If dev_info.valuevalid Then

                    Select Case dev_info.type
                        Case order.VALUE_TYPE.temprature
                            If dev_info.errorflag AndAlso My.Settings.CHK_ERRORLINE Then
                                dev_info.errorflag = False
                                Me.tchartTemp.Series.Item(dev_info.tempindex).Add(XValue, dev_info.values(0), SampleTime.ToLongTimeString, My.Settings.CLR_ERRORLINE)
                            Else
                                Me.tchartTemp.Series.Item(dev_info.tempindex).Add(XValue, dev_info.values(0), SampleTime.ToLongTimeString, dev_info.clr)
                            End If

                            cell = New DataGridViewTextBoxCell
                            ' Shown with two decimals; 23.456 becomes "23.46".
                            cell.Value = CSng(dev_info.values(0)).ToString("F2")
                            cell.Style.BackColor = Color.White
                            cell.Style.ForeColor = dev_info.clr
                            row.Cells.Add(cell)

                        Case order.VALUE_TYPE.humidity
                            If dev_info.errorflag AndAlso My.Settings.CHK_ERRORLINE Then
                                dev_info.errorflag = False
                                Me.tchartHum.Series.Item(dev_info.humindex).Add(XValue, dev_info.values(0), SampleTime.ToLongTimeString, My.Settings.CLR_ERRORLINE)

                            Else
                                Me.tchartHum.Series.Item(dev_info.humindex).Add(XValue, dev_info.values(0), SampleTime.ToLongTimeString, dev_info.clr)
                            End If
                            cell = New DataGridViewTextBoxCell
                            cell.Value = CSng(dev_info.values(0)).ToString("F2")
                            cell.Style.BackColor = Color.White
                            cell.Style.ForeColor = dev_info.clr
                            row.Cells.Add(cell)
                        Case order.VALUE_TYPE.tempandhum
                            If dev_info.errorflag AndAlso My.Settings.CHK_ERRORLINE Then
                                dev_info.errorflag = False
                                Me.tchartTemp.Series.Item(dev_info.tempindex).Add(XValue, dev_info.values(0), SampleTime.ToLongTimeString, My.Settings.CLR_ERRORLINE)
                                Me.tchartHum.Series.Item(dev_info.humindex).Add(XValue, dev_info.values(1), SampleTime.ToLongTimeString, My.Settings.CLR_ERRORLINE)
                            Else
                                Me.tchartTemp.Series.Item(dev_info.tempindex).Add(XValue, dev_info.values(0), SampleTime.ToLongTimeString, dev_info.clr)
                                Me.tchartHum.Series.Item(dev_info.humindex).Add(XValue, dev_info.values(1), SampleTime.ToLongTimeString, dev_info.clr)
                            End If

                            cell = New DataGridViewTextBoxCell
                            cell.Value = CSng(dev_info.values(0)).ToString("F2")
                            cell.Style.BackColor = Color.White
                            cell.Style.ForeColor = dev_info.clr
                            row.Cells.Add(cell)

                            cell = New DataGridViewTextBoxCell
                            cell.Value = CSng(dev_info.values(1)).ToString("F2")
                            cell.Style.BackColor = Color.White
                            cell.Style.ForeColor = dev_info.clr
                            row.Cells.Add(cell)
                    End Select
                Else
                    ' No value this pass: errorflag marks the gap for the next valid point, and
                    ' the cell shows NULL while the last reply is recent and DIS once it is older
                    ' than the limit below.
                    Dim elapsed As TimeSpan

                    elapsed = SampleTime - dev_info.LatestUpdate
                    dev_info.errorflag = True

                    ' The limit in seconds is KEEPALIVE_TIME * SAMPLE_TIME * 10; values 5 and 2
                    ' give 100 s, so a device silent for 100 s or more shows DIS.
                    If elapsed.TotalSeconds < My.Settings.KEEPALIVE_TIME * My.Settings.SAMPLE_TIME * 10 Then
                        Select Case dev_info.type
                            Case order.VALUE_TYPE.temprature
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "NULL"
                                cell.Style.BackColor = Color.White
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                            Case order.VALUE_TYPE.humidity
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "NULL"
                                cell.Style.BackColor = Color.White
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                            Case order.VALUE_TYPE.tempandhum
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "NULL"
                                cell.Style.BackColor = Color.White
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "NULL"
                                cell.Style.BackColor = Color.White
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                        End Select
                    Else

                        Select Case dev_info.type
                            Case order.VALUE_TYPE.temprature
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "DIS"
                                cell.Style.BackColor = Color.Gray
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                            Case order.VALUE_TYPE.humidity
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "DIS"
                                cell.Style.BackColor = Color.Gray
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                            Case order.VALUE_TYPE.tempandhum
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "DIS"
                                cell.Style.BackColor = Color.Gray
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                                cell = New DataGridViewTextBoxCell
                                cell.Value = "DIS"
                                cell.Style.BackColor = Color.Gray
                                cell.Style.ForeColor = dev_info.clr
                                row.Cells.Add(cell)
                        End Select
                    End If
                End If
            Next

            dgviewLog.Rows.Add(row)

            ' Scrolls so the newest row is the last one displayed; 30 rows with 10 visible set the
            ' first displayed index to 20.
            If dgviewLog.Rows.Count > dgviewLog.DisplayedRowCount(False) Then
                dgviewLog.FirstDisplayedScrollingRowIndex = dgviewLog.Rows.Count - dgviewLog.DisplayedRowCount(False)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Body of the background thread. Each pass waits on g_evtStart, queries every listed device,
    ''' hands the results to UpdateSampleValueToInterface, then waits until KEEPALIVE_TIME seconds
    ''' have passed since the last query returned. The loop ends when g_ExitFlag is set and the
    ''' event signalled, or when FormClosing aborts the thread.
    ''' </summary>
    Private Sub TransmitProcess()

        ' Four-byte scratch buffer for reassembling each float.
        Dim buff(3) As Byte
        Dim doSample As Boolean = False           '采样标记

        Dim sendtime As Date     '发送时间
        Dim ret As Byte
        Dim autometic As Integer = 0

        While Not g_ExitFlag
            g_evtStart.WaitOne()
            If g_ExitFlag Then
                Exit Sub
            End If



            ' Counts passes; doSample is true on every SAMPLE_TIME-th one, so with 3 on the third,
            ' sixth and ninth pass.
            autometic += 1
            If autometic >= My.Settings.SAMPLE_TIME Then
                autometic = 0
                doSample = True
            Else
                doSample = False
            End If

            Dim elapsed As TimeSpan

            ' One timestamp per pass: every device's LatestUpdate and the log row share it,
            ' although queries go out at different moments.
            Dim thistime As Date = Now
            ' With no sensor to poll, the wait below counts from the start of the pass.
            sendtime = thistime

            '遍历设备列表
            For Each dev_info As order.DeviceInfo In g_DeviceInfoList

                ' Rechecks only while marked disconnected; the call runs on the UI thread through
                ' Invoke.
                If Not g_DeviceConnect Then
                    DetectDeviceConnect()
                End If

                '向数据采集器发送状态查询命令
                ret = SendCommandToDevice(dev_info.uid, dev_info.chn, order.CMD.query, New Byte() {My.Settings.SAMPLE_TIME, My.Settings.KEEPALIVE_TIME})
                ' Taken after the reply, so the wait below counts from the moment the last device
                ' answered.
                sendtime = Now
                ' Cleared before decoding so any reply other than a matching report leaves the
                ' device without a value this pass.
                dev_info.valuevalid = False

                Select Case ret
                    ' A keepalive reply refreshes LatestUpdate, keeping the cell at NULL rather
                    ' than DIS, but carries no value.
                    Case order.RES.keepalive
                        dev_info.LatestUpdate = thistime
                    Case order.RES.report
                        dev_info.LatestUpdate = thistime
                        ' p0 must echo the device's configured type; a report of another type
                        ' still refreshes LatestUpdate but gives no value.
                        If g_RecvBuff(order.FMT.p0) = dev_info.type Then
                            dev_info.valuevalid = True
                            Select Case dev_info.type
                                Case order.VALUE_TYPE.temprature
                                    ' The float arrives most significant byte first in p1;
                                    ' reversing p1..p4 into buff gives the little-endian order
                                    ' BitConverter reads on little-endian hosts, so 41 C8 00 00
                                    ' becomes 00 00 C8 41, which is 25.0.
                                    buff(0) = g_RecvBuff(order.FMT.p4)
                                    buff(1) = g_RecvBuff(order.FMT.p3)
                                    buff(2) = g_RecvBuff(order.FMT.p2)
                                    buff(3) = g_RecvBuff(order.FMT.p1)
                                    dev_info.values(0) = BitConverter.ToSingle(buff, 0)
                                Case order.VALUE_TYPE.humidity
                                    buff(0) = g_RecvBuff(order.FMT.p4)
                                    buff(1) = g_RecvBuff(order.FMT.p3)
                                    buff(2) = g_RecvBuff(order.FMT.p2)
                                    buff(3) = g_RecvBuff(order.FMT.p1)
                                    dev_info.values(0) = BitConverter.ToSingle(buff, 0)
                                Case order.VALUE_TYPE.tempandhum
                                    buff(0) = g_RecvBuff(order.FMT.p4)
                                    buff(1) = g_RecvBuff(order.FMT.p3)
                                    buff(2) = g_RecvBuff(order.FMT.p2)
                                    buff(3) = g_RecvBuff(order.FMT.p1)
                                    dev_info.values(0) = BitConverter.ToSingle(buff, 0)
                                    ' The second value starts at p5 and the third at p9, each
                                    ' reversed the same way.
                                    buff(0) = g_RecvBuff(order.FMT.p8)
                                    buff(1) = g_RecvBuff(order.FMT.p7)
                                    buff(2) = g_RecvBuff(order.FMT.p6)
                                    buff(3) = g_RecvBuff(order.FMT.p5)
                                    dev_info.values(1) = BitConverter.ToSingle(buff, 0)
                                    buff(0) = g_RecvBuff(order.FMT.p12)
                                    buff(1) = g_RecvBuff(order.FMT.p11)
                                    buff(2) = g_RecvBuff(order.FMT.p10)
                                    buff(3) = g_RecvBuff(order.FMT.p9)
                                    dev_info.values(2) = BitConverter.ToSingle(buff, 0)
                            End Select
                        End If
                    Case Else
                        ' Any other result, including order.RES.err after three failed tries,
                        ' triggers a connection check.
                        DetectDeviceConnect()
                End Select


            Next

            ' Called once per pass even with an empty list, so every pass adds a log row.
            UpdateSampleValueToInterface(thistime)

            ' Wait length in milliseconds; KEEPALIVE_TIME 5 gives 5000.
            Dim keeptime As Long = My.Settings.KEEPALIVE_TIME * 1000

            ' g_ExitFlag is not checked here, so closing during this wait relies on the one-second
            ' abort in FormClosing.
            While True
                ' Short sleeps let the loop re-read Now and leave soon after the interval has
                ' passed.
                Threading.Thread.Sleep(1)
                elapsed = Now - sendtime
                If elapsed.TotalMilliseconds >= keeptime Then
                    Exit While
                End If
            End While


        End While

    End Sub
    ''' <summary>
    ''' Writes the log grid as CSV: first the ARGB foreground colour of each cell in the first row,
    ''' then the headers through QuoteField, then the column widths, then one line per row with each
    ''' value through QuoteField. tsbOpen_Click reads the same layout back. With no rows the file is
    ''' created but left empty.
    ''' </summary>
    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click

        Dim dialog As New SaveFileDialog()

        dialog.InitialDirectory = Application.StartupPath
        dialog.Filter = "CSV File (*.csv)|*.csv||"
        If dialog.ShowDialog = DialogResult.OK Then

            ' Same encoding that tsbOpen_Click reads with; False overwrites an existing file.
            Dim sw As New System.IO.StreamWriter(dialog.FileName, False, System.Text.Encoding.Default)
            Dim label As String, datarow As DataGridViewRow, cell As DataGridViewCell, i As Integer

            If dgviewLog.Rows.Count > 0 Then

                '第一行保存颜色 SN和时间保存为小黑
                label = ""
                ' Colours come from the first row only, so they are stored per column; a
                ' Color.Green cell gives -16744448.
                datarow = dgviewLog.Rows.Item(0)
                For Each cell In datarow.Cells
                    If label.Length > 0 Then
                        label += ","
                    End If
                    label &= cell.Style.ForeColor.ToArgb()
                Next
                sw.WriteLine(label)

                '第二行保存列标题
                label = ""
                For i = 0 To dgviewLog.Columns.Count - 1
                    If label.Length > 0 Then
                        label += ","
                    End If
                    label += QuoteField(dgviewLog.Columns.Item(i).HeaderText)
                Next
                sw.WriteLine(label)

                label = ""
                For i = 0 To dgviewLog.Columns.Count - 1
                    If label.Length > 0 Then
                        label += ","
                    End If
                    ' Widths in pixels, restored line by line by tsbOpen_Click.
                    label &= dgviewLog.Columns.Item(i).Width
                Next
                sw.WriteLine(label)

                For Each datarow In dgviewLog.Rows

                    label = ""

                    For Each cell In datarow.Cells
                        If label.Length > 0 Then
                            label += ","
                        End If
                        ' QuoteField gets the raw cell value, which may be a number or a string.
                        label &= QuoteField(cell.Value)
                    Next

                    sw.WriteLine(label)

                Next
            End If

            sw.Close()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid and both charts from a CSV in the layout tsbSave_Click writes. From the
    ''' third column on, a header starting with H adds a humidity series and one starting with T a
    ''' temperature series; other headers get a column but no series. Each point's X is its row's
    ''' index in the grid, as for live points.
    ''' </summary>
    Private Sub tsbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpen.Click

        Dim dialog As New OpenFileDialog()

        dialog.InitialDirectory = Application.StartupPath
        dialog.Filter = "CSV File (*.csv)|*.csv||"
        If dialog.ShowDialog <> DialogResult.OK Then
            Exit Sub
        End If

        ''清空原有数据
        Me.dgviewLog.Columns.Clear()
        Me.dgviewLog.Rows.Clear()
        Me.tchartHum.Series.Clear()
        Me.tchartTemp.Series.Clear()

        Dim sr As New System.IO.StreamReader(dialog.FileName, System.Text.Encoding.Default)
        Dim label As String, labels() As String, i As Integer
        Dim clrs() As Color = Nothing
        Dim datatypes() As Byte = Nothing
        Dim series As Steema.TeeChart.Styles.Line
        Dim prohum, protemp As Boolean, j As Integer, seriesIndex As Integer
        Dim seriesIndexes() As Integer = Nothing
        Dim test As String

        '第一行颜色
        label = sr.ReadLine
        ' Colours are plain integers, so a simple split is enough here, unlike the quoted header
        ' and data lines.
        labels = Split(label, ",", , CompareMethod.Binary)
        If labels.Length > 0 Then
            ReDim clrs(labels.Length - 1)
            For i = 0 To labels.Length - 1
                clrs(i) = Color.FromArgb(labels(i))
            Next
        End If

        '第二行列标题
        label = sr.ReadLine
        ' SplitFields, since headers were written through QuoteField.
        labels = SplitFields(label)
        If labels.Length > 0 Then
            ReDim datatypes(labels.Length - 1)
            ReDim seriesIndexes(labels.Length - 1)
            For i = 0 To labels.Length - 1
                dgviewLog.Columns.Add("col", labels(i))

                If i > 1 Then
                    test = Strings.Left(labels(i), 1)
                    If test = "H" Then
                        datatypes(i) = order.VALUE_TYPE.humidity
                        series = tchartHum.Series.Add(New Steema.TeeChart.Styles.Line)
                        series.ColorEach = False
                        ' clrs needs at least as many entries as there are headers; a shorter
                        ' colour line throws here.
                        series.Color = clrs(i)
                        seriesIndexes(i) = tchartHum.Series.Count - 1
                    ElseIf test = "T" Then
                        datatypes(i) = order.VALUE_TYPE.temprature
                        series = tchartTemp.Series.Add(New Steema.TeeChart.Styles.Line)
                        series.ColorEach = False
                        series.Color = clrs(i)
                        seriesIndexes(i) = tchartTemp.Series.Count - 1
                    Else
                    End If
                End If
            Next
        End If

        '第三行列宽度
        label = sr.ReadLine
        ' A width line with more fields than columns throws on Columns.Item.
        labels = Split(label, ",", , CompareMethod.Binary)
        If labels.Length > 0 Then
            For i = 0 To labels.Length - 1
                dgviewLog.Columns.Item(i).Width = labels(i)
            Next
        End If

        ' One gap flag per chart type, shared by all series of that type, so a NULL in one
        ' temperature column marks the next valid value in whichever temperature column comes
        ' next.
        protemp = False
        prohum = False

        j = 0
        While sr.EndOfStream = False

            label = sr.ReadLine

            ' An empty line ends reading; any lines after it are ignored.
            If label.Length > 0 Then

                labels = SplitFields(label)
                If labels.Length > 0 Then
                    ' X for this row's points is the row count before adding, so 0 for the first
                    ' data row.
                    j = dgviewLog.Rows.Count

                    Dim time As String, row As New DataGridViewRow, cell As DataGridViewTextBoxCell
                    cell = New DataGridViewTextBoxCell
                    cell.Value = labels(0)
                    ' The SN cell takes the first column's colour; the loop below starts at the
                    ' time column.
                    cell.Style.ForeColor = clrs(0)
                    row.Cells.Add(cell)

                    time = labels(1)
                    For i = 1 To labels.Length - 1 Step 1
                        cell = New DataGridViewTextBoxCell
                        cell.Value = labels(i)
                        ' Grey for DIS, as in live logging.
                        If labels(i) = "DIS" Then
                            cell.Style.BackColor = Color.Gray
                        Else
                            cell.Style.BackColor = Color.White
                        End If
                        cell.Style.ForeColor = clrs(i)

                        row.Cells.Add(cell)

                        If i > 1 Then
                            seriesIndex = seriesIndexes(i)
                            Select Case datatypes(i)
                                Case order.VALUE_TYPE.temprature
                                    ' NULL and DIS add no point but set the gap flag, so the next
                                    ' valid value gets CLR_ERRORLINE when enabled. CDbl parses
                                    ' with the current culture.
                                    If labels(i) <> "NULL" AndAlso labels(i) <> "DIS" Then
                                        If protemp AndAlso My.Settings.CHK_ERRORLINE Then
                                            protemp = False
                                            Me.tchartTemp.Series.Item(seriesIndex).Add(CDbl(j), CDbl(labels(i)), time, My.Settings.CLR_ERRORLINE)
                                        Else
                                            Me.tchartTemp.Series.Item(seriesIndex).Add(CDbl(j), CDbl(labels(i)), time, clrs(i))
                                        End If
                                    Else
                                        protemp = True
                                    End If
                                Case order.VALUE_TYPE.humidity
                                    If labels(i) <> "NULL" AndAlso labels(i) <> "DIS" Then
                                        If prohum AndAlso My.Settings.CHK_ERRORLINE Then
                                            prohum = False
                                            Me.tchartHum.Series.Item(seriesIndex).Add(CDbl(j), CDbl(labels(i)), time, My.Settings.CLR_ERRORLINE)
                                        Else
                                            Me.tchartHum.Series.Item(seriesIndex).Add(CDbl(j), CDbl(labels(i)), time, clrs(i))
                                        End If
                                    Else
                                        prohum = True
                                    End If
                                Case order.VALUE_TYPE.tempandhum

                            End Select
                        End If
                    Next

                    dgviewLog.Rows.Add(row)
                End If

            Else
                Exit While
            End If

        End While

        ' Reached after the data lines end.
        sr.Close()

    End Sub

    '温度曲线鼠标按下
    Private Sub tchartTemp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tchartTemp.MouseDown

        ' Both flags are reset first so only the button pressed now decides whether later moves
        ' draw a zoom box (left) or pan (right).
        g_IsDragBegin_Temp = False
        g_IsScroll_Temp = False

        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            g_IsDragBegin_Temp = True
        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
            g_IsScroll_Temp = True
        End If

        g_MousePre_Temp = e.Location


    End Sub

    '温度曲线鼠标移动
    Private Sub tchartTemp_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tchartTemp.MouseMove

        ' Draws a box from the press point to the mouse directly on the chart canvas; Invalidate
        ' schedules a repaint that removes the previous one.
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            If Not g_IsDragBegin_Temp Then Exit Sub

            tchartTemp.Invalidate()

            With tchartTemp.Graphics3D
                .Pen.Color = Color.Black
                .Pen.Visible = True
                .Brush.Visible = False
                .Rectangle(g_MousePre_Temp.X, g_MousePre_Temp.Y, e.X, e.Y)
            End With

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then

            Dim XValue1 As Double, XValue2 As Double, dX As Double

            If Not g_IsScroll_Temp Then Exit Sub

            ' Pans by the data distance the mouse moved: if the press point maps to X 40 and the
            ' mouse now to 35, dX is 5 and the X window shifts 5 toward higher values, so the plot
            ' follows the mouse left.
            XValue1 = tchartTemp.Axes.Bottom.CalcPosPoint(g_MousePre_Temp.X)
            XValue2 = tchartTemp.Axes.Bottom.CalcPosPoint(e.X)

            dX = XValue1 - XValue2
            XValue1 = tchartTemp.Axes.Bottom.Minimum + dX
            XValue2 = tchartTemp.Axes.Bottom.Maximum + dX

            tchartTemp.Axes.Bottom.SetMinMax(XValue1, XValue2)
            ' The humidity chart gets the same range so both charts stay aligned on the sample
            ' index.
            tchartHum.Axes.Bottom.SetMinMax(XValue1, XValue2)
            CursorVisibleControl()

            ' Moved to the current point so the next move pans only by the new distance.
            g_MousePre_Temp = e.Location

        End If

    End Sub

    '温度曲线鼠标抬起
    Private Sub tchartTemp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tchartTemp.MouseUp

        ' A drag ending up and left of its start resets the view: automatic X on both charts and
        ' fixed Y of 0..60 for temperature and 0..100 for humidity. A drag more than 5 pixels
        ' right and down zooms to the box; any other release changes no axis.
        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            If e.X < g_MousePre_Temp.X AndAlso e.Y < g_MousePre_Temp.Y Then
                '向左上框选，复原

                tchartTemp.Axes.Bottom.Automatic = True
                tchartHum.Axes.Bottom.Automatic = True
                tchartTemp.Axes.Left.SetMinMax(0, 60)
                tchartHum.Axes.Left.SetMinMax(0, 100)

                tchartTemp.Invalidate()
                tchartHum.Invalidate()


            ElseIf e.X - g_MousePre_Temp.X > 5 AndAlso e.Y - g_MousePre_Temp.Y > 5 Then

                Dim YValue1 As Double, YValue2 As Double
                Dim XValue1 As Double, XValue2 As Double

                ' Screen Y grows downward and the release is below the press, so YValue2 is the
                ' smaller value and is passed as the minimum.
                YValue1 = tchartTemp.Axes.Left.CalcPosPoint(g_MousePre_Temp.Y) '最小值
                YValue2 = tchartTemp.Axes.Left.CalcPosPoint(e.Y) '最大值

                XValue1 = tchartTemp.Axes.Bottom.CalcPosPoint(g_MousePre_Temp.X) '最小值
                XValue2 = tchartTemp.Axes.Bottom.CalcPosPoint(e.X) '最大值

                ' Only this chart's Y axis is zoomed; X is shared with the humidity chart.
                tchartTemp.Axes.Left.SetMinMax(YValue2, YValue1)

                tchartTemp.Axes.Bottom.SetMinMax(XValue1, XValue2)
                tchartHum.Axes.Bottom.SetMinMax(XValue1, XValue2)

            End If
            ' Runs on every left release so the cursor pens match whatever X range now shows.
            CursorVisibleControl()

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then

        End If

        g_IsDragBegin_Temp = False
        g_IsScroll_Temp = False


    End Sub

    '湿度曲线鼠标按下
    Private Sub tchartHum_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tchartHum.MouseDown

        ' Mirror of the temperature chart's MouseDown, using the _Hum fields.
        g_IsDragBegin_Hum = False
        g_IsScroll_Hum = False

        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            g_IsDragBegin_Hum = True
        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
            g_IsScroll_Hum = True
        End If

        g_MousePre_Hum = e.Location


    End Sub

    '湿度曲线鼠标移动
    Private Sub tchartHum_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tchartHum.MouseMove

        ' Mirror of tchartTemp_MouseMove; panning here also sets the temperature chart's X range.
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            If Not g_IsDragBegin_Hum Then Exit Sub

            tchartHum.Invalidate()

            With tchartHum.Graphics3D
                .Pen.Color = Color.Black
                .Pen.Visible = True
                .Brush.Visible = False
                .Rectangle(g_MousePre_Hum.X, g_MousePre_Hum.Y, e.X, e.Y)
            End With

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then

            Dim XValue1 As Double, XValue2 As Double, dX As Double

            If Not g_IsScroll_Hum Then Exit Sub

            XValue1 = tchartHum.Axes.Bottom.CalcPosPoint(g_MousePre_Hum.X)
            XValue2 = tchartHum.Axes.Bottom.CalcPosPoint(e.X)

            dX = XValue1 - XValue2
            XValue1 = tchartHum.Axes.Bottom.Minimum + dX
            XValue2 = tchartHum.Axes.Bottom.Maximum + dX

            tchartHum.Axes.Bottom.SetMinMax(XValue1, XValue2)
            tchartTemp.Axes.Bottom.SetMinMax(XValue1, XValue2)
            CursorVisibleControl()

            g_MousePre_Hum = e.Location

        End If


    End Sub

    '湿度曲线鼠标抬起
    Private Sub tchartHum_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tchartHum.MouseUp

        ' Same reset and zoom rules as tchartTemp_MouseUp, applied to this chart's Y axis and both
        ' X axes.
        If (e.Button = Windows.Forms.MouseButtons.Left) Then

            If e.X < g_MousePre_Hum.X AndAlso e.Y < g_MousePre_Hum.Y Then
                '向左上框选，复原

                tchartTemp.Axes.Bottom.Automatic = True
                tchartHum.Axes.Bottom.Automatic = True
                tchartTemp.Axes.Left.SetMinMax(0, 60)
                tchartHum.Axes.Left.SetMinMax(0, 100)

                tchartHum.Invalidate()
                tchartTemp.Invalidate()


            ElseIf e.X - g_MousePre_Hum.X > 5 AndAlso e.Y - g_MousePre_Hum.Y > 5 Then

                Dim YValue1 As Double, YValue2 As Double
                Dim XValue1 As Double, XValue2 As Double

                YValue1 = tchartHum.Axes.Left.CalcPosPoint(g_MousePre_Hum.Y) '最小值
                YValue2 = tchartHum.Axes.Left.CalcPosPoint(e.Y) '最大值

                XValue1 = tchartHum.Axes.Bottom.CalcPosPoint(g_MousePre_Hum.X) '最小值
                XValue2 = tchartHum.Axes.Bottom.CalcPosPoint(e.X) '最大值

                ' The release is below the press, so YValue2 is the smaller value and becomes the
                ' minimum.
                tchartHum.Axes.Left.SetMinMax(YValue2, YValue1)

                tchartHum.Axes.Bottom.SetMinMax(XValue1, XValue2)
                tchartTemp.Axes.Bottom.SetMinMax(XValue1, XValue2)

            End If
            CursorVisibleControl()

        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then

        End If

        g_IsDragBegin_Hum = False
        g_IsScroll_Hum = False

    End Sub

    '点击查询日志，显示对应光标
    Private Sub dgviewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgviewLog.Click

        ' Places both cursors at the selected row's index, which equals the X its points were
        ' given, since X is the row count when the row was added. CDate throws if the time cell
        ' cannot be parsed.
        If dgviewLog.SelectedRows.Count > 0 Then

            Dim dt As Date = CDate(dgviewLog.SelectedRows.Item(0).Cells(1).Value)

            pCursor_Hum.XValue = dgviewLog.SelectedRows.Item(0).Index
            pCursor_Temp.XValue = dgviewLog.SelectedRows.Item(0).Index
            CursorVisibleControl()
        End If
    End Sub

    '根据光标所在位置，控制光标可视性
    Private Sub CursorVisibleControl()
        ' Hides each cursor's pen when its X lies outside that chart's visible X range, bounds
        ' included, then repaints at once with Refresh so the change shows before further mouse
        ' events.
        Dim minValue As Double, maxValue As Double, cursorValue As Double

        minValue = tchartHum.Axes.Bottom.Minimum
        maxValue = tchartHum.Axes.Bottom.Maximum
        cursorValue = pCursor_Hum.XValue

        If cursorValue < minValue OrElse cursorValue > maxValue Then
            pCursor_Hum.Pen.Visible = False
        Else
            pCursor_Hum.Pen.Visible = True
        End If

        tchartHum.Refresh()

        minValue = tchartTemp.Axes.Bottom.Minimum
        maxValue = tchartTemp.Axes.Bottom.Maximum
        cursorValue = pCursor_Temp.XValue

        If cursorValue < minValue OrElse cursorValue > maxValue Then
            pCursor_Temp.Pen.Visible = False
        Else
            pCursor_Temp.Pen.Visible = True
        End If

        tchartTemp.Refresh()

    End Sub
End Class
