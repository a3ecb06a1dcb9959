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
        Me.btnClear = New System.Windows.Forms.Button()
        Me.coBoxCounters = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.grpBoxCounter2 = New System.Windows.Forms.GroupBox()
        Me.coBoxClkSource2 = New System.Windows.Forms.ComboBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.btnStop2 = New System.Windows.Forms.Button()
        Me.btnReadInInterval2 = New System.Windows.Forms.Button()
        Me.btnReset2 = New System.Windows.Forms.Button()
        Me.btnRead2 = New System.Windows.Forms.Button()
        Me.btnSetConfig2 = New System.Windows.Forms.Button()
        Me.txtBoxCtrValue2 = New System.Windows.Forms.TextBox()
        Me.coBoxCntrStartValue2 = New System.Windows.Forms.ComboBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.coBoxMode2 = New System.Windows.Forms.ComboBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.grpBoxCounter1 = New System.Windows.Forms.GroupBox()
        Me.coBoxClkSource1 = New System.Windows.Forms.ComboBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.btnStop1 = New System.Windows.Forms.Button()
        Me.btnReadInInterval1 = New System.Windows.Forms.Button()
        Me.btnReset1 = New System.Windows.Forms.Button()
        Me.btnRead1 = New System.Windows.Forms.Button()
        Me.btnSetConfig1 = New System.Windows.Forms.Button()
        Me.txtBoxCtrValue1 = New System.Windows.Forms.TextBox()
        Me.coBoxCntrStartValue1 = New System.Windows.Forms.ComboBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.coBoxMode1 = New System.Windows.Forms.ComboBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.grpBoxCounter0 = New System.Windows.Forms.GroupBox()
        Me.coBoxClkSource0 = New System.Windows.Forms.ComboBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.btnStop0 = New System.Windows.Forms.Button()
        Me.btnReadInInterval0 = New System.Windows.Forms.Button()
        Me.btnReset0 = New System.Windows.Forms.Button()
        Me.btnRead0 = New System.Windows.Forms.Button()
        Me.btnSetConfig0 = New System.Windows.Forms.Button()
        Me.txtBoxCtrValue0 = New System.Windows.Forms.TextBox()
        Me.coBoxCntrStartValue0 = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.coBoxMode0 = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer0 = New System.Windows.Forms.Timer(Me.components)
        Me.grpBoxCounter2.SuspendLayout()
        Me.grpBoxCounter1.SuspendLayout()
        Me.grpBoxCounter0.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(58, 432)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(40, 23)
        Me.btnClear.TabIndex = 52
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'coBoxCounters
        '
        Me.coBoxCounters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxCounters.FormattingEnabled = True
        Me.coBoxCounters.Location = New System.Drawing.Point(107, 7)
        Me.coBoxCounters.Name = "coBoxCounters"
        Me.coBoxCounters.Size = New System.Drawing.Size(608, 21)
        Me.coBoxCounters.TabIndex = 51
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(12, 10)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(89, 13)
        Me.label1.TabIndex = 50
        Me.label1.Text = "Counter modules:"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(629, 432)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(86, 23)
        Me.btnClose.TabIndex = 49
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(12, 432)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(40, 23)
        Me.btnInfo.TabIndex = 48
        Me.btnInfo.Text = "Info"
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'grpBoxCounter2
        '
        Me.grpBoxCounter2.Controls.Add(Me.coBoxClkSource2)
        Me.grpBoxCounter2.Controls.Add(Me.label13)
        Me.grpBoxCounter2.Controls.Add(Me.btnStop2)
        Me.grpBoxCounter2.Controls.Add(Me.btnReadInInterval2)
        Me.grpBoxCounter2.Controls.Add(Me.btnReset2)
        Me.grpBoxCounter2.Controls.Add(Me.btnRead2)
        Me.grpBoxCounter2.Controls.Add(Me.btnSetConfig2)
        Me.grpBoxCounter2.Controls.Add(Me.txtBoxCtrValue2)
        Me.grpBoxCounter2.Controls.Add(Me.coBoxCntrStartValue2)
        Me.grpBoxCounter2.Controls.Add(Me.label10)
        Me.grpBoxCounter2.Controls.Add(Me.label9)
        Me.grpBoxCounter2.Controls.Add(Me.coBoxMode2)
        Me.grpBoxCounter2.Controls.Add(Me.label8)
        Me.grpBoxCounter2.Location = New System.Drawing.Point(484, 36)
        Me.grpBoxCounter2.Name = "grpBoxCounter2"
        Me.grpBoxCounter2.Size = New System.Drawing.Size(231, 253)
        Me.grpBoxCounter2.TabIndex = 47
        Me.grpBoxCounter2.TabStop = False
        Me.grpBoxCounter2.Text = " Counter 2"
        '
        'coBoxClkSource2
        '
        Me.coBoxClkSource2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClkSource2.FormattingEnabled = True
        Me.coBoxClkSource2.Location = New System.Drawing.Point(9, 72)
        Me.coBoxClkSource2.Name = "coBoxClkSource2"
        Me.coBoxClkSource2.Size = New System.Drawing.Size(213, 21)
        Me.coBoxClkSource2.TabIndex = 15
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(7, 56)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(69, 13)
        Me.label13.TabIndex = 14
        Me.label13.Text = "Clock source"
        '
        'btnStop2
        '
        Me.btnStop2.Location = New System.Drawing.Point(122, 182)
        Me.btnStop2.Name = "btnStop2"
        Me.btnStop2.Size = New System.Drawing.Size(100, 23)
        Me.btnStop2.TabIndex = 12
        Me.btnStop2.Text = "Stop"
        Me.btnStop2.UseVisualStyleBackColor = True
        '
        'btnReadInInterval2
        '
        Me.btnReadInInterval2.Location = New System.Drawing.Point(122, 153)
        Me.btnReadInInterval2.Name = "btnReadInInterval2"
        Me.btnReadInInterval2.Size = New System.Drawing.Size(100, 23)
        Me.btnReadInInterval2.TabIndex = 11
        Me.btnReadInInterval2.Text = "Read in Interval"
        Me.btnReadInInterval2.UseVisualStyleBackColor = True
        '
        'btnReset2
        '
        Me.btnReset2.Location = New System.Drawing.Point(10, 224)
        Me.btnReset2.Name = "btnReset2"
        Me.btnReset2.Size = New System.Drawing.Size(86, 23)
        Me.btnReset2.TabIndex = 10
        Me.btnReset2.Text = "Reset"
        Me.btnReset2.UseVisualStyleBackColor = True
        '
        'btnRead2
        '
        Me.btnRead2.Location = New System.Drawing.Point(9, 182)
        Me.btnRead2.Name = "btnRead2"
        Me.btnRead2.Size = New System.Drawing.Size(86, 23)
        Me.btnRead2.TabIndex = 9
        Me.btnRead2.Text = "Read"
        Me.btnRead2.UseVisualStyleBackColor = True
        '
        'btnSetConfig2
        '
        Me.btnSetConfig2.Location = New System.Drawing.Point(9, 153)
        Me.btnSetConfig2.Name = "btnSetConfig2"
        Me.btnSetConfig2.Size = New System.Drawing.Size(86, 23)
        Me.btnSetConfig2.TabIndex = 8
        Me.btnSetConfig2.Text = "Set config"
        Me.btnSetConfig2.UseVisualStyleBackColor = True
        '
        'txtBoxCtrValue2
        '
        Me.txtBoxCtrValue2.BackColor = System.Drawing.Color.Black
        Me.txtBoxCtrValue2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBoxCtrValue2.ForeColor = System.Drawing.Color.Aqua
        Me.txtBoxCtrValue2.Location = New System.Drawing.Point(122, 117)
        Me.txtBoxCtrValue2.Name = "txtBoxCtrValue2"
        Me.txtBoxCtrValue2.Size = New System.Drawing.Size(100, 20)
        Me.txtBoxCtrValue2.TabIndex = 7
        Me.txtBoxCtrValue2.Text = "0"
        Me.txtBoxCtrValue2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'coBoxCntrStartValue2
        '
        Me.coBoxCntrStartValue2.FormattingEnabled = True
        Me.coBoxCntrStartValue2.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxCntrStartValue2.Location = New System.Drawing.Point(9, 116)
        Me.coBoxCntrStartValue2.MaxDropDownItems = 16
        Me.coBoxCntrStartValue2.Name = "coBoxCntrStartValue2"
        Me.coBoxCntrStartValue2.Size = New System.Drawing.Size(105, 21)
        Me.coBoxCntrStartValue2.TabIndex = 6
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(119, 100)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(73, 13)
        Me.label10.TabIndex = 5
        Me.label10.Text = "Counter value"
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(6, 100)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(96, 13)
        Me.label9.TabIndex = 4
        Me.label9.Text = "Counter start value"
        '
        'coBoxMode2
        '
        Me.coBoxMode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxMode2.FormattingEnabled = True
        Me.coBoxMode2.Items.AddRange(New Object() {"Mode 0: Change state at zero", "Mode 1: Retriggerable ""One Shot""", "Mode 2: Asymmetric divider", "Mode 3: Symmetric divider", "Mode 4: Counter start by software trigger", "Mode 5: Counter start by hardware trigger"})
        Me.coBoxMode2.Location = New System.Drawing.Point(9, 32)
        Me.coBoxMode2.Name = "coBoxMode2"
        Me.coBoxMode2.Size = New System.Drawing.Size(213, 21)
        Me.coBoxMode2.TabIndex = 1
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(6, 16)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(73, 13)
        Me.label8.TabIndex = 0
        Me.label8.Text = "Counter mode"
        '
        'grpBoxCounter1
        '
        Me.grpBoxCounter1.Controls.Add(Me.coBoxClkSource1)
        Me.grpBoxCounter1.Controls.Add(Me.label12)
        Me.grpBoxCounter1.Controls.Add(Me.btnStop1)
        Me.grpBoxCounter1.Controls.Add(Me.btnReadInInterval1)
        Me.grpBoxCounter1.Controls.Add(Me.btnReset1)
        Me.grpBoxCounter1.Controls.Add(Me.btnRead1)
        Me.grpBoxCounter1.Controls.Add(Me.btnSetConfig1)
        Me.grpBoxCounter1.Controls.Add(Me.txtBoxCtrValue1)
        Me.grpBoxCounter1.Controls.Add(Me.coBoxCntrStartValue1)
        Me.grpBoxCounter1.Controls.Add(Me.label7)
        Me.grpBoxCounter1.Controls.Add(Me.label6)
        Me.grpBoxCounter1.Controls.Add(Me.coBoxMode1)
        Me.grpBoxCounter1.Controls.Add(Me.label5)
        Me.grpBoxCounter1.Location = New System.Drawing.Point(247, 36)
        Me.grpBoxCounter1.Name = "grpBoxCounter1"
        Me.grpBoxCounter1.Size = New System.Drawing.Size(231, 253)
        Me.grpBoxCounter1.TabIndex = 46
        Me.grpBoxCounter1.TabStop = False
        Me.grpBoxCounter1.Text = " Counter 1"
        '
        'coBoxClkSource1
        '
        Me.coBoxClkSource1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClkSource1.FormattingEnabled = True
        Me.coBoxClkSource1.Location = New System.Drawing.Point(9, 72)
        Me.coBoxClkSource1.Name = "coBoxClkSource1"
        Me.coBoxClkSource1.Size = New System.Drawing.Size(213, 21)
        Me.coBoxClkSource1.TabIndex = 15
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(7, 56)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(69, 13)
        Me.label12.TabIndex = 14
        Me.label12.Text = "Clock source"
        '
        'btnStop1
        '
        Me.btnStop1.Location = New System.Drawing.Point(122, 182)
        Me.btnStop1.Name = "btnStop1"
        Me.btnStop1.Size = New System.Drawing.Size(100, 23)
        Me.btnStop1.TabIndex = 12
        Me.btnStop1.Text = "Stop"
        Me.btnStop1.UseVisualStyleBackColor = True
        '
        'btnReadInInterval1
        '
        Me.btnReadInInterval1.Location = New System.Drawing.Point(122, 153)
        Me.btnReadInInterval1.Name = "btnReadInInterval1"
        Me.btnReadInInterval1.Size = New System.Drawing.Size(100, 23)
        Me.btnReadInInterval1.TabIndex = 11
        Me.btnReadInInterval1.Text = "Read in Interval"
        Me.btnReadInInterval1.UseVisualStyleBackColor = True
        '
        'btnReset1
        '
        Me.btnReset1.Location = New System.Drawing.Point(9, 224)
        Me.btnReset1.Name = "btnReset1"
        Me.btnReset1.Size = New System.Drawing.Size(85, 23)
        Me.btnReset1.TabIndex = 10
        Me.btnReset1.Text = "Reset"
        Me.btnReset1.UseVisualStyleBackColor = True
        '
        'btnRead1
        '
        Me.btnRead1.Location = New System.Drawing.Point(9, 181)
        Me.btnRead1.Name = "btnRead1"
        Me.btnRead1.Size = New System.Drawing.Size(86, 23)
        Me.btnRead1.TabIndex = 9
        Me.btnRead1.Text = "Read"
        Me.btnRead1.UseVisualStyleBackColor = True
        '
        'btnSetConfig1
        '
        Me.btnSetConfig1.Location = New System.Drawing.Point(9, 153)
        Me.btnSetConfig1.Name = "btnSetConfig1"
        Me.btnSetConfig1.Size = New System.Drawing.Size(86, 23)
        Me.btnSetConfig1.TabIndex = 8
        Me.btnSetConfig1.Text = "Set config"
        Me.btnSetConfig1.UseVisualStyleBackColor = True
        '
        'txtBoxCtrValue1
        '
        Me.txtBoxCtrValue1.BackColor = System.Drawing.Color.Black
        Me.txtBoxCtrValue1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBoxCtrValue1.ForeColor = System.Drawing.Color.Aqua
        Me.txtBoxCtrValue1.Location = New System.Drawing.Point(122, 117)
        Me.txtBoxCtrValue1.Name = "txtBoxCtrValue1"
        Me.txtBoxCtrValue1.Size = New System.Drawing.Size(100, 20)
        Me.txtBoxCtrValue1.TabIndex = 7
        Me.txtBoxCtrValue1.Text = "0"
        Me.txtBoxCtrValue1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'coBoxCntrStartValue1
        '
        Me.coBoxCntrStartValue1.FormattingEnabled = True
        Me.coBoxCntrStartValue1.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxCntrStartValue1.Location = New System.Drawing.Point(9, 116)
        Me.coBoxCntrStartValue1.MaxDropDownItems = 16
        Me.coBoxCntrStartValue1.Name = "coBoxCntrStartValue1"
        Me.coBoxCntrStartValue1.Size = New System.Drawing.Size(105, 21)
        Me.coBoxCntrStartValue1.TabIndex = 6
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(119, 100)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(73, 13)
        Me.label7.TabIndex = 5
        Me.label7.Text = "Counter value"
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(6, 100)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(96, 13)
        Me.label6.TabIndex = 4
        Me.label6.Text = "Counter start value"
        '
        'coBoxMode1
        '
        Me.coBoxMode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxMode1.FormattingEnabled = True
        Me.coBoxMode1.Items.AddRange(New Object() {"Mode 0: Change state at zero", "Mode 1: Retriggerable ""One Shot""", "Mode 2: Asymmetric divider", "Mode 3: Symmetric divider", "Mode 4: Counter start by software trigger", "Mode 5: Counter start by hardware trigger"})
        Me.coBoxMode1.Location = New System.Drawing.Point(9, 32)
        Me.coBoxMode1.Name = "coBoxMode1"
        Me.coBoxMode1.Size = New System.Drawing.Size(213, 21)
        Me.coBoxMode1.TabIndex = 1
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(6, 16)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(73, 13)
        Me.label5.TabIndex = 0
        Me.label5.Text = "Counter mode"
        '
        'grpBoxCounter0
        '
        Me.grpBoxCounter0.Controls.Add(Me.coBoxClkSource0)
        Me.grpBoxCounter0.Controls.Add(Me.label11)
        Me.grpBoxCounter0.Controls.Add(Me.btnStop0)
        Me.grpBoxCounter0.Controls.Add(Me.btnReadInInterval0)
        Me.grpBoxCounter0.Controls.Add(Me.btnReset0)
        Me.grpBoxCounter0.Controls.Add(Me.btnRead0)
        Me.grpBoxCounter0.Controls.Add(Me.btnSetConfig0)
        Me.grpBoxCounter0.Controls.Add(Me.txtBoxCtrValue0)
        Me.grpBoxCounter0.Controls.Add(Me.coBoxCntrStartValue0)
        Me.grpBoxCounter0.Controls.Add(Me.label4)
        Me.grpBoxCounter0.Controls.Add(Me.label3)
        Me.grpBoxCounter0.Controls.Add(Me.coBoxMode0)
        Me.grpBoxCounter0.Controls.Add(Me.label2)
        Me.grpBoxCounter0.Location = New System.Drawing.Point(12, 36)
        Me.grpBoxCounter0.Name = "grpBoxCounter0"
        Me.grpBoxCounter0.Size = New System.Drawing.Size(231, 253)
        Me.grpBoxCounter0.TabIndex = 45
        Me.grpBoxCounter0.TabStop = False
        Me.grpBoxCounter0.Text = " Counter 0"
        '
        'coBoxClkSource0
        '
        Me.coBoxClkSource0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClkSource0.FormattingEnabled = True
        Me.coBoxClkSource0.Location = New System.Drawing.Point(9, 72)
        Me.coBoxClkSource0.Name = "coBoxClkSource0"
        Me.coBoxClkSource0.Size = New System.Drawing.Size(215, 21)
        Me.coBoxClkSource0.TabIndex = 14
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(8, 56)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(69, 13)
        Me.label11.TabIndex = 13
        Me.label11.Text = "Clock source"
        '
        'btnStop0
        '
        Me.btnStop0.Location = New System.Drawing.Point(124, 183)
        Me.btnStop0.Name = "btnStop0"
        Me.btnStop0.Size = New System.Drawing.Size(100, 23)
        Me.btnStop0.TabIndex = 12
        Me.btnStop0.Text = "Stop"
        Me.btnStop0.UseVisualStyleBackColor = True
        '
        'btnReadInInterval0
        '
        Me.btnReadInInterval0.Location = New System.Drawing.Point(124, 153)
        Me.btnReadInInterval0.Name = "btnReadInInterval0"
        Me.btnReadInInterval0.Size = New System.Drawing.Size(100, 23)
        Me.btnReadInInterval0.TabIndex = 11
        Me.btnReadInInterval0.Text = "Read in Interval"
        Me.btnReadInInterval0.UseVisualStyleBackColor = True
        '
        'btnReset0
        '
        Me.btnReset0.Location = New System.Drawing.Point(11, 224)
        Me.btnReset0.Name = "btnReset0"
        Me.btnReset0.Size = New System.Drawing.Size(86, 23)
        Me.btnReset0.TabIndex = 10
        Me.btnReset0.Text = "Reset"
        Me.btnReset0.UseVisualStyleBackColor = True
        '
        'btnRead0
        '
        Me.btnRead0.Location = New System.Drawing.Point(11, 182)
        Me.btnRead0.Name = "btnRead0"
        Me.btnRead0.Size = New System.Drawing.Size(86, 23)
        Me.btnRead0.TabIndex = 9
        Me.btnRead0.Text = "Read"
        Me.btnRead0.UseVisualStyleBackColor = True
        '
        'btnSetConfig0
        '
        Me.btnSetConfig0.Location = New System.Drawing.Point(11, 153)
        Me.btnSetConfig0.Name = "btnSetConfig0"
        Me.btnSetConfig0.Size = New System.Drawing.Size(86, 23)
        Me.btnSetConfig0.TabIndex = 8
        Me.btnSetConfig0.Text = "Set config"
        Me.btnSetConfig0.UseVisualStyleBackColor = True
        '
        'txtBoxCtrValue0
        '
        Me.txtBoxCtrValue0.BackColor = System.Drawing.Color.Black
        Me.txtBoxCtrValue0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBoxCtrValue0.ForeColor = System.Drawing.Color.Aqua
        Me.txtBoxCtrValue0.Location = New System.Drawing.Point(124, 117)
        Me.txtBoxCtrValue0.Name = "txtBoxCtrValue0"
        Me.txtBoxCtrValue0.Size = New System.Drawing.Size(100, 20)
        Me.txtBoxCtrValue0.TabIndex = 7
        Me.txtBoxCtrValue0.Text = "0"
        Me.txtBoxCtrValue0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'coBoxCntrStartValue0
        '
        Me.coBoxCntrStartValue0.FormattingEnabled = True
        Me.coBoxCntrStartValue0.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxCntrStartValue0.Location = New System.Drawing.Point(11, 116)
        Me.coBoxCntrStartValue0.MaxDropDownItems = 16
        Me.coBoxCntrStartValue0.Name = "coBoxCntrStartValue0"
        Me.coBoxCntrStartValue0.Size = New System.Drawing.Size(105, 21)
        Me.coBoxCntrStartValue0.TabIndex = 6
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(121, 100)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(73, 13)
        Me.label4.TabIndex = 5
        Me.label4.Text = "Counter value"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(8, 100)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(96, 13)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Counter start value"
        '
        'coBoxMode0
        '
        Me.coBoxMode0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxMode0.FormattingEnabled = True
        Me.coBoxMode0.Items.AddRange(New Object() {"Mode 0: Change state at zero", "Mode 1: Retriggerable ""One Shot""", "Mode 2: Asymmetric divider", "Mode 3: Symmetric divider", "Mode 4: Counter start by software trigger", "Mode 5: Counter start by hardware trigger"})
        Me.coBoxMode0.Location = New System.Drawing.Point(9, 32)
        Me.coBoxMode0.Name = "coBoxMode0"
        Me.coBoxMode0.Size = New System.Drawing.Size(215, 21)
        Me.coBoxMode0.TabIndex = 1
        Me.coBoxMode0.Tag = ""
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 16)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(73, 13)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Counter mode"
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(10, 295)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxInfo.Size = New System.Drawing.Size(705, 131)
        Me.textBoxInfo.TabIndex = 44
        Me.textBoxInfo.WordWrap = False
        '
        'Timer1
        '
        '
        'Timer2
        '
        '
        'Timer0
        '
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 462)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.coBoxCounters)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.grpBoxCounter2)
        Me.Controls.Add(Me.grpBoxCounter1)
        Me.Controls.Add(Me.grpBoxCounter0)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(740, 400)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNOTEC - Counter8254 "
        Me.grpBoxCounter2.ResumeLayout(False)
        Me.grpBoxCounter2.PerformLayout()
        Me.grpBoxCounter1.ResumeLayout(False)
        Me.grpBoxCounter1.PerformLayout()
        Me.grpBoxCounter0.ResumeLayout(False)
        Me.grpBoxCounter0.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents btnClear As Button
    Private WithEvents coBoxCounters As ComboBox
    Private WithEvents label1 As Label
    Private WithEvents btnClose As Button
    Private WithEvents btnInfo As Button
    Private WithEvents grpBoxCounter2 As GroupBox
    Private WithEvents coBoxClkSource2 As ComboBox
    Private WithEvents label13 As Label
    Private WithEvents btnStop2 As Button
    Private WithEvents btnReadInInterval2 As Button
    Private WithEvents btnReset2 As Button
    Private WithEvents btnRead2 As Button
    Private WithEvents btnSetConfig2 As Button
    Private WithEvents txtBoxCtrValue2 As TextBox
    Private WithEvents coBoxCntrStartValue2 As ComboBox
    Private WithEvents label10 As Label
    Private WithEvents label9 As Label
    Private WithEvents coBoxMode2 As ComboBox
    Private WithEvents label8 As Label
    Private WithEvents grpBoxCounter1 As GroupBox
    Private WithEvents coBoxClkSource1 As ComboBox
    Private WithEvents label12 As Label
    Private WithEvents btnStop1 As Button
    Private WithEvents btnReadInInterval1 As Button
    Private WithEvents btnReset1 As Button
    Private WithEvents btnRead1 As Button
    Private WithEvents btnSetConfig1 As Button
    Private WithEvents txtBoxCtrValue1 As TextBox
    Private WithEvents coBoxCntrStartValue1 As ComboBox
    Private WithEvents label7 As Label
    Private WithEvents label6 As Label
    Private WithEvents coBoxMode1 As ComboBox
    Private WithEvents label5 As Label
    Private WithEvents grpBoxCounter0 As GroupBox
    Private WithEvents coBoxClkSource0 As ComboBox
    Private WithEvents label11 As Label
    Private WithEvents btnStop0 As Button
    Private WithEvents btnReadInInterval0 As Button
    Private WithEvents btnReset0 As Button
    Private WithEvents btnRead0 As Button
    Private WithEvents btnSetConfig0 As Button
    Private WithEvents txtBoxCtrValue0 As TextBox
    Private WithEvents coBoxCntrStartValue0 As ComboBox
    Private WithEvents label4 As Label
    Private WithEvents label3 As Label
    Private WithEvents coBoxMode0 As ComboBox
    Private WithEvents label2 As Label
    Private WithEvents textBoxInfo As TextBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Timer2 As Timer
    Friend WithEvents Timer0 As Timer
End Class
