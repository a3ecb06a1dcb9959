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
        Me.coBoxRanges = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.coBoxChannels = New System.Windows.Forms.ComboBox()
        Me.TextBoxDescription = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.btnReadValue = New System.Windows.Forms.Button()
        Me.coBoxModules = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxFactor = New System.Windows.Forms.TextBox()
        Me.TextBoxOffset = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'coBoxRanges
        '
        Me.coBoxRanges.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxRanges.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxRanges.FormattingEnabled = True
        Me.coBoxRanges.Location = New System.Drawing.Point(229, 108)
        Me.coBoxRanges.Name = "coBoxRanges"
        Me.coBoxRanges.Size = New System.Drawing.Size(311, 21)
        Me.coBoxRanges.TabIndex = 35
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(184, 111)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(39, 13)
        Me.label3.TabIndex = 34
        Me.label3.Text = "Range"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(13, 111)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(46, 13)
        Me.label2.TabIndex = 33
        Me.label2.Text = "Channel"
        '
        'coBoxChannels
        '
        Me.coBoxChannels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxChannels.FormattingEnabled = True
        Me.coBoxChannels.Location = New System.Drawing.Point(75, 108)
        Me.coBoxChannels.MaxDropDownItems = 32
        Me.coBoxChannels.Name = "coBoxChannels"
        Me.coBoxChannels.Size = New System.Drawing.Size(85, 21)
        Me.coBoxChannels.TabIndex = 32
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDescription.Location = New System.Drawing.Point(13, 38)
        Me.TextBoxDescription.Multiline = True
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.Size = New System.Drawing.Size(529, 64)
        Me.TextBoxDescription.TabIndex = 31
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(548, 10)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 30
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(57, 298)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(40, 23)
        Me.btnClear.TabIndex = 29
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(548, 299)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 28
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.Location = New System.Drawing.Point(11, 298)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(40, 23)
        Me.btnInfo.TabIndex = 27
        Me.btnInfo.Text = "Info"
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(13, 166)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBoxInfo.Size = New System.Drawing.Size(610, 126)
        Me.textBoxInfo.TabIndex = 26
        '
        'btnReadValue
        '
        Me.btnReadValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReadValue.Enabled = False
        Me.btnReadValue.Location = New System.Drawing.Point(548, 137)
        Me.btnReadValue.Name = "btnReadValue"
        Me.btnReadValue.Size = New System.Drawing.Size(75, 23)
        Me.btnReadValue.TabIndex = 25
        Me.btnReadValue.Text = "Read Value"
        Me.btnReadValue.UseVisualStyleBackColor = True
        '
        'coBoxModules
        '
        Me.coBoxModules.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxModules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxModules.FormattingEnabled = True
        Me.coBoxModules.Location = New System.Drawing.Point(75, 11)
        Me.coBoxModules.Name = "coBoxModules"
        Me.coBoxModules.Size = New System.Drawing.Size(467, 21)
        Me.coBoxModules.TabIndex = 24
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(13, 14)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(55, 13)
        Me.label1.TabIndex = 23
        Me.label1.Text = "AI-Module"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Factor"
        '
        'TextBoxFactor
        '
        Me.TextBoxFactor.Location = New System.Drawing.Point(75, 140)
        Me.TextBoxFactor.Name = "TextBoxFactor"
        Me.TextBoxFactor.Size = New System.Drawing.Size(85, 20)
        Me.TextBoxFactor.TabIndex = 37
        Me.TextBoxFactor.Text = "1"
        '
        'TextBoxOffset
        '
        Me.TextBoxOffset.Location = New System.Drawing.Point(229, 140)
        Me.TextBoxOffset.Name = "TextBoxOffset"
        Me.TextBoxOffset.Size = New System.Drawing.Size(85, 20)
        Me.TextBoxOffset.TabIndex = 39
        Me.TextBoxOffset.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(184, 143)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Offset"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 332)
        Me.Controls.Add(Me.TextBoxOffset)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxFactor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.coBoxRanges)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.coBoxChannels)
        Me.Controls.Add(Me.TextBoxDescription)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Controls.Add(Me.btnReadValue)
        Me.Controls.Add(Me.coBoxModules)
        Me.Controls.Add(Me.label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(480, 300)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNOTEC - AISingle"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents coBoxRanges As ComboBox
    Private WithEvents label3 As Label
    Private WithEvents label2 As Label
    Private WithEvents coBoxChannels As ComboBox
    Private WithEvents TextBoxDescription As TextBox
    Private WithEvents btnReset As Button
    Private WithEvents btnClear As Button
    Private WithEvents btnClose As Button
    Private WithEvents btnInfo As Button
    Private WithEvents textBoxInfo As TextBox
    Private WithEvents btnReadValue As Button
    Private WithEvents coBoxModules As ComboBox
    Private WithEvents label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBoxFactor As TextBox
    Friend WithEvents TextBoxOffset As TextBox
    Friend WithEvents Label5 As Label
End Class
