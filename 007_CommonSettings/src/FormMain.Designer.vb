<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.tabControl1 = New System.Windows.Forms.TabControl()
        Me.tpAnalogCalibration = New System.Windows.Forms.TabPage()
        Me.BtnResetAnalogModule = New System.Windows.Forms.Button()
        Me.RbtnUser = New System.Windows.Forms.RadioButton()
        Me.RbtnFactory = New System.Windows.Forms.RadioButton()
        Me.BtnSet_Calibration = New System.Windows.Forms.Button()
        Me.BtnGet_Calibration = New System.Windows.Forms.Button()
        Me.CoBoxAiModules = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.tpDioTTLVoltage = New System.Windows.Forms.TabPage()
        Me.CoBoxVoltageLevels = New System.Windows.Forms.ComboBox()
        Me.BtnResetDioBoard = New System.Windows.Forms.Button()
        Me.btnSetTTLVoltage = New System.Windows.Forms.Button()
        Me.btnGetTTLVoltage = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.CoBoxDioBoard = New System.Windows.Forms.ComboBox()
        Me.tpDiFilter = New System.Windows.Forms.TabPage()
        Me.CoBoxFilters = New System.Windows.Forms.ComboBox()
        Me.btnSetFilter = New System.Windows.Forms.Button()
        Me.btnGetFilter = New System.Windows.Forms.Button()
        Me.BtnResetDiModule = New System.Windows.Forms.Button()
        Me.CoBoxDiModules = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnInfo = New System.Windows.Forms.Button()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.tabControl1.SuspendLayout()
        Me.tpAnalogCalibration.SuspendLayout()
        Me.tpDioTTLVoltage.SuspendLayout()
        Me.tpDiFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Controls.Add(Me.tpAnalogCalibration)
        Me.tabControl1.Controls.Add(Me.tpDioTTLVoltage)
        Me.tabControl1.Controls.Add(Me.tpDiFilter)
        Me.tabControl1.Location = New System.Drawing.Point(12, 12)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(560, 88)
        Me.tabControl1.TabIndex = 3
        '
        'tpAnalogCalibration
        '
        Me.tpAnalogCalibration.Controls.Add(Me.BtnResetAnalogModule)
        Me.tpAnalogCalibration.Controls.Add(Me.RbtnUser)
        Me.tpAnalogCalibration.Controls.Add(Me.RbtnFactory)
        Me.tpAnalogCalibration.Controls.Add(Me.BtnSet_Calibration)
        Me.tpAnalogCalibration.Controls.Add(Me.BtnGet_Calibration)
        Me.tpAnalogCalibration.Controls.Add(Me.CoBoxAiModules)
        Me.tpAnalogCalibration.Controls.Add(Me.label1)
        Me.tpAnalogCalibration.Location = New System.Drawing.Point(4, 22)
        Me.tpAnalogCalibration.Name = "tpAnalogCalibration"
        Me.tpAnalogCalibration.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAnalogCalibration.Size = New System.Drawing.Size(552, 62)
        Me.tpAnalogCalibration.TabIndex = 0
        Me.tpAnalogCalibration.Text = "AI, AO Calibration"
        Me.tpAnalogCalibration.UseVisualStyleBackColor = True
        '
        'BtnResetAnalogModule
        '
        Me.BtnResetAnalogModule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnResetAnalogModule.Location = New System.Drawing.Point(471, 6)
        Me.BtnResetAnalogModule.Name = "BtnResetAnalogModule"
        Me.BtnResetAnalogModule.Size = New System.Drawing.Size(75, 23)
        Me.BtnResetAnalogModule.TabIndex = 8
        Me.BtnResetAnalogModule.Text = "Reset"
        Me.BtnResetAnalogModule.UseVisualStyleBackColor = True
        '
        'RbtnUser
        '
        Me.RbtnUser.AutoSize = True
        Me.RbtnUser.Location = New System.Drawing.Point(256, 36)
        Me.RbtnUser.Name = "RbtnUser"
        Me.RbtnUser.Size = New System.Drawing.Size(47, 17)
        Me.RbtnUser.TabIndex = 7
        Me.RbtnUser.Text = "User"
        Me.RbtnUser.UseVisualStyleBackColor = True
        '
        'RbtnFactory
        '
        Me.RbtnFactory.AutoSize = True
        Me.RbtnFactory.Checked = True
        Me.RbtnFactory.Location = New System.Drawing.Point(190, 36)
        Me.RbtnFactory.Name = "RbtnFactory"
        Me.RbtnFactory.Size = New System.Drawing.Size(60, 17)
        Me.RbtnFactory.TabIndex = 6
        Me.RbtnFactory.TabStop = True
        Me.RbtnFactory.Text = "Factory"
        Me.RbtnFactory.UseVisualStyleBackColor = True
        '
        'BtnSet_Calibration
        '
        Me.BtnSet_Calibration.Location = New System.Drawing.Point(101, 33)
        Me.BtnSet_Calibration.Name = "BtnSet_Calibration"
        Me.BtnSet_Calibration.Size = New System.Drawing.Size(83, 23)
        Me.BtnSet_Calibration.TabIndex = 5
        Me.BtnSet_Calibration.Text = "Set Calibration"
        Me.BtnSet_Calibration.UseVisualStyleBackColor = True
        '
        'BtnGet_Calibration
        '
        Me.BtnGet_Calibration.Location = New System.Drawing.Point(6, 33)
        Me.BtnGet_Calibration.Name = "BtnGet_Calibration"
        Me.BtnGet_Calibration.Size = New System.Drawing.Size(89, 23)
        Me.BtnGet_Calibration.TabIndex = 4
        Me.BtnGet_Calibration.Text = "Get Calibration"
        Me.BtnGet_Calibration.UseVisualStyleBackColor = True
        '
        'CoBoxAiModules
        '
        Me.CoBoxAiModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoBoxAiModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoBoxAiModules.FormattingEnabled = True
        Me.CoBoxAiModules.Location = New System.Drawing.Point(90, 6)
        Me.CoBoxAiModules.Name = "CoBoxAiModules"
        Me.CoBoxAiModules.Size = New System.Drawing.Size(375, 21)
        Me.CoBoxAiModules.TabIndex = 0
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(8, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(76, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "AI, AO Module"
        '
        'tpDioTTLVoltage
        '
        Me.tpDioTTLVoltage.Controls.Add(Me.CoBoxVoltageLevels)
        Me.tpDioTTLVoltage.Controls.Add(Me.BtnResetDioBoard)
        Me.tpDioTTLVoltage.Controls.Add(Me.btnSetTTLVoltage)
        Me.tpDioTTLVoltage.Controls.Add(Me.btnGetTTLVoltage)
        Me.tpDioTTLVoltage.Controls.Add(Me.label2)
        Me.tpDioTTLVoltage.Controls.Add(Me.CoBoxDioBoard)
        Me.tpDioTTLVoltage.Location = New System.Drawing.Point(4, 22)
        Me.tpDioTTLVoltage.Name = "tpDioTTLVoltage"
        Me.tpDioTTLVoltage.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDioTTLVoltage.Size = New System.Drawing.Size(552, 62)
        Me.tpDioTTLVoltage.TabIndex = 1
        Me.tpDioTTLVoltage.Text = "DIO TTL Voltage"
        Me.tpDioTTLVoltage.UseVisualStyleBackColor = True
        '
        'CoBoxVoltageLevels
        '
        Me.CoBoxVoltageLevels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoBoxVoltageLevels.FormattingEnabled = True
        Me.CoBoxVoltageLevels.Location = New System.Drawing.Point(206, 33)
        Me.CoBoxVoltageLevels.Name = "CoBoxVoltageLevels"
        Me.CoBoxVoltageLevels.Size = New System.Drawing.Size(101, 21)
        Me.CoBoxVoltageLevels.TabIndex = 10
        '
        'BtnResetDioBoard
        '
        Me.BtnResetDioBoard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnResetDioBoard.Location = New System.Drawing.Point(471, 6)
        Me.BtnResetDioBoard.Name = "BtnResetDioBoard"
        Me.BtnResetDioBoard.Size = New System.Drawing.Size(75, 23)
        Me.BtnResetDioBoard.TabIndex = 9
        Me.BtnResetDioBoard.Text = "Reset"
        Me.BtnResetDioBoard.UseVisualStyleBackColor = True
        '
        'btnSetTTLVoltage
        '
        Me.btnSetTTLVoltage.Location = New System.Drawing.Point(106, 33)
        Me.btnSetTTLVoltage.Name = "btnSetTTLVoltage"
        Me.btnSetTTLVoltage.Size = New System.Drawing.Size(94, 23)
        Me.btnSetTTLVoltage.TabIndex = 3
        Me.btnSetTTLVoltage.Text = "Set TTL Voltage"
        Me.btnSetTTLVoltage.UseVisualStyleBackColor = True
        '
        'btnGetTTLVoltage
        '
        Me.btnGetTTLVoltage.Location = New System.Drawing.Point(6, 33)
        Me.btnGetTTLVoltage.Name = "btnGetTTLVoltage"
        Me.btnGetTTLVoltage.Size = New System.Drawing.Size(94, 23)
        Me.btnGetTTLVoltage.TabIndex = 2
        Me.btnGetTTLVoltage.Text = "Get TTL Voltage"
        Me.btnGetTTLVoltage.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(8, 9)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(57, 13)
        Me.label2.TabIndex = 1
        Me.label2.Text = "DIO Board"
        '
        'CoBoxDioBoard
        '
        Me.CoBoxDioBoard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoBoxDioBoard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoBoxDioBoard.FormattingEnabled = True
        Me.CoBoxDioBoard.Location = New System.Drawing.Point(90, 6)
        Me.CoBoxDioBoard.Name = "CoBoxDioBoard"
        Me.CoBoxDioBoard.Size = New System.Drawing.Size(375, 21)
        Me.CoBoxDioBoard.TabIndex = 0
        '
        'tpDiFilter
        '
        Me.tpDiFilter.Controls.Add(Me.CoBoxFilters)
        Me.tpDiFilter.Controls.Add(Me.btnSetFilter)
        Me.tpDiFilter.Controls.Add(Me.btnGetFilter)
        Me.tpDiFilter.Controls.Add(Me.BtnResetDiModule)
        Me.tpDiFilter.Controls.Add(Me.CoBoxDiModules)
        Me.tpDiFilter.Controls.Add(Me.label3)
        Me.tpDiFilter.Location = New System.Drawing.Point(4, 22)
        Me.tpDiFilter.Name = "tpDiFilter"
        Me.tpDiFilter.Size = New System.Drawing.Size(552, 62)
        Me.tpDiFilter.TabIndex = 2
        Me.tpDiFilter.Text = "DI Filter"
        Me.tpDiFilter.UseVisualStyleBackColor = True
        '
        'CoBoxFilters
        '
        Me.CoBoxFilters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoBoxFilters.FormattingEnabled = True
        Me.CoBoxFilters.Location = New System.Drawing.Point(171, 33)
        Me.CoBoxFilters.Name = "CoBoxFilters"
        Me.CoBoxFilters.Size = New System.Drawing.Size(130, 21)
        Me.CoBoxFilters.TabIndex = 13
        '
        'btnSetFilter
        '
        Me.btnSetFilter.Location = New System.Drawing.Point(90, 33)
        Me.btnSetFilter.Name = "btnSetFilter"
        Me.btnSetFilter.Size = New System.Drawing.Size(75, 23)
        Me.btnSetFilter.TabIndex = 12
        Me.btnSetFilter.Text = "Set Filter"
        Me.btnSetFilter.UseVisualStyleBackColor = True
        '
        'btnGetFilter
        '
        Me.btnGetFilter.Location = New System.Drawing.Point(6, 33)
        Me.btnGetFilter.Name = "btnGetFilter"
        Me.btnGetFilter.Size = New System.Drawing.Size(75, 23)
        Me.btnGetFilter.TabIndex = 11
        Me.btnGetFilter.Text = "Get Filter"
        Me.btnGetFilter.UseVisualStyleBackColor = True
        '
        'BtnResetDiModule
        '
        Me.BtnResetDiModule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnResetDiModule.Location = New System.Drawing.Point(471, 6)
        Me.BtnResetDiModule.Name = "BtnResetDiModule"
        Me.BtnResetDiModule.Size = New System.Drawing.Size(75, 23)
        Me.BtnResetDiModule.TabIndex = 10
        Me.BtnResetDiModule.Text = "Reset"
        Me.BtnResetDiModule.UseVisualStyleBackColor = True
        '
        'CoBoxDiModules
        '
        Me.CoBoxDiModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoBoxDiModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CoBoxDiModules.FormattingEnabled = True
        Me.CoBoxDiModules.Location = New System.Drawing.Point(90, 6)
        Me.CoBoxDiModules.Name = "CoBoxDiModules"
        Me.CoBoxDiModules.Size = New System.Drawing.Size(375, 21)
        Me.CoBoxDiModules.TabIndex = 1
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(8, 9)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(56, 13)
        Me.label3.TabIndex = 0
        Me.label3.Text = "DI Module"
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.Location = New System.Drawing.Point(497, 276)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 10
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnInfo
        '
        Me.BtnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnInfo.Location = New System.Drawing.Point(12, 276)
        Me.BtnInfo.Name = "BtnInfo"
        Me.BtnInfo.Size = New System.Drawing.Size(40, 23)
        Me.BtnInfo.TabIndex = 9
        Me.BtnInfo.Text = "Info"
        Me.BtnInfo.UseVisualStyleBackColor = True
        '
        'BtnClear
        '
        Me.BtnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnClear.Location = New System.Drawing.Point(60, 276)
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(40, 23)
        Me.BtnClear.TabIndex = 8
        Me.BtnClear.Text = "Clear"
        Me.BtnClear.UseVisualStyleBackColor = True
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(12, 106)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxInfo.Size = New System.Drawing.Size(560, 164)
        Me.textBoxInfo.TabIndex = 3
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 311)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnClear)
        Me.Controls.Add(Me.BtnInfo)
        Me.Controls.Add(Me.tabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(450, 300)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNOTEC - CommonSettings"
        Me.tabControl1.ResumeLayout(False)
        Me.tpAnalogCalibration.ResumeLayout(False)
        Me.tpAnalogCalibration.PerformLayout()
        Me.tpDioTTLVoltage.ResumeLayout(False)
        Me.tpDioTTLVoltage.PerformLayout()
        Me.tpDiFilter.ResumeLayout(False)
        Me.tpDiFilter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents tabControl1 As TabControl
    Private WithEvents tpAnalogCalibration As TabPage
    Private WithEvents BtnResetAnalogModule As Button
    Private WithEvents RbtnUser As RadioButton
    Private WithEvents RbtnFactory As RadioButton
    Private WithEvents BtnSet_Calibration As Button
    Private WithEvents BtnGet_Calibration As Button
    Private WithEvents CoBoxAiModules As ComboBox
    Private WithEvents label1 As Label
    Private WithEvents tpDioTTLVoltage As TabPage
    Private WithEvents BtnResetDioBoard As Button
    Private WithEvents btnSetTTLVoltage As Button
    Private WithEvents btnGetTTLVoltage As Button
    Private WithEvents label2 As Label
    Private WithEvents CoBoxDioBoard As ComboBox
    Private WithEvents tpDiFilter As TabPage
    Private WithEvents CoBoxFilters As ComboBox
    Private WithEvents btnSetFilter As Button
    Private WithEvents btnGetFilter As Button
    Private WithEvents BtnResetDiModule As Button
    Private WithEvents CoBoxDiModules As ComboBox
    Private WithEvents label3 As Label
    Private WithEvents BtnClose As Button
    Private WithEvents BtnInfo As Button
    Private WithEvents BtnClear As Button
    Private WithEvents textBoxInfo As TextBox
    Friend WithEvents CoBoxVoltageLevels As ComboBox
End Class
