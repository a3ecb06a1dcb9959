<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.btnReset = New System.Windows.Forms.Button()
        Me.coBoxModules = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.textBoxFramesSkipped = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.textBoxFramesDisplayed = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.textBoxFramesAcquired = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblAcquisitionStatus = New System.Windows.Forms.Label()
        Me.chkBoxShowLegend = New System.Windows.Forms.CheckBox()
        Me.textBoxFramesToDisplay = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBoxDisplaySeconds = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.coBoxXAxisLabels = New System.Windows.Forms.ComboBox()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.coBoxChartType = New System.Windows.Forms.ComboBox()
        Me.btnStartStop = New System.Windows.Forms.Button()
        Me.textBoxNumberOfSelectedChannels = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.textBoxActualFrequency = New System.Windows.Forms.TextBox()
        Me.coBoxStopAfterFrames = New System.Windows.Forms.ComboBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBoxSampleFrequency = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.tabControlMain = New System.Windows.Forms.TabControl()
        Me.tpGraph = New System.Windows.Forms.TabPage()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.contextMnuStripChart = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsMenuItemSaveGraphic = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMnuItemCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpInfo = New System.Windows.Forms.TabPage()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.tpTrigger = New System.Windows.Forms.TabPage()
        Me.label23 = New System.Windows.Forms.Label()
        Me.textBoxTriggerDescription = New System.Windows.Forms.TextBox()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.label20 = New System.Windows.Forms.Label()
        Me.chkBoxTriggerStopFallingEdge0 = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerStopRisingEdge0 = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerStopFallingEdge1 = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerStopRisingEdge1 = New System.Windows.Forms.CheckBox()
        Me.label21 = New System.Windows.Forms.Label()
        Me.label22 = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkBoxChannelListPerTrigger = New System.Windows.Forms.CheckBox()
        Me.chkBoxAutomaticRearm = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerTimeout = New System.Windows.Forms.CheckBox()
        Me.label17 = New System.Windows.Forms.Label()
        Me.label16 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.chkBoxTriggerStartFallingEdge0 = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerStartRisingEdge0 = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerStartFallingEdge1 = New System.Windows.Forms.CheckBox()
        Me.chkBoxTriggerStartRisingEdge1 = New System.Windows.Forms.CheckBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.textBoxTriggerTimeout = New System.Windows.Forms.TextBox()
        Me.contextMnuChanList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsMnuItemSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMnuItemInvertSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMnuItemSelectNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMnuItemSetRange = New System.Windows.Forms.ToolStripMenuItem()
        Me.progressUpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.graphicUpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.saveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lvChannelList = New AIReadContinuous.ListViewWithComboBox()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabControlMain.SuspendLayout()
        Me.tpGraph.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMnuStripChart.SuspendLayout()
        Me.tpInfo.SuspendLayout()
        Me.tpTrigger.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.contextMnuChanList.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(616, 10)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 11
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'coBoxModules
        '
        Me.coBoxModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxModules.FormattingEnabled = True
        Me.coBoxModules.Location = New System.Drawing.Point(65, 12)
        Me.coBoxModules.MaxDropDownItems = 32
        Me.coBoxModules.Name = "coBoxModules"
        Me.coBoxModules.Size = New System.Drawing.Size(545, 21)
        Me.coBoxModules.TabIndex = 10
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(10, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(42, 13)
        Me.label1.TabIndex = 9
        Me.label1.Text = "Module"
        '
        'textBoxFramesSkipped
        '
        Me.textBoxFramesSkipped.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.textBoxFramesSkipped.Location = New System.Drawing.Point(665, 628)
        Me.textBoxFramesSkipped.Name = "textBoxFramesSkipped"
        Me.textBoxFramesSkipped.ReadOnly = True
        Me.textBoxFramesSkipped.Size = New System.Drawing.Size(121, 20)
        Me.textBoxFramesSkipped.TabIndex = 90
        '
        'label11
        '
        Me.label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(578, 630)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(81, 13)
        Me.label11.TabIndex = 89
        Me.label11.Text = "Frames skipped"
        '
        'textBoxFramesDisplayed
        '
        Me.textBoxFramesDisplayed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.textBoxFramesDisplayed.Location = New System.Drawing.Point(449, 628)
        Me.textBoxFramesDisplayed.Name = "textBoxFramesDisplayed"
        Me.textBoxFramesDisplayed.ReadOnly = True
        Me.textBoxFramesDisplayed.Size = New System.Drawing.Size(121, 20)
        Me.textBoxFramesDisplayed.TabIndex = 88
        '
        'label8
        '
        Me.label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(355, 631)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(88, 13)
        Me.label8.TabIndex = 87
        Me.label8.Text = "Frames displayed"
        '
        'textBoxFramesAcquired
        '
        Me.textBoxFramesAcquired.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.textBoxFramesAcquired.Location = New System.Drawing.Point(228, 628)
        Me.textBoxFramesAcquired.Name = "textBoxFramesAcquired"
        Me.textBoxFramesAcquired.ReadOnly = True
        Me.textBoxFramesAcquired.Size = New System.Drawing.Size(121, 20)
        Me.textBoxFramesAcquired.TabIndex = 86
        '
        'label7
        '
        Me.label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(137, 631)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(85, 13)
        Me.label7.TabIndex = 85
        Me.label7.Text = "Frames acquired"
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(56, 625)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(40, 23)
        Me.btnClear.TabIndex = 84
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(10, 625)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(40, 23)
        Me.btnInfo.TabIndex = 83
        Me.btnInfo.Text = "Info"
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(881, 626)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 82
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblAcquisitionStatus
        '
        Me.lblAcquisitionStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAcquisitionStatus.BackColor = System.Drawing.Color.White
        Me.lblAcquisitionStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAcquisitionStatus.Location = New System.Drawing.Point(698, 575)
        Me.lblAcquisitionStatus.Name = "lblAcquisitionStatus"
        Me.lblAcquisitionStatus.Size = New System.Drawing.Size(258, 44)
        Me.lblAcquisitionStatus.TabIndex = 91
        Me.lblAcquisitionStatus.Text = "Ready"
        Me.lblAcquisitionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkBoxShowLegend
        '
        Me.chkBoxShowLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkBoxShowLegend.AutoSize = True
        Me.chkBoxShowLegend.Checked = True
        Me.chkBoxShowLegend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBoxShowLegend.Location = New System.Drawing.Point(697, 553)
        Me.chkBoxShowLegend.Name = "chkBoxShowLegend"
        Me.chkBoxShowLegend.Size = New System.Drawing.Size(88, 17)
        Me.chkBoxShowLegend.TabIndex = 109
        Me.chkBoxShowLegend.Text = "Show legend"
        Me.chkBoxShowLegend.UseVisualStyleBackColor = True
        '
        'textBoxFramesToDisplay
        '
        Me.textBoxFramesToDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxFramesToDisplay.Location = New System.Drawing.Point(831, 468)
        Me.textBoxFramesToDisplay.Name = "textBoxFramesToDisplay"
        Me.textBoxFramesToDisplay.ReadOnly = True
        Me.textBoxFramesToDisplay.Size = New System.Drawing.Size(121, 20)
        Me.textBoxFramesToDisplay.TabIndex = 108
        '
        'label4
        '
        Me.label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(694, 471)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(88, 13)
        Me.label4.TabIndex = 107
        Me.label4.Text = "Frames to display"
        '
        'textBoxDisplaySeconds
        '
        Me.textBoxDisplaySeconds.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxDisplaySeconds.Location = New System.Drawing.Point(831, 442)
        Me.textBoxDisplaySeconds.Name = "textBoxDisplaySeconds"
        Me.textBoxDisplaySeconds.Size = New System.Drawing.Size(121, 20)
        Me.textBoxDisplaySeconds.TabIndex = 106
        Me.textBoxDisplaySeconds.Text = "1"
        '
        'label3
        '
        Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(694, 445)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(95, 13)
        Me.label3.TabIndex = 105
        Me.label3.Text = "Display width [sec]"
        '
        'coBoxXAxisLabels
        '
        Me.coBoxXAxisLabels.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxXAxisLabels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxXAxisLabels.FormattingEnabled = True
        Me.coBoxXAxisLabels.Items.AddRange(New Object() {"Time", "Value index"})
        Me.coBoxXAxisLabels.Location = New System.Drawing.Point(831, 522)
        Me.coBoxXAxisLabels.Name = "coBoxXAxisLabels"
        Me.coBoxXAxisLabels.Size = New System.Drawing.Size(121, 21)
        Me.coBoxXAxisLabels.TabIndex = 104
        '
        'label19
        '
        Me.label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(694, 525)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(91, 13)
        Me.label19.TabIndex = 103
        Me.label19.Text = "Chart x-axis labels"
        '
        'label10
        '
        Me.label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(694, 497)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(85, 13)
        Me.label10.TabIndex = 102
        Me.label10.Text = "Chart series type"
        '
        'coBoxChartType
        '
        Me.coBoxChartType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxChartType.FormattingEnabled = True
        Me.coBoxChartType.Items.AddRange(New Object() {"Line", "Line + Markers", "Point"})
        Me.coBoxChartType.Location = New System.Drawing.Point(831, 494)
        Me.coBoxChartType.Name = "coBoxChartType"
        Me.coBoxChartType.Size = New System.Drawing.Size(121, 21)
        Me.coBoxChartType.TabIndex = 101
        '
        'btnStartStop
        '
        Me.btnStartStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartStop.Enabled = False
        Me.btnStartStop.Location = New System.Drawing.Point(877, 549)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStartStop.TabIndex = 100
        Me.btnStartStop.Text = "Start"
        '
        'textBoxNumberOfSelectedChannels
        '
        Me.textBoxNumberOfSelectedChannels.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxNumberOfSelectedChannels.Location = New System.Drawing.Point(831, 416)
        Me.textBoxNumberOfSelectedChannels.Name = "textBoxNumberOfSelectedChannels"
        Me.textBoxNumberOfSelectedChannels.ReadOnly = True
        Me.textBoxNumberOfSelectedChannels.Size = New System.Drawing.Size(121, 20)
        Me.textBoxNumberOfSelectedChannels.TabIndex = 99
        '
        'label6
        '
        Me.label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(694, 419)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(95, 13)
        Me.label6.TabIndex = 98
        Me.label6.Text = "Selected channels"
        '
        'label9
        '
        Me.label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(694, 366)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(123, 13)
        Me.label9.TabIndex = 97
        Me.label9.Text = "Actual sample frequency"
        '
        'textBoxActualFrequency
        '
        Me.textBoxActualFrequency.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxActualFrequency.Location = New System.Drawing.Point(831, 363)
        Me.textBoxActualFrequency.Name = "textBoxActualFrequency"
        Me.textBoxActualFrequency.ReadOnly = True
        Me.textBoxActualFrequency.Size = New System.Drawing.Size(121, 20)
        Me.textBoxActualFrequency.TabIndex = 96
        '
        'coBoxStopAfterFrames
        '
        Me.coBoxStopAfterFrames.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxStopAfterFrames.FormattingEnabled = True
        Me.coBoxStopAfterFrames.Items.AddRange(New Object() {"Infinite", "10000", "50000", "100000", "500000", "1000000", "5000000"})
        Me.coBoxStopAfterFrames.Location = New System.Drawing.Point(831, 389)
        Me.coBoxStopAfterFrames.MaxDropDownItems = 20
        Me.coBoxStopAfterFrames.Name = "coBoxStopAfterFrames"
        Me.coBoxStopAfterFrames.Size = New System.Drawing.Size(121, 21)
        Me.coBoxStopAfterFrames.TabIndex = 95
        Me.coBoxStopAfterFrames.Text = "Infinite"
        '
        'label5
        '
        Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(694, 392)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(87, 13)
        Me.label5.TabIndex = 94
        Me.label5.Text = "Stop after frames"
        '
        'textBoxSampleFrequency
        '
        Me.textBoxSampleFrequency.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxSampleFrequency.Location = New System.Drawing.Point(831, 337)
        Me.textBoxSampleFrequency.Name = "textBoxSampleFrequency"
        Me.textBoxSampleFrequency.Size = New System.Drawing.Size(121, 20)
        Me.textBoxSampleFrequency.TabIndex = 93
        Me.textBoxSampleFrequency.Text = "1000"
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(694, 340)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(114, 13)
        Me.label2.TabIndex = 92
        Me.label2.Text = "Sample frequency [Hz]"
        '
        'tabControlMain
        '
        Me.tabControlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControlMain.Controls.Add(Me.tpGraph)
        Me.tabControlMain.Controls.Add(Me.tpInfo)
        Me.tabControlMain.Controls.Add(Me.tpTrigger)
        Me.tabControlMain.Location = New System.Drawing.Point(10, 39)
        Me.tabControlMain.Name = "tabControlMain"
        Me.tabControlMain.SelectedIndex = 0
        Me.tabControlMain.Size = New System.Drawing.Size(678, 581)
        Me.tabControlMain.TabIndex = 110
        '
        'tpGraph
        '
        Me.tpGraph.Controls.Add(Me.Chart1)
        Me.tpGraph.Location = New System.Drawing.Point(4, 22)
        Me.tpGraph.Name = "tpGraph"
        Me.tpGraph.Size = New System.Drawing.Size(670, 555)
        Me.tpGraph.TabIndex = 0
        Me.tpGraph.Text = "Graph"
        Me.tpGraph.UseVisualStyleBackColor = True
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.ContextMenuStrip = Me.contextMnuStripChart
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(670, 555)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'contextMnuStripChart
        '
        Me.contextMnuStripChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsMenuItemSaveGraphic, Me.tsMnuItemCopyToClipboard})
        Me.contextMnuStripChart.Name = "contextMnuStripChart"
        Me.contextMnuStripChart.Size = New System.Drawing.Size(172, 48)
        '
        'tsMenuItemSaveGraphic
        '
        Me.tsMenuItemSaveGraphic.Name = "tsMenuItemSaveGraphic"
        Me.tsMenuItemSaveGraphic.Size = New System.Drawing.Size(171, 22)
        Me.tsMenuItemSaveGraphic.Text = "Save Graphic..."
        '
        'tsMnuItemCopyToClipboard
        '
        Me.tsMnuItemCopyToClipboard.Name = "tsMnuItemCopyToClipboard"
        Me.tsMnuItemCopyToClipboard.Size = New System.Drawing.Size(171, 22)
        Me.tsMnuItemCopyToClipboard.Text = "Copy to Clipboard"
        '
        'tpInfo
        '
        Me.tpInfo.Controls.Add(Me.textBoxInfo)
        Me.tpInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpInfo.Name = "tpInfo"
        Me.tpInfo.Size = New System.Drawing.Size(670, 555)
        Me.tpInfo.TabIndex = 1
        Me.tpInfo.Text = "Info"
        Me.tpInfo.UseVisualStyleBackColor = True
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textBoxInfo.Location = New System.Drawing.Point(0, 0)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxInfo.Size = New System.Drawing.Size(670, 555)
        Me.textBoxInfo.TabIndex = 0
        '
        'tpTrigger
        '
        Me.tpTrigger.Controls.Add(Me.label23)
        Me.tpTrigger.Controls.Add(Me.textBoxTriggerDescription)
        Me.tpTrigger.Controls.Add(Me.groupBox2)
        Me.tpTrigger.Controls.Add(Me.groupBox1)
        Me.tpTrigger.Location = New System.Drawing.Point(4, 22)
        Me.tpTrigger.Name = "tpTrigger"
        Me.tpTrigger.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTrigger.Size = New System.Drawing.Size(670, 555)
        Me.tpTrigger.TabIndex = 2
        Me.tpTrigger.Text = "Trigger"
        Me.tpTrigger.UseVisualStyleBackColor = True
        '
        'label23
        '
        Me.label23.AutoSize = True
        Me.label23.Location = New System.Drawing.Point(241, 6)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(94, 13)
        Me.label23.TabIndex = 4
        Me.label23.Text = "Trigger description"
        '
        'textBoxTriggerDescription
        '
        Me.textBoxTriggerDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxTriggerDescription.Location = New System.Drawing.Point(240, 22)
        Me.textBoxTriggerDescription.Multiline = True
        Me.textBoxTriggerDescription.Name = "textBoxTriggerDescription"
        Me.textBoxTriggerDescription.ReadOnly = True
        Me.textBoxTriggerDescription.Size = New System.Drawing.Size(424, 78)
        Me.textBoxTriggerDescription.TabIndex = 3
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.label12)
        Me.groupBox2.Controls.Add(Me.label18)
        Me.groupBox2.Controls.Add(Me.label20)
        Me.groupBox2.Controls.Add(Me.chkBoxTriggerStopFallingEdge0)
        Me.groupBox2.Controls.Add(Me.chkBoxTriggerStopRisingEdge0)
        Me.groupBox2.Controls.Add(Me.chkBoxTriggerStopFallingEdge1)
        Me.groupBox2.Controls.Add(Me.chkBoxTriggerStopRisingEdge1)
        Me.groupBox2.Controls.Add(Me.label21)
        Me.groupBox2.Controls.Add(Me.label22)
        Me.groupBox2.Location = New System.Drawing.Point(6, 191)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(216, 102)
        Me.groupBox2.TabIndex = 2
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Hardware Stop Trigger"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(111, 26)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(13, 13)
        Me.label12.TabIndex = 19
        Me.label12.Text = "1"
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Location = New System.Drawing.Point(133, 26)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(13, 13)
        Me.label18.TabIndex = 18
        Me.label18.Text = "0"
        '
        'label20
        '
        Me.label20.AutoSize = True
        Me.label20.Location = New System.Drawing.Point(6, 26)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(59, 13)
        Me.label20.TabIndex = 17
        Me.label20.Text = "Trigger line"
        '
        'chkBoxTriggerStopFallingEdge0
        '
        Me.chkBoxTriggerStopFallingEdge0.AutoSize = True
        Me.chkBoxTriggerStopFallingEdge0.Location = New System.Drawing.Point(132, 71)
        Me.chkBoxTriggerStopFallingEdge0.Name = "chkBoxTriggerStopFallingEdge0"
        Me.chkBoxTriggerStopFallingEdge0.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStopFallingEdge0.TabIndex = 16
        Me.chkBoxTriggerStopFallingEdge0.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerStopRisingEdge0
        '
        Me.chkBoxTriggerStopRisingEdge0.AutoSize = True
        Me.chkBoxTriggerStopRisingEdge0.Location = New System.Drawing.Point(132, 47)
        Me.chkBoxTriggerStopRisingEdge0.Name = "chkBoxTriggerStopRisingEdge0"
        Me.chkBoxTriggerStopRisingEdge0.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStopRisingEdge0.TabIndex = 15
        Me.chkBoxTriggerStopRisingEdge0.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerStopFallingEdge1
        '
        Me.chkBoxTriggerStopFallingEdge1.AutoSize = True
        Me.chkBoxTriggerStopFallingEdge1.Location = New System.Drawing.Point(111, 71)
        Me.chkBoxTriggerStopFallingEdge1.Name = "chkBoxTriggerStopFallingEdge1"
        Me.chkBoxTriggerStopFallingEdge1.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStopFallingEdge1.TabIndex = 14
        Me.chkBoxTriggerStopFallingEdge1.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerStopRisingEdge1
        '
        Me.chkBoxTriggerStopRisingEdge1.AutoSize = True
        Me.chkBoxTriggerStopRisingEdge1.Location = New System.Drawing.Point(111, 47)
        Me.chkBoxTriggerStopRisingEdge1.Name = "chkBoxTriggerStopRisingEdge1"
        Me.chkBoxTriggerStopRisingEdge1.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStopRisingEdge1.TabIndex = 13
        Me.chkBoxTriggerStopRisingEdge1.UseVisualStyleBackColor = True
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Location = New System.Drawing.Point(6, 71)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(64, 13)
        Me.label21.TabIndex = 12
        Me.label21.Text = "Falling edge"
        '
        'label22
        '
        Me.label22.AutoSize = True
        Me.label22.Location = New System.Drawing.Point(6, 47)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(63, 13)
        Me.label22.TabIndex = 11
        Me.label22.Text = "Rising edge"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.chkBoxChannelListPerTrigger)
        Me.groupBox1.Controls.Add(Me.chkBoxAutomaticRearm)
        Me.groupBox1.Controls.Add(Me.chkBoxTriggerTimeout)
        Me.groupBox1.Controls.Add(Me.label17)
        Me.groupBox1.Controls.Add(Me.label16)
        Me.groupBox1.Controls.Add(Me.label15)
        Me.groupBox1.Controls.Add(Me.chkBoxTriggerStartFallingEdge0)
        Me.groupBox1.Controls.Add(Me.chkBoxTriggerStartRisingEdge0)
        Me.groupBox1.Controls.Add(Me.chkBoxTriggerStartFallingEdge1)
        Me.groupBox1.Controls.Add(Me.chkBoxTriggerStartRisingEdge1)
        Me.groupBox1.Controls.Add(Me.label14)
        Me.groupBox1.Controls.Add(Me.label13)
        Me.groupBox1.Controls.Add(Me.textBoxTriggerTimeout)
        Me.groupBox1.Location = New System.Drawing.Point(6, 6)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(216, 179)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Hardware Start Trigger"
        '
        'chkBoxChannelListPerTrigger
        '
        Me.chkBoxChannelListPerTrigger.AutoSize = True
        Me.chkBoxChannelListPerTrigger.Location = New System.Drawing.Point(9, 125)
        Me.chkBoxChannelListPerTrigger.Name = "chkBoxChannelListPerTrigger"
        Me.chkBoxChannelListPerTrigger.Size = New System.Drawing.Size(130, 17)
        Me.chkBoxChannelListPerTrigger.TabIndex = 13
        Me.chkBoxChannelListPerTrigger.Text = "Channel list per trigger"
        Me.chkBoxChannelListPerTrigger.UseVisualStyleBackColor = True
        '
        'chkBoxAutomaticRearm
        '
        Me.chkBoxAutomaticRearm.AutoSize = True
        Me.chkBoxAutomaticRearm.Location = New System.Drawing.Point(9, 148)
        Me.chkBoxAutomaticRearm.Name = "chkBoxAutomaticRearm"
        Me.chkBoxAutomaticRearm.Size = New System.Drawing.Size(102, 17)
        Me.chkBoxAutomaticRearm.TabIndex = 12
        Me.chkBoxAutomaticRearm.Text = "Automatic rearm"
        Me.chkBoxAutomaticRearm.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerTimeout
        '
        Me.chkBoxTriggerTimeout.AutoSize = True
        Me.chkBoxTriggerTimeout.Location = New System.Drawing.Point(9, 99)
        Me.chkBoxTriggerTimeout.Name = "chkBoxTriggerTimeout"
        Me.chkBoxTriggerTimeout.Size = New System.Drawing.Size(89, 17)
        Me.chkBoxTriggerTimeout.TabIndex = 11
        Me.chkBoxTriggerTimeout.Text = "Time-out [ms]"
        Me.chkBoxTriggerTimeout.UseVisualStyleBackColor = True
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(111, 25)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(13, 13)
        Me.label17.TabIndex = 10
        Me.label17.Text = "1"
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(133, 25)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(13, 13)
        Me.label16.TabIndex = 9
        Me.label16.Text = "0"
        '
        'label15
        '
        Me.label15.AutoSize = True
        Me.label15.Location = New System.Drawing.Point(6, 25)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(59, 13)
        Me.label15.TabIndex = 8
        Me.label15.Text = "Trigger line"
        '
        'chkBoxTriggerStartFallingEdge0
        '
        Me.chkBoxTriggerStartFallingEdge0.AutoSize = True
        Me.chkBoxTriggerStartFallingEdge0.Location = New System.Drawing.Point(132, 70)
        Me.chkBoxTriggerStartFallingEdge0.Name = "chkBoxTriggerStartFallingEdge0"
        Me.chkBoxTriggerStartFallingEdge0.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStartFallingEdge0.TabIndex = 7
        Me.chkBoxTriggerStartFallingEdge0.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerStartRisingEdge0
        '
        Me.chkBoxTriggerStartRisingEdge0.AutoSize = True
        Me.chkBoxTriggerStartRisingEdge0.Location = New System.Drawing.Point(132, 46)
        Me.chkBoxTriggerStartRisingEdge0.Name = "chkBoxTriggerStartRisingEdge0"
        Me.chkBoxTriggerStartRisingEdge0.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStartRisingEdge0.TabIndex = 6
        Me.chkBoxTriggerStartRisingEdge0.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerStartFallingEdge1
        '
        Me.chkBoxTriggerStartFallingEdge1.AutoSize = True
        Me.chkBoxTriggerStartFallingEdge1.Location = New System.Drawing.Point(111, 70)
        Me.chkBoxTriggerStartFallingEdge1.Name = "chkBoxTriggerStartFallingEdge1"
        Me.chkBoxTriggerStartFallingEdge1.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStartFallingEdge1.TabIndex = 5
        Me.chkBoxTriggerStartFallingEdge1.UseVisualStyleBackColor = True
        '
        'chkBoxTriggerStartRisingEdge1
        '
        Me.chkBoxTriggerStartRisingEdge1.AutoSize = True
        Me.chkBoxTriggerStartRisingEdge1.Location = New System.Drawing.Point(111, 46)
        Me.chkBoxTriggerStartRisingEdge1.Name = "chkBoxTriggerStartRisingEdge1"
        Me.chkBoxTriggerStartRisingEdge1.Size = New System.Drawing.Size(15, 14)
        Me.chkBoxTriggerStartRisingEdge1.TabIndex = 4
        Me.chkBoxTriggerStartRisingEdge1.UseVisualStyleBackColor = True
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(6, 70)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(64, 13)
        Me.label14.TabIndex = 3
        Me.label14.Text = "Falling edge"
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(6, 46)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(63, 13)
        Me.label13.TabIndex = 2
        Me.label13.Text = "Rising edge"
        '
        'textBoxTriggerTimeout
        '
        Me.textBoxTriggerTimeout.Location = New System.Drawing.Point(111, 99)
        Me.textBoxTriggerTimeout.Name = "textBoxTriggerTimeout"
        Me.textBoxTriggerTimeout.Size = New System.Drawing.Size(90, 20)
        Me.textBoxTriggerTimeout.TabIndex = 1
        Me.textBoxTriggerTimeout.Text = "5000"
        '
        'contextMnuChanList
        '
        Me.contextMnuChanList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsMnuItemSelectAll, Me.tsMnuItemInvertSelection, Me.tsMnuItemSelectNone, Me.toolStripSeparator1, Me.tsMnuItemSetRange})
        Me.contextMnuChanList.Name = "contxtMnuStripChanList"
        Me.contextMnuChanList.Size = New System.Drawing.Size(177, 98)
        '
        'tsMnuItemSelectAll
        '
        Me.tsMnuItemSelectAll.Name = "tsMnuItemSelectAll"
        Me.tsMnuItemSelectAll.Size = New System.Drawing.Size(176, 22)
        Me.tsMnuItemSelectAll.Text = "Select All Channels"
        '
        'tsMnuItemInvertSelection
        '
        Me.tsMnuItemInvertSelection.Name = "tsMnuItemInvertSelection"
        Me.tsMnuItemInvertSelection.Size = New System.Drawing.Size(176, 22)
        Me.tsMnuItemInvertSelection.Text = "Invert Selection"
        '
        'tsMnuItemSelectNone
        '
        Me.tsMnuItemSelectNone.Name = "tsMnuItemSelectNone"
        Me.tsMnuItemSelectNone.Size = New System.Drawing.Size(176, 22)
        Me.tsMnuItemSelectNone.Text = "Select No Channels"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'tsMnuItemSetRange
        '
        Me.tsMnuItemSetRange.Name = "tsMnuItemSetRange"
        Me.tsMnuItemSetRange.Size = New System.Drawing.Size(176, 22)
        Me.tsMnuItemSetRange.Text = "Set Range"
        '
        'progressUpdateTimer
        '
        Me.progressUpdateTimer.Interval = 500
        '
        'graphicUpdateTimer
        '
        Me.graphicUpdateTimer.Interval = 250
        '
        'lvChannelList
        '
        Me.lvChannelList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvChannelList.CheckBoxes = True
        Me.lvChannelList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvChannelList.ContextMenuStrip = Me.contextMnuChanList
        Me.lvChannelList.FullRowSelect = True
        Me.lvChannelList.Location = New System.Drawing.Point(698, 10)
        Me.lvChannelList.Name = "lvChannelList"
        Me.lvChannelList.Size = New System.Drawing.Size(254, 321)
        Me.lvChannelList.TabIndex = 111
        Me.lvChannelList.UseCompatibleStateImageBehavior = False
        Me.lvChannelList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Channel"
        Me.ColumnHeader1.Width = 85
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Range"
        Me.ColumnHeader2.Width = 135
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 656)
        Me.Controls.Add(Me.lvChannelList)
        Me.Controls.Add(Me.tabControlMain)
        Me.Controls.Add(Me.chkBoxShowLegend)
        Me.Controls.Add(Me.textBoxFramesToDisplay)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.textBoxDisplaySeconds)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.coBoxXAxisLabels)
        Me.Controls.Add(Me.label19)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.coBoxChartType)
        Me.Controls.Add(Me.btnStartStop)
        Me.Controls.Add(Me.textBoxNumberOfSelectedChannels)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.textBoxActualFrequency)
        Me.Controls.Add(Me.coBoxStopAfterFrames)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.textBoxSampleFrequency)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.lblAcquisitionStatus)
        Me.Controls.Add(Me.textBoxFramesSkipped)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.textBoxFramesDisplayed)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.textBoxFramesAcquired)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.coBoxModules)
        Me.Controls.Add(Me.label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(960, 450)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNOTEC - AIReadContinuous"
        Me.tabControlMain.ResumeLayout(False)
        Me.tpGraph.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMnuStripChart.ResumeLayout(False)
        Me.tpInfo.ResumeLayout(False)
        Me.tpInfo.PerformLayout()
        Me.tpTrigger.ResumeLayout(False)
        Me.tpTrigger.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.contextMnuChanList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#Region "* Designer Declarations"

    Private WithEvents btnReset As System.Windows.Forms.Button
    Private WithEvents coBoxModules As System.Windows.Forms.ComboBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents textBoxFramesSkipped As System.Windows.Forms.TextBox
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents textBoxFramesDisplayed As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents textBoxFramesAcquired As System.Windows.Forms.TextBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents btnClear As System.Windows.Forms.Button
    Private WithEvents btnInfo As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents lblAcquisitionStatus As System.Windows.Forms.Label
    Private WithEvents chkBoxShowLegend As System.Windows.Forms.CheckBox
    Private WithEvents textBoxFramesToDisplay As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents textBoxDisplaySeconds As System.Windows.Forms.TextBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents coBoxXAxisLabels As System.Windows.Forms.ComboBox
    Private WithEvents label19 As System.Windows.Forms.Label
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents coBoxChartType As System.Windows.Forms.ComboBox
    Private WithEvents btnStartStop As System.Windows.Forms.Button
    Private WithEvents textBoxNumberOfSelectedChannels As System.Windows.Forms.TextBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents textBoxActualFrequency As System.Windows.Forms.TextBox
    Private WithEvents coBoxStopAfterFrames As System.Windows.Forms.ComboBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents textBoxSampleFrequency As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents tabControlMain As System.Windows.Forms.TabControl
    Private WithEvents tpGraph As System.Windows.Forms.TabPage
    Private WithEvents tpInfo As System.Windows.Forms.TabPage
    Private WithEvents textBoxInfo As System.Windows.Forms.TextBox
    Private WithEvents tpTrigger As System.Windows.Forms.TabPage
    Private WithEvents label23 As System.Windows.Forms.Label
    Private WithEvents textBoxTriggerDescription As System.Windows.Forms.TextBox
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents label18 As System.Windows.Forms.Label
    Private WithEvents label20 As System.Windows.Forms.Label
    Private WithEvents chkBoxTriggerStopFallingEdge0 As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerStopRisingEdge0 As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerStopFallingEdge1 As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerStopRisingEdge1 As System.Windows.Forms.CheckBox
    Private WithEvents label21 As System.Windows.Forms.Label
    Private WithEvents label22 As System.Windows.Forms.Label
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents chkBoxChannelListPerTrigger As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxAutomaticRearm As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerTimeout As System.Windows.Forms.CheckBox
    Private WithEvents label17 As System.Windows.Forms.Label
    Private WithEvents label16 As System.Windows.Forms.Label
    Private WithEvents label15 As System.Windows.Forms.Label
    Private WithEvents chkBoxTriggerStartFallingEdge0 As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerStartRisingEdge0 As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerStartFallingEdge1 As System.Windows.Forms.CheckBox
    Private WithEvents chkBoxTriggerStartRisingEdge1 As System.Windows.Forms.CheckBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents textBoxTriggerTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents lvChannelList As ListViewWithComboBox
    Friend WithEvents progressUpdateTimer As System.Windows.Forms.Timer
    Private WithEvents contextMnuChanList As ContextMenuStrip
    Private WithEvents tsMnuItemSelectAll As ToolStripMenuItem
    Private WithEvents tsMnuItemInvertSelection As ToolStripMenuItem
    Private WithEvents tsMnuItemSelectNone As ToolStripMenuItem
    Private WithEvents toolStripSeparator1 As ToolStripSeparator
    Private WithEvents tsMnuItemSetRange As ToolStripMenuItem
    Private WithEvents graphicUpdateTimer As System.Windows.Forms.Timer
    Private WithEvents saveFileDialog1 As SaveFileDialog
    Private WithEvents contextMnuStripChart As ContextMenuStrip
    Private WithEvents tsMenuItemSaveGraphic As ToolStripMenuItem
    Private WithEvents tsMnuItemCopyToClipboard As ToolStripMenuItem
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader

#End Region


End Class
