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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.label1 = New System.Windows.Forms.Label()
        Me.coBoxModules = New System.Windows.Forms.ComboBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.tabControlModule = New CustomTabControl()
        Me.tabPageAI = New System.Windows.Forms.TabPage()
        Me.tabPageDI = New System.Windows.Forms.TabPage()
        Me.tabPageCounter = New System.Windows.Forms.TabPage()
        Me.label2 = New System.Windows.Forms.Label()
        Me.coBoxChannels = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.coBoxRanges = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.coBoxClockSource = New System.Windows.Forms.ComboBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.coBoxCounterMode = New System.Windows.Forms.ComboBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.coBoxStartValue = New System.Windows.Forms.ComboBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.TextBoxDesiredFrequency = New System.Windows.Forms.TextBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.TextBoxNumberOfValues = New System.Windows.Forms.TextBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.TextBoxActualFrequency = New System.Windows.Forms.TextBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.TextBoxSampleTime = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.TextBoxTimeToWait = New System.Windows.Forms.TextBox()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.label13 = New System.Windows.Forms.Label()
        Me.listBoxValues = New System.Windows.Forms.ListBox()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tabControlModule.SuspendLayout()
        Me.tabPageAI.SuspendLayout()
        Me.tabPageDI.SuspendLayout()
        Me.tabPageCounter.SuspendLayout()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(13, 14)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 0
        Me.label1.Text = "Module"
        '
        'coBoxModules
        '
        Me.coBoxModules.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxModules.FormattingEnabled = True
        Me.coBoxModules.Location = New System.Drawing.Point(75, 11)
        Me.coBoxModules.Name = "coBoxModules"
        Me.coBoxModules.Size = New System.Drawing.Size(467, 21)
        Me.coBoxModules.TabIndex = 1
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(548, 10)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 2
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'tabControlModule
        '
        Me.tabControlModule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControlModule.Controls.Add(Me.tabPageAI)
        Me.tabControlModule.Controls.Add(Me.tabPageDI)
        Me.tabControlModule.Controls.Add(Me.tabPageCounter)
        Me.tabControlModule.Location = New System.Drawing.Point(13, 38)
        Me.tabControlModule.Name = "tabControlModule"
        Me.tabControlModule.Size = New System.Drawing.Size(610, 90)
        Me.tabControlModule.TabIndex = 3
        '
        'tabPageAI
        '
        Me.tabPageAI.Controls.Add(Me.label2)
        Me.tabPageAI.Controls.Add(Me.coBoxChannels)
        Me.tabPageAI.Controls.Add(Me.label3)
        Me.tabPageAI.Controls.Add(Me.coBoxRanges)
        Me.tabPageAI.Location = New System.Drawing.Point(4, 22)
        Me.tabPageAI.Name = "tabPageAI"
        Me.tabPageAI.Size = New System.Drawing.Size(602, 64)
        Me.tabPageAI.TabIndex = 0
        Me.tabPageAI.Text = "AI"
        Me.tabPageAI.UseVisualStyleBackColor = True
        '
        'tabPageDI
        '
        Me.tabPageDI.Controls.Add(Me.label4)
        Me.tabPageDI.Location = New System.Drawing.Point(4, 22)
        Me.tabPageDI.Name = "tabPageDI"
        Me.tabPageDI.Size = New System.Drawing.Size(602, 64)
        Me.tabPageDI.TabIndex = 1
        Me.tabPageDI.Text = "DI"
        Me.tabPageDI.UseVisualStyleBackColor = True
        '
        'tabPageCounter
        '
        Me.tabPageCounter.Controls.Add(Me.label5)
        Me.tabPageCounter.Controls.Add(Me.coBoxClockSource)
        Me.tabPageCounter.Controls.Add(Me.label6)
        Me.tabPageCounter.Controls.Add(Me.coBoxCounterMode)
        Me.tabPageCounter.Controls.Add(Me.label7)
        Me.tabPageCounter.Controls.Add(Me.coBoxStartValue)
        Me.tabPageCounter.Location = New System.Drawing.Point(4, 22)
        Me.tabPageCounter.Name = "tabPageCounter"
        Me.tabPageCounter.Size = New System.Drawing.Size(602, 64)
        Me.tabPageCounter.TabIndex = 2
        Me.tabPageCounter.Text = "Counter"
        Me.tabPageCounter.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 9)
        Me.label2.Name = "label2"
        Me.label2.TabIndex = 0
        Me.label2.Text = "Channel"
        '
        'coBoxChannels
        '
        Me.coBoxChannels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxChannels.FormattingEnabled = True
        Me.coBoxChannels.Location = New System.Drawing.Point(75, 6)
        Me.coBoxChannels.Name = "coBoxChannels"
        Me.coBoxChannels.Size = New System.Drawing.Size(85, 21)
        Me.coBoxChannels.TabIndex = 1
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(180, 9)
        Me.label3.Name = "label3"
        Me.label3.TabIndex = 2
        Me.label3.Text = "Range"
        '
        'coBoxRanges
        '
        Me.coBoxRanges.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxRanges.FormattingEnabled = True
        Me.coBoxRanges.Location = New System.Drawing.Point(225, 6)
        Me.coBoxRanges.Name = "coBoxRanges"
        Me.coBoxRanges.Size = New System.Drawing.Size(250, 21)
        Me.coBoxRanges.TabIndex = 3
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 9)
        Me.label4.Name = "label4"
        Me.label4.TabIndex = 0
        Me.label4.Text = "The port bits are read; a DIO module is switched to input."
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(6, 9)
        Me.label5.Name = "label5"
        Me.label5.TabIndex = 0
        Me.label5.Text = "Clock source"
        '
        'coBoxClockSource
        '
        Me.coBoxClockSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClockSource.FormattingEnabled = True
        Me.coBoxClockSource.Location = New System.Drawing.Point(75, 6)
        Me.coBoxClockSource.Name = "coBoxClockSource"
        Me.coBoxClockSource.Size = New System.Drawing.Size(140, 21)
        Me.coBoxClockSource.TabIndex = 1
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(230, 9)
        Me.label6.Name = "label6"
        Me.label6.TabIndex = 2
        Me.label6.Text = "Counter mode"
        '
        'coBoxCounterMode
        '
        Me.coBoxCounterMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxCounterMode.FormattingEnabled = True
        Me.coBoxCounterMode.Items.AddRange(New Object() {"Mode 0: Change state at zero", "Mode 1: Retriggerable ""One Shot""", "Mode 2: Asymmetric divider", "Mode 3: Symmetric divider", "Mode 4: Counter start by software trigger", "Mode 5: Counter start by hardware trigger"})
        Me.coBoxCounterMode.Location = New System.Drawing.Point(310, 6)
        Me.coBoxCounterMode.Name = "coBoxCounterMode"
        Me.coBoxCounterMode.Size = New System.Drawing.Size(250, 21)
        Me.coBoxCounterMode.TabIndex = 3
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(6, 36)
        Me.label7.Name = "label7"
        Me.label7.TabIndex = 4
        Me.label7.Text = "Start value"
        '
        'coBoxStartValue
        '
        Me.coBoxStartValue.FormattingEnabled = True
        Me.coBoxStartValue.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxStartValue.Location = New System.Drawing.Point(75, 33)
        Me.coBoxStartValue.Name = "coBoxStartValue"
        Me.coBoxStartValue.Size = New System.Drawing.Size(105, 21)
        Me.coBoxStartValue.TabIndex = 5
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(13, 137)
        Me.label8.Name = "label8"
        Me.label8.TabIndex = 4
        Me.label8.Text = "Desired frequency [Hz]"
        '
        'TextBoxDesiredFrequency
        '
        Me.TextBoxDesiredFrequency.Location = New System.Drawing.Point(140, 134)
        Me.TextBoxDesiredFrequency.Name = "TextBoxDesiredFrequency"
        Me.TextBoxDesiredFrequency.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxDesiredFrequency.TabIndex = 5
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(13, 163)
        Me.label10.Name = "label10"
        Me.label10.TabIndex = 6
        Me.label10.Text = "Number of values"
        '
        'TextBoxNumberOfValues
        '
        Me.TextBoxNumberOfValues.Location = New System.Drawing.Point(140, 160)
        Me.TextBoxNumberOfValues.Name = "TextBoxNumberOfValues"
        Me.TextBoxNumberOfValues.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxNumberOfValues.TabIndex = 7
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(260, 137)
        Me.label9.Name = "label9"
        Me.label9.TabIndex = 8
        Me.label9.Text = "Actual frequency"
        '
        'TextBoxActualFrequency
        '
        Me.TextBoxActualFrequency.Location = New System.Drawing.Point(360, 134)
        Me.TextBoxActualFrequency.Name = "TextBoxActualFrequency"
        Me.TextBoxActualFrequency.ReadOnly = True
        Me.TextBoxActualFrequency.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxActualFrequency.TabIndex = 9
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(260, 163)
        Me.label11.Name = "label11"
        Me.label11.TabIndex = 10
        Me.label11.Text = "Sample time"
        '
        'TextBoxSampleTime
        '
        Me.TextBoxSampleTime.Location = New System.Drawing.Point(360, 160)
        Me.TextBoxSampleTime.Name = "TextBoxSampleTime"
        Me.TextBoxSampleTime.ReadOnly = True
        Me.TextBoxSampleTime.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxSampleTime.TabIndex = 11
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(260, 189)
        Me.label12.Name = "label12"
        Me.label12.TabIndex = 12
        Me.label12.Text = "Time to wait"
        '
        'TextBoxTimeToWait
        '
        Me.TextBoxTimeToWait.Location = New System.Drawing.Point(360, 186)
        Me.TextBoxTimeToWait.Name = "TextBoxTimeToWait"
        Me.TextBoxTimeToWait.ReadOnly = True
        Me.TextBoxTimeToWait.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxTimeToWait.TabIndex = 13
        '
        'btnRead
        '
        Me.btnRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRead.Location = New System.Drawing.Point(548, 134)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(75, 23)
        Me.btnRead.TabIndex = 14
        Me.btnRead.Text = "Read"
        Me.btnRead.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Location = New System.Drawing.Point(548, 160)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.TabIndex = 15
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(13, 214)
        Me.label13.Name = "label13"
        Me.label13.TabIndex = 16
        Me.label13.Text = "Values"
        '
        'listBoxValues
        '
        Me.listBoxValues.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.listBoxValues.FormattingEnabled = True
        Me.listBoxValues.IntegralHeight = False
        Me.listBoxValues.Location = New System.Drawing.Point(13, 230)
        Me.listBoxValues.Name = "listBoxValues"
        Me.listBoxValues.Size = New System.Drawing.Size(200, 251)
        Me.listBoxValues.TabIndex = 17
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(220, 230)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxInfo.Size = New System.Drawing.Size(403, 251)
        Me.textBoxInfo.TabIndex = 18
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(11, 488)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(40, 23)
        Me.btnInfo.TabIndex = 19
        Me.btnInfo.Text = "Info"
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(57, 488)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(40, 23)
        Me.btnClear.TabIndex = 20
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(548, 488)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 21
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 520)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.coBoxModules)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.tabControlModule)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.TextBoxDesiredFrequency)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.TextBoxNumberOfValues)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.TextBoxActualFrequency)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.TextBoxSampleTime)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.TextBoxTimeToWait)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.label13)
        Me.Controls.Add(Me.listBoxValues)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(650, 400)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNOTEC - ReadBuffer"
        Me.tabControlModule.ResumeLayout(False)
        Me.tabPageAI.ResumeLayout(False)
        Me.tabPageAI.PerformLayout()
        Me.tabPageDI.ResumeLayout(False)
        Me.tabPageDI.PerformLayout()
        Me.tabPageCounter.ResumeLayout(False)
        Me.tabPageCounter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents label1 As Label
    Friend WithEvents coBoxModules As ComboBox
    Friend WithEvents btnReset As Button
    Friend WithEvents tabControlModule As CustomTabControl
    Friend WithEvents tabPageAI As TabPage
    Friend WithEvents tabPageDI As TabPage
    Friend WithEvents tabPageCounter As TabPage
    Friend WithEvents label2 As Label
    Friend WithEvents coBoxChannels As ComboBox
    Friend WithEvents label3 As Label
    Friend WithEvents coBoxRanges As ComboBox
    Friend WithEvents label4 As Label
    Friend WithEvents label5 As Label
    Friend WithEvents coBoxClockSource As ComboBox
    Friend WithEvents label6 As Label
    Friend WithEvents coBoxCounterMode As ComboBox
    Friend WithEvents label7 As Label
    Friend WithEvents coBoxStartValue As ComboBox
    Friend WithEvents label8 As Label
    Friend WithEvents TextBoxDesiredFrequency As TextBox
    Friend WithEvents label10 As Label
    Friend WithEvents TextBoxNumberOfValues As TextBox
    Friend WithEvents label9 As Label
    Friend WithEvents TextBoxActualFrequency As TextBox
    Friend WithEvents label11 As Label
    Friend WithEvents TextBoxSampleTime As TextBox
    Friend WithEvents label12 As Label
    Friend WithEvents TextBoxTimeToWait As TextBox
    Friend WithEvents btnRead As Button
    Friend WithEvents btnStop As Button
    Friend WithEvents label13 As Label
    Friend WithEvents listBoxValues As ListBox
    Friend WithEvents textBoxInfo As TextBox
    Friend WithEvents btnInfo As Button
    Friend WithEvents btnClear As Button
    Friend WithEvents btnClose As Button
End Class
