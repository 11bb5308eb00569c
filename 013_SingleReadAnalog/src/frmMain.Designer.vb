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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.coBoxSubDevs = New System.Windows.Forms.ComboBox()
        Me.coBoxChannel = New System.Windows.Forms.ComboBox()
        Me.coBoxRange = New System.Windows.Forms.ComboBox()
        Me.btnSingleRead = New System.Windows.Forms.Button()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'coBoxSubDevs
        '
        Me.coBoxSubDevs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxSubDevs.Location = New System.Drawing.Point(12, 12)
        Me.coBoxSubDevs.Name = "coBoxSubDevs"
        Me.coBoxSubDevs.Size = New System.Drawing.Size(628, 21)
        Me.coBoxSubDevs.TabIndex = 0
        '
        'coBoxChannel
        '
        Me.coBoxChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxChannel.Location = New System.Drawing.Point(12, 42)
        Me.coBoxChannel.Name = "coBoxChannel"
        Me.coBoxChannel.Size = New System.Drawing.Size(80, 21)
        Me.coBoxChannel.TabIndex = 1
        '
        'coBoxRange
        '
        Me.coBoxRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxRange.Location = New System.Drawing.Point(102, 42)
        Me.coBoxRange.Name = "coBoxRange"
        Me.coBoxRange.Size = New System.Drawing.Size(200, 21)
        Me.coBoxRange.TabIndex = 2
        '
        'btnSingleRead
        '
        Me.btnSingleRead.Enabled = False
        Me.btnSingleRead.Location = New System.Drawing.Point(535, 41)
        Me.btnSingleRead.Name = "btnSingleRead"
        Me.btnSingleRead.Size = New System.Drawing.Size(105, 23)
        Me.btnSingleRead.TabIndex = 3
        Me.btnSingleRead.Text = "Read Data"
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Location = New System.Drawing.Point(12, 74)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.textBoxInfo.Size = New System.Drawing.Size(628, 251)
        Me.textBoxInfo.TabIndex = 4
        Me.textBoxInfo.WordWrap = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(535, 331)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 366)
        Me.Controls.Add(Me.coBoxSubDevs)
        Me.Controls.Add(Me.coBoxChannel)
        Me.Controls.Add(Me.coBoxRange)
        Me.Controls.Add(Me.btnSingleRead)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ME-iDS - Single Read Analog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents coBoxSubDevs As System.Windows.Forms.ComboBox
    Friend WithEvents coBoxChannel As System.Windows.Forms.ComboBox
    Friend WithEvents coBoxRange As System.Windows.Forms.ComboBox
    Friend WithEvents btnSingleRead As System.Windows.Forms.Button
    Friend WithEvents textBoxInfo As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
