<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Main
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TB_Computer_IP = New System.Windows.Forms.TextBox()
        Me.TB_Computer_Name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TB_Command = New System.Windows.Forms.TextBox()
        Me.LB_Command = New System.Windows.Forms.Label()
        Me.RTB_Main_Log = New System.Windows.Forms.RichTextBox()
        Me.MainLogTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TB_Computer_IP)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TB_Computer_Name)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.RTB_Main_Log)
        Me.SplitContainer1.Size = New System.Drawing.Size(350, 322)
        Me.SplitContainer1.SplitterDistance = 69
        Me.SplitContainer1.TabIndex = 1
        '
        'TB_Computer_IP
        '
        Me.TB_Computer_IP.Location = New System.Drawing.Point(253, 35)
        Me.TB_Computer_IP.Name = "TB_Computer_IP"
        Me.TB_Computer_IP.Size = New System.Drawing.Size(85, 20)
        Me.TB_Computer_IP.TabIndex = 4
        '
        'TB_Computer_Name
        '
        Me.TB_Computer_Name.Location = New System.Drawing.Point(103, 34)
        Me.TB_Computer_Name.Name = "TB_Computer_Name"
        Me.TB_Computer_Name.Size = New System.Drawing.Size(85, 20)
        Me.TB_Computer_Name.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(259, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "IP Address"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(108, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Computer Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TB_Command)
        Me.GroupBox1.Controls.Add(Me.LB_Command)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(87, 46)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Custom Command"
        '
        'TB_Command
        '
        Me.TB_Command.Location = New System.Drawing.Point(36, 16)
        Me.TB_Command.Name = "TB_Command"
        Me.TB_Command.Size = New System.Drawing.Size(42, 20)
        Me.TB_Command.TabIndex = 1
        '
        'LB_Command
        '
        Me.LB_Command.AutoSize = True
        Me.LB_Command.Location = New System.Drawing.Point(6, 19)
        Me.LB_Command.Name = "LB_Command"
        Me.LB_Command.Size = New System.Drawing.Size(24, 13)
        Me.LB_Command.TabIndex = 0
        Me.LB_Command.Text = "Try:"
        '
        'RTB_Main_Log
        '
        Me.RTB_Main_Log.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTB_Main_Log.Location = New System.Drawing.Point(0, 0)
        Me.RTB_Main_Log.Name = "RTB_Main_Log"
        Me.RTB_Main_Log.Size = New System.Drawing.Size(350, 249)
        Me.RTB_Main_Log.TabIndex = 0
        Me.RTB_Main_Log.Text = ""
        '
        'MainLogTimer
        '
        Me.MainLogTimer.Interval = 5
        '
        'Frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 322)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "Frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alteral PC-100 Command"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TB_Command As System.Windows.Forms.TextBox
    Friend WithEvents LB_Command As System.Windows.Forms.Label
    Friend WithEvents RTB_Main_Log As System.Windows.Forms.RichTextBox
    Friend WithEvents MainLogTimer As System.Windows.Forms.Timer
    Friend WithEvents TB_Computer_IP As System.Windows.Forms.TextBox
    Friend WithEvents TB_Computer_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
