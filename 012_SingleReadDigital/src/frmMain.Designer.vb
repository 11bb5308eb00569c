<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnClearHwInfo = New System.Windows.Forms.Button()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSingleRead = New System.Windows.Forms.Button()
        Me.btnResetSubdev = New System.Windows.Forms.Button()
        Me.coBoxSubDevs = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(535, 331)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'btnClearHwInfo
        '
        Me.btnClearHwInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnClearHwInfo.Location = New System.Drawing.Point(15, 331)
        Me.btnClearHwInfo.Name = "btnClearHwInfo"
        Me.btnClearHwInfo.Size = New System.Drawing.Size(105, 23)
        Me.btnClearHwInfo.TabIndex = 6
        Me.btnClearHwInfo.Text = "Clear Output"
        Me.btnClearHwInfo.UseVisualStyleBackColor = true
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(12, 116)
        Me.textBoxInfo.Multiline = true
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.textBoxInfo.Size = New System.Drawing.Size(628, 209)
        Me.textBoxInfo.TabIndex = 11
        Me.textBoxInfo.WordWrap = false
        '
        'label3
        '
        Me.label3.AutoSize = true
        Me.label3.Location = New System.Drawing.Point(12, 100)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(151, 13)
        Me.label3.TabIndex = 10
        Me.label3.Text = "Hardware info and data output"
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnAbout.Location = New System.Drawing.Point(126, 331)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(105, 23)
        Me.btnAbout.TabIndex = 14
        Me.btnAbout.Text = "Info"
        Me.btnAbout.UseVisualStyleBackColor = true
        '
        'groupBox1
        '
        Me.groupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.groupBox1.Controls.Add(Me.btnSingleRead)
        Me.groupBox1.Controls.Add(Me.btnResetSubdev)
        Me.groupBox1.Controls.Add(Me.coBoxSubDevs)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(628, 85)
        Me.groupBox1.TabIndex = 15
        Me.groupBox1.TabStop = false
        Me.groupBox1.Text = " DI and DIO Subdevices "
        '
        'btnSingleRead
        '
        Me.btnSingleRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSingleRead.Enabled = false
        Me.btnSingleRead.Location = New System.Drawing.Point(517, 52)
        Me.btnSingleRead.Name = "btnSingleRead"
        Me.btnSingleRead.Size = New System.Drawing.Size(105, 23)
        Me.btnSingleRead.TabIndex = 3
        Me.btnSingleRead.Text = "Read Data"
        Me.btnSingleRead.UseVisualStyleBackColor = true
        '
        'btnResetSubdev
        '
        Me.btnResetSubdev.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnResetSubdev.Enabled = false
        Me.btnResetSubdev.Location = New System.Drawing.Point(517, 23)
        Me.btnResetSubdev.Name = "btnResetSubdev"
        Me.btnResetSubdev.Size = New System.Drawing.Size(105, 23)
        Me.btnResetSubdev.TabIndex = 2
        Me.btnResetSubdev.Text = "Reset Subdevice"
        Me.btnResetSubdev.UseVisualStyleBackColor = true
        '
        'coBoxSubDevs
        '
        Me.coBoxSubDevs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.coBoxSubDevs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxSubDevs.FormattingEnabled = true
        Me.coBoxSubDevs.Location = New System.Drawing.Point(83, 23)
        Me.coBoxSubDevs.Name = "coBoxSubDevs"
        Me.coBoxSubDevs.Size = New System.Drawing.Size(428, 21)
        Me.coBoxSubDevs.TabIndex = 1
        '
        'label2
        '
        Me.label2.AutoSize = true
        Me.label2.Location = New System.Drawing.Point(16, 26)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(61, 13)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Subdevice:"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 366)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.btnClearHwInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ME-iDS - Single Read Digital"
        Me.groupBox1.ResumeLayout(false)
        Me.groupBox1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents btnClearHwInfo As System.Windows.Forms.Button
    Private WithEvents textBoxInfo As System.Windows.Forms.TextBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents btnAbout As System.Windows.Forms.Button
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents btnSingleRead As System.Windows.Forms.Button
    Private WithEvents btnResetSubdev As System.Windows.Forms.Button
    Private WithEvents coBoxSubDevs As System.Windows.Forms.ComboBox
    Private WithEvents label2 As System.Windows.Forms.Label


End Class
