<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents SystemInfo As System.Windows.Forms.TextBox
    Public WithEvents NumberOfDevices As System.Windows.Forms.Label
    Public WithEvents MainDriverVersion As System.Windows.Forms.Label
    Public WithEvents LibraryVersion As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.SystemInfo = New System.Windows.Forms.TextBox
        Me.NumberOfDevices = New System.Windows.Forms.Label
        Me.MainDriverVersion = New System.Windows.Forms.Label
        Me.LibraryVersion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'SystemInfo
        '
        Me.SystemInfo.AcceptsReturn = True
        Me.SystemInfo.BackColor = System.Drawing.SystemColors.Window
        Me.SystemInfo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SystemInfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SystemInfo.Location = New System.Drawing.Point(16, 112)
        Me.SystemInfo.MaxLength = 0
        Me.SystemInfo.Multiline = True
        Me.SystemInfo.Name = "SystemInfo"
        Me.SystemInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SystemInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SystemInfo.Size = New System.Drawing.Size(657, 401)
        Me.SystemInfo.TabIndex = 4
        Me.SystemInfo.WordWrap = False
        '
        'NumberOfDevices
        '
        Me.NumberOfDevices.BackColor = System.Drawing.SystemColors.Control
        Me.NumberOfDevices.Cursor = System.Windows.Forms.Cursors.Default
        Me.NumberOfDevices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumberOfDevices.Location = New System.Drawing.Point(16, 80)
        Me.NumberOfDevices.Name = "NumberOfDevices"
        Me.NumberOfDevices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumberOfDevices.Size = New System.Drawing.Size(129, 17)
        Me.NumberOfDevices.TabIndex = 4
        Me.NumberOfDevices.Text = "Label3"
        '
        'MainDriverVersion
        '
        Me.MainDriverVersion.BackColor = System.Drawing.SystemColors.Control
        Me.MainDriverVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.MainDriverVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MainDriverVersion.Location = New System.Drawing.Point(136, 48)
        Me.MainDriverVersion.Name = "MainDriverVersion"
        Me.MainDriverVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MainDriverVersion.Size = New System.Drawing.Size(81, 17)
        Me.MainDriverVersion.TabIndex = 3
        Me.MainDriverVersion.Text = "Label3"
        '
        'LibraryVersion
        '
        Me.LibraryVersion.BackColor = System.Drawing.SystemColors.Control
        Me.LibraryVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LibraryVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LibraryVersion.Location = New System.Drawing.Point(136, 16)
        Me.LibraryVersion.Name = "LibraryVersion"
        Me.LibraryVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LibraryVersion.Size = New System.Drawing.Size(65, 17)
        Me.LibraryVersion.TabIndex = 1
        Me.LibraryVersion.Text = "Label3"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(97, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Library version:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(97, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Main Driver Version:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(691, 565)
        Me.Controls.Add(Me.SystemInfo)
        Me.Controls.Add(Me.NumberOfDevices)
        Me.Controls.Add(Me.MainDriverVersion)
        Me.Controls.Add(Me.LibraryVersion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "ME-iDS System Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
