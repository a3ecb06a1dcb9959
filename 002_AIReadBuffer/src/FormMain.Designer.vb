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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.label1 = New System.Windows.Forms.Label()
        Me.coBoxModules = New System.Windows.Forms.ComboBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.tabControlMain = New System.Windows.Forms.TabControl()
        Me.tpGraph = New System.Windows.Forms.TabPage()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.tpInfo = New System.Windows.Forms.TabPage()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.lvChannelList = New ListViewWithComboBox()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBoxSampleFrequency = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBoxNumberOfFrames = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBoxActualFrequency = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBoxSampleTime = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.textBoxTimeToWait = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.textBoxFramesRead = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.coBoxChartType = New System.Windows.Forms.ComboBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.coBoxXAxisLabels = New System.Windows.Forms.ComboBox()
        Me.chkBoxShowLegend = New System.Windows.Forms.CheckBox()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tabControlMain.SuspendLayout()
        Me.tpGraph.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(10, 15)
        Me.label1.Text = "Module"
        '
        'coBoxModules
        '
        Me.coBoxModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxModules.Location = New System.Drawing.Point(65, 12)
        Me.coBoxModules.Size = New System.Drawing.Size(545, 21)
        Me.coBoxModules.TabIndex = 0
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(616, 10)
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Reset"
        '
        'tabControlMain
        '
        Me.tabControlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControlMain.Controls.Add(Me.tpGraph)
        Me.tabControlMain.Controls.Add(Me.tpInfo)
        Me.tabControlMain.Location = New System.Drawing.Point(10, 39)
        Me.tabControlMain.Size = New System.Drawing.Size(678, 500)
        Me.tabControlMain.TabIndex = 2
        '
        'tpGraph
        '
        Me.tpGraph.Controls.Add(Me.Chart1)
        Me.tpGraph.Text = "Graph"
        '
        'Chart1
        '
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tpInfo
        '
        Me.tpInfo.Controls.Add(Me.textBoxInfo)
        Me.tpInfo.Text = "Info"
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'lvChannelList
        '
        Me.lvChannelList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvChannelList.CheckBoxes = True
        Me.lvChannelList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvChannelList.FullRowSelect = True
        Me.lvChannelList.Location = New System.Drawing.Point(698, 10)
        Me.lvChannelList.Size = New System.Drawing.Size(254, 200)
        Me.lvChannelList.TabIndex = 3
        Me.lvChannelList.View = System.Windows.Forms.View.Details
        Me.ColumnHeader1.Text = "Channel"
        Me.ColumnHeader1.Width = 85
        Me.ColumnHeader2.Text = "Range"
        Me.ColumnHeader2.Width = 135
        '
        'the entries and the results, one row each
        '
        Me.label2.Location = New System.Drawing.Point(694, 221)
        Me.label2.AutoSize = True
        Me.label2.Text = "Sample frequency [Hz]"
        Me.textBoxSampleFrequency.Location = New System.Drawing.Point(831, 218)
        Me.textBoxSampleFrequency.Size = New System.Drawing.Size(121, 20)
        Me.textBoxSampleFrequency.TabIndex = 4
        Me.label3.Location = New System.Drawing.Point(694, 247)
        Me.label3.AutoSize = True
        Me.label3.Text = "Number of frames"
        Me.textBoxNumberOfFrames.Location = New System.Drawing.Point(831, 244)
        Me.textBoxNumberOfFrames.Size = New System.Drawing.Size(121, 20)
        Me.textBoxNumberOfFrames.TabIndex = 5
        Me.label4.Location = New System.Drawing.Point(694, 273)
        Me.label4.AutoSize = True
        Me.label4.Text = "Actual sample frequency"
        Me.textBoxActualFrequency.Location = New System.Drawing.Point(831, 270)
        Me.textBoxActualFrequency.ReadOnly = True
        Me.textBoxActualFrequency.Size = New System.Drawing.Size(121, 20)
        Me.label5.Location = New System.Drawing.Point(694, 299)
        Me.label5.AutoSize = True
        Me.label5.Text = "Sample time"
        Me.textBoxSampleTime.Location = New System.Drawing.Point(831, 296)
        Me.textBoxSampleTime.ReadOnly = True
        Me.textBoxSampleTime.Size = New System.Drawing.Size(121, 20)
        Me.label6.Location = New System.Drawing.Point(694, 325)
        Me.label6.AutoSize = True
        Me.label6.Text = "Time to wait"
        Me.textBoxTimeToWait.Location = New System.Drawing.Point(831, 322)
        Me.textBoxTimeToWait.ReadOnly = True
        Me.textBoxTimeToWait.Size = New System.Drawing.Size(121, 20)
        Me.label7.Location = New System.Drawing.Point(694, 351)
        Me.label7.AutoSize = True
        Me.label7.Text = "Frames read"
        Me.textBoxFramesRead.Location = New System.Drawing.Point(831, 348)
        Me.textBoxFramesRead.ReadOnly = True
        Me.textBoxFramesRead.Size = New System.Drawing.Size(121, 20)
        Me.label8.Location = New System.Drawing.Point(694, 377)
        Me.label8.AutoSize = True
        Me.label8.Text = "Chart series type"
        Me.coBoxChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxChartType.Items.AddRange(New Object() {"Line", "Line + Markers", "Point"})
        Me.coBoxChartType.Location = New System.Drawing.Point(831, 374)
        Me.coBoxChartType.Size = New System.Drawing.Size(121, 21)
        Me.coBoxChartType.TabIndex = 6
        Me.label9.Location = New System.Drawing.Point(694, 404)
        Me.label9.AutoSize = True
        Me.label9.Text = "Chart x-axis labels"
        Me.coBoxXAxisLabels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxXAxisLabels.Items.AddRange(New Object() {"Time", "Value index"})
        Me.coBoxXAxisLabels.Location = New System.Drawing.Point(831, 401)
        Me.coBoxXAxisLabels.Size = New System.Drawing.Size(121, 21)
        Me.coBoxXAxisLabels.TabIndex = 7
        Me.chkBoxShowLegend.AutoSize = True
        Me.chkBoxShowLegend.Checked = True
        Me.chkBoxShowLegend.Location = New System.Drawing.Point(697, 432)
        Me.chkBoxShowLegend.TabIndex = 8
        Me.chkBoxShowLegend.Text = "Show legend"
        Me.btnRead.Location = New System.Drawing.Point(796, 458)
        Me.btnRead.Size = New System.Drawing.Size(75, 23)
        Me.btnRead.TabIndex = 9
        Me.btnRead.Text = "Read"
        Me.btnStop.Location = New System.Drawing.Point(877, 458)
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.TabIndex = 10
        Me.btnStop.Text = "Stop"
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.label2, Me.textBoxSampleFrequency, Me.label3,
                Me.textBoxNumberOfFrames, Me.label4, Me.textBoxActualFrequency, Me.label5, Me.textBoxSampleTime, Me.label6, Me.textBoxTimeToWait,
                Me.label7, Me.textBoxFramesRead, Me.label8, Me.coBoxChartType, Me.label9, Me.coBoxXAxisLabels, Me.chkBoxShowLegend, Me.btnRead, Me.btnStop}
            ctrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Next
        '
        'btnInfo, btnClear, btnClose
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(10, 545)
        Me.btnInfo.Size = New System.Drawing.Size(40, 23)
        Me.btnInfo.TabIndex = 11
        Me.btnInfo.Text = "Info"
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(56, 545)
        Me.btnClear.Size = New System.Drawing.Size(40, 23)
        Me.btnClear.TabIndex = 12
        Me.btnClear.Text = "Clear"
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(877, 545)
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        '
        'the names
        '
        Me.label1.Name = "label1"
        Me.coBoxModules.Name = "coBoxModules"
        Me.btnReset.Name = "btnReset"
        Me.tabControlMain.Name = "tabControlMain"
        Me.tpGraph.Name = "tpGraph"
        Me.Chart1.Name = "Chart1"
        Me.tpInfo.Name = "tpInfo"
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.lvChannelList.Name = "lvChannelList"
        Me.label2.Name = "label2"
        Me.textBoxSampleFrequency.Name = "textBoxSampleFrequency"
        Me.label3.Name = "label3"
        Me.textBoxNumberOfFrames.Name = "textBoxNumberOfFrames"
        Me.label4.Name = "label4"
        Me.textBoxActualFrequency.Name = "textBoxActualFrequency"
        Me.label5.Name = "label5"
        Me.textBoxSampleTime.Name = "textBoxSampleTime"
        Me.label6.Name = "label6"
        Me.textBoxTimeToWait.Name = "textBoxTimeToWait"
        Me.label7.Name = "label7"
        Me.textBoxFramesRead.Name = "textBoxFramesRead"
        Me.label8.Name = "label8"
        Me.coBoxChartType.Name = "coBoxChartType"
        Me.label9.Name = "label9"
        Me.coBoxXAxisLabels.Name = "coBoxXAxisLabels"
        Me.chkBoxShowLegend.Name = "chkBoxShowLegend"
        Me.btnRead.Name = "btnRead"
        Me.btnStop.Name = "btnStop"
        Me.btnInfo.Name = "btnInfo"
        Me.btnClear.Name = "btnClear"
        Me.btnClose.Name = "btnClose"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 576)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.label1, Me.coBoxModules, Me.btnReset, Me.tabControlMain, Me.lvChannelList,
            Me.label2, Me.textBoxSampleFrequency, Me.label3, Me.textBoxNumberOfFrames, Me.label4, Me.textBoxActualFrequency, Me.label5,
            Me.textBoxSampleTime, Me.label6, Me.textBoxTimeToWait, Me.label7, Me.textBoxFramesRead, Me.label8, Me.coBoxChartType, Me.label9,
            Me.coBoxXAxisLabels, Me.chkBoxShowLegend, Me.btnRead, Me.btnStop, Me.btnInfo, Me.btnClear, Me.btnClose})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(960, 450)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNOTEC - AIReadBuffer"
        Me.tabControlMain.ResumeLayout(False)
        Me.tpGraph.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpInfo.ResumeLayout(False)
        Me.tpInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents coBoxModules As System.Windows.Forms.ComboBox
    Private WithEvents btnReset As System.Windows.Forms.Button
    Private WithEvents tabControlMain As System.Windows.Forms.TabControl
    Private WithEvents tpGraph As System.Windows.Forms.TabPage
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Private WithEvents tpInfo As System.Windows.Forms.TabPage
    Private WithEvents textBoxInfo As System.Windows.Forms.TextBox
    Friend WithEvents lvChannelList As ListViewWithComboBox
    Private WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents textBoxSampleFrequency As System.Windows.Forms.TextBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents textBoxNumberOfFrames As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents textBoxActualFrequency As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents textBoxSampleTime As System.Windows.Forms.TextBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents textBoxTimeToWait As System.Windows.Forms.TextBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents textBoxFramesRead As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents coBoxChartType As System.Windows.Forms.ComboBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents coBoxXAxisLabels As System.Windows.Forms.ComboBox
    Private WithEvents chkBoxShowLegend As System.Windows.Forms.CheckBox
    Private WithEvents btnRead As System.Windows.Forms.Button
    Private WithEvents btnStop As System.Windows.Forms.Button
    Private WithEvents btnInfo As System.Windows.Forms.Button
    Private WithEvents btnClear As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
End Class
