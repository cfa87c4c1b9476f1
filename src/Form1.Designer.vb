<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsb_ConnectState = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslDeviceUID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOption = New System.Windows.Forms.ToolStripButton()
        Me.tsbDevice = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgviewLog = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tchartTemp = New Steema.TeeChart.TChart()
        Me.Line1 = New Steema.TeeChart.Styles.Line()
        Me.CursorTool1 = New Steema.TeeChart.Tools.CursorTool()
        Me.MarksTip1 = New Steema.TeeChart.Tools.MarksTip()
        Me.tchartHum = New Steema.TeeChart.TChart()
        Me.CursorTool2 = New Steema.TeeChart.Tools.CursorTool()
        Me.MarksTip2 = New Steema.TeeChart.Tools.MarksTip()
        Me.btGo = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgviewLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_ConnectState, Me.tslDeviceUID})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 423)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(682, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsb_ConnectState
        '
        Me.tsb_ConnectState.AutoSize = False
        Me.tsb_ConnectState.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsb_ConnectState.Name = "tsb_ConnectState"
        Me.tsb_ConnectState.Size = New System.Drawing.Size(200, 17)
        Me.tsb_ConnectState.Text = "No Device Connected"
        '
        'tslDeviceUID
        '
        Me.tslDeviceUID.AutoSize = False
        Me.tslDeviceUID.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.tslDeviceUID.ForeColor = System.Drawing.Color.Blue
        Me.tslDeviceUID.Name = "tslDeviceUID"
        Me.tslDeviceUID.Size = New System.Drawing.Size(200, 17)
        Me.tslDeviceUID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpen, Me.tsbSave, Me.ToolStripSeparator1, Me.tsbOption, Me.tsbDevice, Me.ToolStripSeparator2})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(12, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(198, 56)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbOpen
        '
        Me.tsbOpen.Image = CType(resources.GetObject("tsbOpen.Image"), System.Drawing.Image)
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(44, 53)
        Me.tsbOpen.Text = "Open"
        Me.tsbOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbSave
        '
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(39, 53)
        Me.tsbSave.Text = "Save"
        Me.tsbSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'tsbOption
        '
        Me.tsbOption.Image = CType(resources.GetObject("tsbOption.Image"), System.Drawing.Image)
        Me.tsbOption.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOption.Name = "tsbOption"
        Me.tsbOption.Size = New System.Drawing.Size(52, 53)
        Me.tsbOption.Text = "Option"
        Me.tsbOption.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbDevice
        '
        Me.tsbDevice.Image = CType(resources.GetObject("tsbDevice.Image"), System.Drawing.Image)
        Me.tsbDevice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDevice.Name = "tsbDevice"
        Me.tsbDevice.Size = New System.Drawing.Size(50, 53)
        Me.tsbDevice.Text = "Device"
        Me.tsbDevice.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 62)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgviewLog)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(658, 352)
        Me.SplitContainer1.SplitterDistance = 195
        Me.SplitContainer1.TabIndex = 6
        '
        'dgviewLog
        '
        Me.dgviewLog.AllowUserToAddRows = False
        Me.dgviewLog.AllowUserToDeleteRows = False
        Me.dgviewLog.BackgroundColor = System.Drawing.Color.White
        Me.dgviewLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgviewLog.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.dgviewLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgviewLog.Location = New System.Drawing.Point(0, 0)
        Me.dgviewLog.MultiSelect = False
        Me.dgviewLog.Name = "dgviewLog"
        Me.dgviewLog.RowHeadersVisible = False
        Me.dgviewLog.RowTemplate.Height = 23
        Me.dgviewLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgviewLog.Size = New System.Drawing.Size(195, 352)
        Me.dgviewLog.TabIndex = 6
        '
        'Column1
        '
        Me.Column1.HeaderText = "SN"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.Width = 40
        '
        'Column2
        '
        Me.Column2.HeaderText = "Time"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 60
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tchartTemp)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.tchartHum)
        Me.SplitContainer2.Size = New System.Drawing.Size(459, 352)
        Me.SplitContainer2.SplitterDistance = 183
        Me.SplitContainer2.TabIndex = 0
        '
        'tchartTemp
        '
        Me.tchartTemp.Aspect.View3D = False
        '
        '
        '
        Me.tchartTemp.Axes.Bottom.Title.Caption = "Time"
        CType(Me.tchartTemp.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.tchartTemp.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.tchartTemp.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.tchartTemp.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Size = 9
        CType(Me.tchartTemp.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 9.0!
        Me.tchartTemp.Axes.Bottom.Title.Lines = New String() {"Time"}
        '
        '
        '
        Me.tchartTemp.Axes.Left.Automatic = False
        Me.tchartTemp.Axes.Left.AutomaticMaximum = False
        Me.tchartTemp.Axes.Left.AutomaticMinimum = False
        Me.tchartTemp.Axes.Left.Labels.CustomSize = 25
        Me.tchartTemp.Axes.Left.Maximum = 60
        Me.tchartTemp.Axes.Left.Minimum = 0
        Me.tchartTemp.Axes.Left.Title.Caption = "Temprature (C)"
        CType(Me.tchartTemp.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.tchartTemp.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.tchartTemp.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.tchartTemp.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Size = 9
        CType(Me.tchartTemp.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 9.0!
        Me.tchartTemp.Axes.Left.Title.Lines = New String() {"Temprature (C)"}
        Me.tchartTemp.BackColor = System.Drawing.Color.Transparent
        Me.tchartTemp.Cursor = System.Windows.Forms.Cursors.Default
        Me.tchartTemp.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.tchartTemp.Header, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.tchartTemp.Header, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.tchartTemp.Header, Steema.TeeChart.Drawing.TextShape).Font.Size = 14
        CType(Me.tchartTemp.Header, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 14.0!
        CType(Me.tchartTemp.Header, Steema.TeeChart.Drawing.Shape).Visible = False
        CType(Me.tchartTemp.Legend.Title, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        CType(Me.tchartTemp.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
        Me.tchartTemp.Location = New System.Drawing.Point(0, 0)
        Me.tchartTemp.Name = "tchartTemp"
        CType(Me.tchartTemp.Panel, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tchartTemp.Panel.MarginBottom = 3.0R
        Me.tchartTemp.Panning.Allow = Steema.TeeChart.ScrollModes.None
        Me.tchartTemp.Series.Add(Me.Line1)
        Me.tchartTemp.Size = New System.Drawing.Size(459, 183)
        Me.tchartTemp.TabIndex = 1
        Me.tchartTemp.Tools.Add(Me.CursorTool1)
        Me.tchartTemp.Tools.Add(Me.MarksTip1)
        Me.tchartTemp.Walls.Visible = False
        Me.tchartTemp.Zoom.Allow = False
        '
        'Line1
        '
        Me.Line1.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.Line1.ColorEach = False
        Me.Line1.LinePen.Color = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(82, Byte), Integer))
        '
        '
        '
        Me.Line1.Marks.Callout.ArrowHead = Steema.TeeChart.Styles.ArrowHeadStyles.None
        Me.Line1.Marks.Callout.ArrowHeadSize = 8
        Me.Line1.Marks.Callout.Brush.Color = System.Drawing.Color.Black
        Me.Line1.Marks.Callout.Distance = 0
        Me.Line1.Marks.Callout.Draw3D = False
        Me.Line1.Marks.Callout.Length = 10
        Me.Line1.Marks.Callout.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Line1.Pointer.Style = Steema.TeeChart.Styles.PointerStyles.Rectangle
        Me.Line1.Title = "line1"
        '
        '
        '
        Me.Line1.XValues.DataMember = "X"
        Me.Line1.XValues.DateTime = True
        Me.Line1.XValues.Order = Steema.TeeChart.Styles.ValueListOrder.Ascending
        Me.Line1.YValues.DataMember = "Y"
        '
        'CursorTool1
        '
        Me.CursorTool1.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CursorTool1.Style = Steema.TeeChart.Tools.CursorToolStyles.Vertical
        '
        'MarksTip1
        '
        Me.MarksTip1.Style = Steema.TeeChart.Styles.MarksStyles.LabelValue
        '
        'tchartHum
        '
        Me.tchartHum.Aspect.View3D = False
        '
        '
        '
        Me.tchartHum.Axes.Bottom.Title.Caption = "Time"
        CType(Me.tchartHum.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.tchartHum.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        CType(Me.tchartHum.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.tchartHum.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.Size = 9
        CType(Me.tchartHum.Axes.Bottom.Title, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 9.0!
        Me.tchartHum.Axes.Bottom.Title.Lines = New String() {"Time"}
        '
        '
        '
        Me.tchartHum.Axes.Left.Automatic = False
        Me.tchartHum.Axes.Left.AutomaticMaximum = False
        Me.tchartHum.Axes.Left.AutomaticMinimum = False
        Me.tchartHum.Axes.Left.Labels.CustomSize = 25
        Me.tchartHum.Axes.Left.Maximum = 100
        Me.tchartHum.Axes.Left.Minimum = 0
        Me.tchartHum.Axes.Left.Title.Caption = "Humidity (%RH)"
        CType(Me.tchartHum.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Bold = True
        CType(Me.tchartHum.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Brush.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        CType(Me.tchartHum.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Name = "Arial"
        CType(Me.tchartHum.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.Size = 9
        CType(Me.tchartHum.Axes.Left.Title, Steema.TeeChart.Drawing.TextShape).Font.SizeFloat = 9.0!
        Me.tchartHum.Axes.Left.Title.Lines = New String() {"Humidity (%RH)"}
        Me.tchartHum.BackColor = System.Drawing.Color.Transparent
        Me.tchartHum.Cursor = System.Windows.Forms.Cursors.Default
        Me.tchartHum.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.tchartHum.Header, Steema.TeeChart.Drawing.Shape).Visible = False
        CType(Me.tchartHum.Legend.Title, Steema.TeeChart.Drawing.Shape).Pen.Visible = False
        CType(Me.tchartHum.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
        Me.tchartHum.Location = New System.Drawing.Point(0, 0)
        Me.tchartHum.Name = "tchartHum"
        CType(Me.tchartHum.Panel, Steema.TeeChart.Drawing.Shape).Brush.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tchartHum.Panel.MarginBottom = 3.0R
        Me.tchartHum.Panning.Allow = Steema.TeeChart.ScrollModes.None
        Me.tchartHum.Size = New System.Drawing.Size(459, 165)
        Me.tchartHum.TabIndex = 1
        Me.tchartHum.Tools.Add(Me.CursorTool2)
        Me.tchartHum.Tools.Add(Me.MarksTip2)
        Me.tchartHum.Walls.Visible = False
        Me.tchartHum.Zoom.Allow = False
        '
        'CursorTool2
        '
        Me.CursorTool2.Pen.Color = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CursorTool2.Style = Steema.TeeChart.Tools.CursorToolStyles.Vertical
        '
        'MarksTip2
        '
        Me.MarksTip2.Style = Steema.TeeChart.Styles.MarksStyles.LabelValue
        '
        'btGo
        '
        Me.btGo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btGo.ImageIndex = 2
        Me.btGo.ImageList = Me.ImageList1
        Me.btGo.Location = New System.Drawing.Point(211, 3)
        Me.btGo.Name = "btGo"
        Me.btGo.Size = New System.Drawing.Size(61, 51)
        Me.btGo.TabIndex = 8
        Me.btGo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btGo.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "red-on-32.png")
        Me.ImageList1.Images.SetKeyName(1, "green-on-32.png")
        Me.ImageList1.Images.SetKeyName(2, "20110716030221305_easyicon_cn_48.ico")
        Me.ImageList1.Images.SetKeyName(3, "Flip20110716030221305_easyicon_cn_48.bmp")
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(278, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(392, 51)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 445)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btGo)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "Form1"
        Me.Text = "RF-2410U GatherNet App"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgviewLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsb_ConnectState As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOption As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDevice As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tchartTemp As Steema.TeeChart.TChart
    Friend WithEvents tchartHum As Steema.TeeChart.TChart
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btGo As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents dgviewLog As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Line1 As Steema.TeeChart.Styles.Line
    Friend WithEvents tslDeviceUID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CursorTool1 As Steema.TeeChart.Tools.CursorTool
    Friend WithEvents CursorTool2 As Steema.TeeChart.Tools.CursorTool
    Friend WithEvents MarksTip1 As Steema.TeeChart.Tools.MarksTip
    Friend WithEvents MarksTip2 As Steema.TeeChart.Tools.MarksTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
