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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.label1 = New System.Windows.Forms.Label()
        Me.coBoxModules = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBoxDesiredFrequency = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBoxValuesToDisplay = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBoxStopAfterValues = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBoxActualFrequency = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.textBoxSampleTime = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.textBoxValuesAcquired = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.textBoxValuesDisplayed = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.textBoxValuesSkipped = New System.Windows.Forms.TextBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.lvBits = New System.Windows.Forms.ListView()
        Me.columnHeaderBit = New System.Windows.Forms.ColumnHeader()
        Me.lblAcquisitionStatus = New System.Windows.Forms.Label()
        Me.plotBox = New System.Windows.Forms.PictureBox()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.progressUpdateTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.plotBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Text = "Module"
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 0
        '
        'coBoxModules
        '
        Me.coBoxModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxModules.Location = New System.Drawing.Point(70, 12)
        Me.coBoxModules.Size = New System.Drawing.Size(918, 21)
        Me.coBoxModules.Name = "coBoxModules"
        Me.coBoxModules.TabIndex = 1
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(12, 48)
        Me.label2.Text = "Desired frequency [Hz]"
        Me.label2.Name = "label2"
        Me.label2.TabIndex = 2
        '
        'textBoxDesiredFrequency
        '
        Me.textBoxDesiredFrequency.Location = New System.Drawing.Point(170, 45)
        Me.textBoxDesiredFrequency.Size = New System.Drawing.Size(100, 20)
        Me.textBoxDesiredFrequency.Name = "textBoxDesiredFrequency"
        Me.textBoxDesiredFrequency.TabIndex = 3
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(12, 74)
        Me.label3.Text = "Values to display"
        Me.label3.Name = "label3"
        Me.label3.TabIndex = 4
        '
        'textBoxValuesToDisplay
        '
        Me.textBoxValuesToDisplay.Location = New System.Drawing.Point(170, 71)
        Me.textBoxValuesToDisplay.Size = New System.Drawing.Size(100, 20)
        Me.textBoxValuesToDisplay.Name = "textBoxValuesToDisplay"
        Me.textBoxValuesToDisplay.TabIndex = 5
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(12, 100)
        Me.label4.Text = "Stop after values (0 = endless)"
        Me.label4.Name = "label4"
        Me.label4.TabIndex = 6
        '
        'textBoxStopAfterValues
        '
        Me.textBoxStopAfterValues.Location = New System.Drawing.Point(170, 97)
        Me.textBoxStopAfterValues.Size = New System.Drawing.Size(100, 20)
        Me.textBoxStopAfterValues.Name = "textBoxStopAfterValues"
        Me.textBoxStopAfterValues.TabIndex = 7
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(12, 126)
        Me.label5.Text = "Actual frequency"
        Me.label5.Name = "label5"
        Me.label5.TabIndex = 8
        '
        'textBoxActualFrequency
        '
        Me.textBoxActualFrequency.Location = New System.Drawing.Point(170, 123)
        Me.textBoxActualFrequency.Size = New System.Drawing.Size(100, 20)
        Me.textBoxActualFrequency.ReadOnly = True
        Me.textBoxActualFrequency.Name = "textBoxActualFrequency"
        Me.textBoxActualFrequency.TabIndex = 9
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(12, 152)
        Me.label6.Text = "Sample time"
        Me.label6.Name = "label6"
        Me.label6.TabIndex = 10
        '
        'textBoxSampleTime
        '
        Me.textBoxSampleTime.Location = New System.Drawing.Point(170, 149)
        Me.textBoxSampleTime.Size = New System.Drawing.Size(100, 20)
        Me.textBoxSampleTime.ReadOnly = True
        Me.textBoxSampleTime.Name = "textBoxSampleTime"
        Me.textBoxSampleTime.TabIndex = 11
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(12, 178)
        Me.label7.Text = "Values acquired"
        Me.label7.Name = "label7"
        Me.label7.TabIndex = 12
        '
        'textBoxValuesAcquired
        '
        Me.textBoxValuesAcquired.Location = New System.Drawing.Point(170, 175)
        Me.textBoxValuesAcquired.Size = New System.Drawing.Size(100, 20)
        Me.textBoxValuesAcquired.ReadOnly = True
        Me.textBoxValuesAcquired.Name = "textBoxValuesAcquired"
        Me.textBoxValuesAcquired.TabIndex = 13
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(12, 204)
        Me.label8.Text = "Values displayed"
        Me.label8.Name = "label8"
        Me.label8.TabIndex = 14
        '
        'textBoxValuesDisplayed
        '
        Me.textBoxValuesDisplayed.Location = New System.Drawing.Point(170, 201)
        Me.textBoxValuesDisplayed.Size = New System.Drawing.Size(100, 20)
        Me.textBoxValuesDisplayed.ReadOnly = True
        Me.textBoxValuesDisplayed.Name = "textBoxValuesDisplayed"
        Me.textBoxValuesDisplayed.TabIndex = 15
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(12, 230)
        Me.label9.Text = "Values skipped"
        Me.label9.Name = "label9"
        Me.label9.TabIndex = 16
        '
        'textBoxValuesSkipped
        '
        Me.textBoxValuesSkipped.Location = New System.Drawing.Point(170, 227)
        Me.textBoxValuesSkipped.Size = New System.Drawing.Size(100, 20)
        Me.textBoxValuesSkipped.ReadOnly = True
        Me.textBoxValuesSkipped.Name = "textBoxValuesSkipped"
        Me.textBoxValuesSkipped.TabIndex = 17
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(12, 256)
        Me.label10.Text = "Bits"
        Me.label10.Name = "label10"
        Me.label10.TabIndex = 18
        '
        'lvBits
        '
        Me.lvBits.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvBits.BackColor = System.Drawing.Color.Black
        Me.lvBits.CheckBoxes = True
        Me.lvBits.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeaderBit})
        Me.lvBits.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvBits.Location = New System.Drawing.Point(12, 275)
        Me.lvBits.Size = New System.Drawing.Size(258, 305)
        Me.lvBits.UseCompatibleStateImageBehavior = False
        Me.lvBits.View = System.Windows.Forms.View.Details
        Me.lvBits.Name = "lvBits"
        Me.lvBits.TabIndex = 19
        '
        'columnHeaderBit
        '
        Me.columnHeaderBit.Width = 230
        '
        'lblAcquisitionStatus
        '
        Me.lblAcquisitionStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAcquisitionStatus.BackColor = System.Drawing.Color.White
        Me.lblAcquisitionStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAcquisitionStatus.Location = New System.Drawing.Point(12, 590)
        Me.lblAcquisitionStatus.Size = New System.Drawing.Size(258, 35)
        Me.lblAcquisitionStatus.Text = "Ready"
        Me.lblAcquisitionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAcquisitionStatus.Name = "lblAcquisitionStatus"
        Me.lblAcquisitionStatus.TabIndex = 21
        '
        'plotBox
        '
        Me.plotBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.plotBox.BackColor = System.Drawing.Color.Black
        Me.plotBox.Location = New System.Drawing.Point(285, 45)
        Me.plotBox.Size = New System.Drawing.Size(703, 420)
        Me.plotBox.Name = "plotBox"
        Me.plotBox.TabIndex = 22
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(285, 475)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.ReadOnly = True
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxInfo.Size = New System.Drawing.Size(703, 150)
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.TabIndex = 23
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(12, 640)
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        Me.btnStart.Name = "btnStart"
        Me.btnStart.TabIndex = 24
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Location = New System.Drawing.Point(93, 640)
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.Name = "btnStop"
        Me.btnStop.TabIndex = 25
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(174, 640)
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        Me.btnReset.Name = "btnReset"
        Me.btnReset.TabIndex = 26
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(285, 640)
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        Me.btnClear.Name = "btnClear"
        Me.btnClear.TabIndex = 27
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(832, 640)
        Me.btnInfo.Size = New System.Drawing.Size(75, 23)
        Me.btnInfo.Text = "Info"
        Me.btnInfo.UseVisualStyleBackColor = True
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.TabIndex = 28
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(913, 640)
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 29
        '
        'progressUpdateTimer
        '
        Me.progressUpdateTimer.Interval = 500
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 675)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Controls.Add(Me.plotBox)
        Me.Controls.Add(Me.lblAcquisitionStatus)
        Me.Controls.Add(Me.lvBits)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.textBoxValuesSkipped)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.textBoxValuesDisplayed)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.textBoxValuesAcquired)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.textBoxSampleTime)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.textBoxActualFrequency)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.textBoxStopAfterValues)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.textBoxValuesToDisplay)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.textBoxDesiredFrequency)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.coBoxModules)
        Me.Controls.Add(Me.label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FormMain"
        Me.Text = "DI Read Continuous"
        CType(Me.plotBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents coBoxModules As System.Windows.Forms.ComboBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents textBoxDesiredFrequency As System.Windows.Forms.TextBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents textBoxValuesToDisplay As System.Windows.Forms.TextBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents textBoxStopAfterValues As System.Windows.Forms.TextBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents textBoxActualFrequency As System.Windows.Forms.TextBox
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents textBoxSampleTime As System.Windows.Forms.TextBox
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents textBoxValuesAcquired As System.Windows.Forms.TextBox
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents textBoxValuesDisplayed As System.Windows.Forms.TextBox
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents textBoxValuesSkipped As System.Windows.Forms.TextBox
    Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents lvBits As System.Windows.Forms.ListView
    Friend WithEvents columnHeaderBit As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAcquisitionStatus As System.Windows.Forms.Label
    Friend WithEvents plotBox As System.Windows.Forms.PictureBox
    Friend WithEvents textBoxInfo As System.Windows.Forms.TextBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnInfo As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents progressUpdateTimer As System.Windows.Forms.Timer
End Class
