<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.grpBoxCounter3 = New System.Windows.Forms.GroupBox()
        Me.btnStop3 = New System.Windows.Forms.Button()
        Me.btnRun3 = New System.Windows.Forms.Button()
        Me.btnReset3 = New System.Windows.Forms.Button()
        Me.btnRead3 = New System.Windows.Forms.Button()
        Me.btnPreload3 = New System.Windows.Forms.Button()
        Me.editCtrValue3 = New System.Windows.Forms.TextBox()
        Me.coBoxPreloadValue3 = New System.Windows.Forms.ComboBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.coBoxClockSource3 = New System.Windows.Forms.ComboBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.coBoxMode3 = New System.Windows.Forms.ComboBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.grpBoxCounter2 = New System.Windows.Forms.GroupBox()
        Me.btnStop2 = New System.Windows.Forms.Button()
        Me.btnRun2 = New System.Windows.Forms.Button()
        Me.btnReset2 = New System.Windows.Forms.Button()
        Me.btnRead2 = New System.Windows.Forms.Button()
        Me.btnPreload2 = New System.Windows.Forms.Button()
        Me.editCtrValue2 = New System.Windows.Forms.TextBox()
        Me.coBoxPreloadValue2 = New System.Windows.Forms.ComboBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.coBoxClockSource2 = New System.Windows.Forms.ComboBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.coBoxMode2 = New System.Windows.Forms.ComboBox()
        Me.label10 = New System.Windows.Forms.Label()
        Me.grpBoxCounter1 = New System.Windows.Forms.GroupBox()
        Me.btnStop1 = New System.Windows.Forms.Button()
        Me.btnRun1 = New System.Windows.Forms.Button()
        Me.btnReset1 = New System.Windows.Forms.Button()
        Me.btnRead1 = New System.Windows.Forms.Button()
        Me.btnPreload1 = New System.Windows.Forms.Button()
        Me.editCtrValue1 = New System.Windows.Forms.TextBox()
        Me.coBoxPreloadValue1 = New System.Windows.Forms.ComboBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.coBoxClockSource1 = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.coBoxMode1 = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.coBoxSubDevs = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.btnClearHwInfo = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBoxInfo = New System.Windows.Forms.TextBox()
        Me.tmr1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmr2 = New System.Windows.Forms.Timer(Me.components)
        Me.tmr3 = New System.Windows.Forms.Timer(Me.components)
        Me.grpBoxCounter3.SuspendLayout()
        Me.grpBoxCounter2.SuspendLayout()
        Me.grpBoxCounter1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBoxCounter3
        '
        Me.grpBoxCounter3.Controls.Add(Me.btnStop3)
        Me.grpBoxCounter3.Controls.Add(Me.btnRun3)
        Me.grpBoxCounter3.Controls.Add(Me.btnReset3)
        Me.grpBoxCounter3.Controls.Add(Me.btnRead3)
        Me.grpBoxCounter3.Controls.Add(Me.btnPreload3)
        Me.grpBoxCounter3.Controls.Add(Me.editCtrValue3)
        Me.grpBoxCounter3.Controls.Add(Me.coBoxPreloadValue3)
        Me.grpBoxCounter3.Controls.Add(Me.label11)
        Me.grpBoxCounter3.Controls.Add(Me.label12)
        Me.grpBoxCounter3.Controls.Add(Me.coBoxClockSource3)
        Me.grpBoxCounter3.Controls.Add(Me.label13)
        Me.grpBoxCounter3.Controls.Add(Me.coBoxMode3)
        Me.grpBoxCounter3.Controls.Add(Me.label14)
        Me.grpBoxCounter3.Location = New System.Drawing.Point(486, 37)
        Me.grpBoxCounter3.Name = "grpBoxCounter3"
        Me.grpBoxCounter3.Size = New System.Drawing.Size(231, 268)
        Me.grpBoxCounter3.TabIndex = 41
        Me.grpBoxCounter3.TabStop = False
        Me.grpBoxCounter3.Text = " Subdevice "
        '
        'btnStop3
        '
        Me.btnStop3.Location = New System.Drawing.Point(122, 203)
        Me.btnStop3.Name = "btnStop3"
        Me.btnStop3.Size = New System.Drawing.Size(86, 23)
        Me.btnStop3.TabIndex = 12
        Me.btnStop3.Text = "Stop"
        Me.btnStop3.UseVisualStyleBackColor = True
        '
        'btnRun3
        '
        Me.btnRun3.Location = New System.Drawing.Point(122, 167)
        Me.btnRun3.Name = "btnRun3"
        Me.btnRun3.Size = New System.Drawing.Size(86, 23)
        Me.btnRun3.TabIndex = 11
        Me.btnRun3.Text = "Write && Run"
        Me.btnRun3.UseVisualStyleBackColor = True
        '
        'btnReset3
        '
        Me.btnReset3.Location = New System.Drawing.Point(9, 239)
        Me.btnReset3.Name = "btnReset3"
        Me.btnReset3.Size = New System.Drawing.Size(86, 23)
        Me.btnReset3.TabIndex = 10
        Me.btnReset3.Text = "Reset"
        Me.btnReset3.UseVisualStyleBackColor = True
        '
        'btnRead3
        '
        Me.btnRead3.Location = New System.Drawing.Point(9, 203)
        Me.btnRead3.Name = "btnRead3"
        Me.btnRead3.Size = New System.Drawing.Size(86, 23)
        Me.btnRead3.TabIndex = 9
        Me.btnRead3.Text = "Single Read"
        Me.btnRead3.UseVisualStyleBackColor = True
        '
        'btnPreload3
        '
        Me.btnPreload3.Location = New System.Drawing.Point(9, 167)
        Me.btnPreload3.Name = "btnPreload3"
        Me.btnPreload3.Size = New System.Drawing.Size(86, 23)
        Me.btnPreload3.TabIndex = 8
        Me.btnPreload3.Text = "Write preload"
        Me.btnPreload3.UseVisualStyleBackColor = True
        '
        'editCtrValue3
        '
        Me.editCtrValue3.BackColor = System.Drawing.Color.Black
        Me.editCtrValue3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editCtrValue3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.editCtrValue3.Location = New System.Drawing.Point(122, 131)
        Me.editCtrValue3.Name = "editCtrValue3"
        Me.editCtrValue3.Size = New System.Drawing.Size(100, 20)
        Me.editCtrValue3.TabIndex = 7
        Me.editCtrValue3.Text = "0"
        Me.editCtrValue3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'coBoxPreloadValue3
        '
        Me.coBoxPreloadValue3.FormattingEnabled = True
        Me.coBoxPreloadValue3.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxPreloadValue3.Location = New System.Drawing.Point(9, 130)
        Me.coBoxPreloadValue3.MaxDropDownItems = 16
        Me.coBoxPreloadValue3.Name = "coBoxPreloadValue3"
        Me.coBoxPreloadValue3.Size = New System.Drawing.Size(105, 21)
        Me.coBoxPreloadValue3.TabIndex = 6
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(119, 114)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(97, 13)
        Me.label11.TabIndex = 5
        Me.label11.Text = "Counter read value"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(6, 114)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(72, 13)
        Me.label12.TabIndex = 4
        Me.label12.Text = "Preload value"
        '
        'coBoxClockSource3
        '
        Me.coBoxClockSource3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClockSource3.FormattingEnabled = True
        Me.coBoxClockSource3.Location = New System.Drawing.Point(9, 81)
        Me.coBoxClockSource3.Name = "coBoxClockSource3"
        Me.coBoxClockSource3.Size = New System.Drawing.Size(213, 21)
        Me.coBoxClockSource3.TabIndex = 3
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(6, 65)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(108, 13)
        Me.label13.TabIndex = 2
        Me.label13.Text = "Counter clock source"
        '
        'coBoxMode3
        '
        Me.coBoxMode3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxMode3.FormattingEnabled = True
        Me.coBoxMode3.Items.AddRange(New Object() {"Mode 0: Change state at zero", "Mode 1: Retriggerable ""One Shot""", "Mode 2: Asymmetric divider", "Mode 3: Symmetric divider", "Mode 4: Counter start by software trigger", "Mode 5: Counter start by hardware trigger"})
        Me.coBoxMode3.Location = New System.Drawing.Point(9, 32)
        Me.coBoxMode3.Name = "coBoxMode3"
        Me.coBoxMode3.Size = New System.Drawing.Size(213, 21)
        Me.coBoxMode3.TabIndex = 1
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(6, 16)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(73, 13)
        Me.label14.TabIndex = 0
        Me.label14.Text = "Counter mode"
        '
        'grpBoxCounter2
        '
        Me.grpBoxCounter2.Controls.Add(Me.btnStop2)
        Me.grpBoxCounter2.Controls.Add(Me.btnRun2)
        Me.grpBoxCounter2.Controls.Add(Me.btnReset2)
        Me.grpBoxCounter2.Controls.Add(Me.btnRead2)
        Me.grpBoxCounter2.Controls.Add(Me.btnPreload2)
        Me.grpBoxCounter2.Controls.Add(Me.editCtrValue2)
        Me.grpBoxCounter2.Controls.Add(Me.coBoxPreloadValue2)
        Me.grpBoxCounter2.Controls.Add(Me.label7)
        Me.grpBoxCounter2.Controls.Add(Me.label8)
        Me.grpBoxCounter2.Controls.Add(Me.coBoxClockSource2)
        Me.grpBoxCounter2.Controls.Add(Me.label9)
        Me.grpBoxCounter2.Controls.Add(Me.coBoxMode2)
        Me.grpBoxCounter2.Controls.Add(Me.label10)
        Me.grpBoxCounter2.Location = New System.Drawing.Point(249, 37)
        Me.grpBoxCounter2.Name = "grpBoxCounter2"
        Me.grpBoxCounter2.Size = New System.Drawing.Size(231, 268)
        Me.grpBoxCounter2.TabIndex = 40
        Me.grpBoxCounter2.TabStop = False
        Me.grpBoxCounter2.Text = " Subdevice "
        '
        'btnStop2
        '
        Me.btnStop2.Location = New System.Drawing.Point(122, 203)
        Me.btnStop2.Name = "btnStop2"
        Me.btnStop2.Size = New System.Drawing.Size(86, 23)
        Me.btnStop2.TabIndex = 12
        Me.btnStop2.Text = "Stop"
        Me.btnStop2.UseVisualStyleBackColor = True
        '
        'btnRun2
        '
        Me.btnRun2.Location = New System.Drawing.Point(122, 167)
        Me.btnRun2.Name = "btnRun2"
        Me.btnRun2.Size = New System.Drawing.Size(86, 23)
        Me.btnRun2.TabIndex = 11
        Me.btnRun2.Text = "Write && Run"
        Me.btnRun2.UseVisualStyleBackColor = True
        '
        'btnReset2
        '
        Me.btnReset2.Location = New System.Drawing.Point(9, 239)
        Me.btnReset2.Name = "btnReset2"
        Me.btnReset2.Size = New System.Drawing.Size(86, 23)
        Me.btnReset2.TabIndex = 10
        Me.btnReset2.Text = "Reset"
        Me.btnReset2.UseVisualStyleBackColor = True
        '
        'btnRead2
        '
        Me.btnRead2.Location = New System.Drawing.Point(9, 203)
        Me.btnRead2.Name = "btnRead2"
        Me.btnRead2.Size = New System.Drawing.Size(86, 23)
        Me.btnRead2.TabIndex = 9
        Me.btnRead2.Text = "Single Read"
        Me.btnRead2.UseVisualStyleBackColor = True
        '
        'btnPreload2
        '
        Me.btnPreload2.Location = New System.Drawing.Point(9, 167)
        Me.btnPreload2.Name = "btnPreload2"
        Me.btnPreload2.Size = New System.Drawing.Size(86, 23)
        Me.btnPreload2.TabIndex = 8
        Me.btnPreload2.Text = "Write preload"
        Me.btnPreload2.UseVisualStyleBackColor = True
        '
        'editCtrValue2
        '
        Me.editCtrValue2.BackColor = System.Drawing.Color.Black
        Me.editCtrValue2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editCtrValue2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.editCtrValue2.Location = New System.Drawing.Point(122, 131)
        Me.editCtrValue2.Name = "editCtrValue2"
        Me.editCtrValue2.Size = New System.Drawing.Size(100, 20)
        Me.editCtrValue2.TabIndex = 7
        Me.editCtrValue2.Text = "0"
        Me.editCtrValue2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'coBoxPreloadValue2
        '
        Me.coBoxPreloadValue2.FormattingEnabled = True
        Me.coBoxPreloadValue2.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxPreloadValue2.Location = New System.Drawing.Point(9, 130)
        Me.coBoxPreloadValue2.MaxDropDownItems = 16
        Me.coBoxPreloadValue2.Name = "coBoxPreloadValue2"
        Me.coBoxPreloadValue2.Size = New System.Drawing.Size(105, 21)
        Me.coBoxPreloadValue2.TabIndex = 6
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(119, 114)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(97, 13)
        Me.label7.TabIndex = 5
        Me.label7.Text = "Counter read value"
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(6, 114)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(72, 13)
        Me.label8.TabIndex = 4
        Me.label8.Text = "Preload value"
        '
        'coBoxClockSource2
        '
        Me.coBoxClockSource2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClockSource2.FormattingEnabled = True
        Me.coBoxClockSource2.Location = New System.Drawing.Point(9, 81)
        Me.coBoxClockSource2.Name = "coBoxClockSource2"
        Me.coBoxClockSource2.Size = New System.Drawing.Size(213, 21)
        Me.coBoxClockSource2.TabIndex = 3
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(6, 65)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(108, 13)
        Me.label9.TabIndex = 2
        Me.label9.Text = "Counter clock source"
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
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(6, 16)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(73, 13)
        Me.label10.TabIndex = 0
        Me.label10.Text = "Counter mode"
        '
        'grpBoxCounter1
        '
        Me.grpBoxCounter1.Controls.Add(Me.btnStop1)
        Me.grpBoxCounter1.Controls.Add(Me.btnRun1)
        Me.grpBoxCounter1.Controls.Add(Me.btnReset1)
        Me.grpBoxCounter1.Controls.Add(Me.btnRead1)
        Me.grpBoxCounter1.Controls.Add(Me.btnPreload1)
        Me.grpBoxCounter1.Controls.Add(Me.editCtrValue1)
        Me.grpBoxCounter1.Controls.Add(Me.coBoxPreloadValue1)
        Me.grpBoxCounter1.Controls.Add(Me.label6)
        Me.grpBoxCounter1.Controls.Add(Me.label5)
        Me.grpBoxCounter1.Controls.Add(Me.coBoxClockSource1)
        Me.grpBoxCounter1.Controls.Add(Me.label4)
        Me.grpBoxCounter1.Controls.Add(Me.coBoxMode1)
        Me.grpBoxCounter1.Controls.Add(Me.label1)
        Me.grpBoxCounter1.Location = New System.Drawing.Point(12, 37)
        Me.grpBoxCounter1.Name = "grpBoxCounter1"
        Me.grpBoxCounter1.Size = New System.Drawing.Size(231, 268)
        Me.grpBoxCounter1.TabIndex = 39
        Me.grpBoxCounter1.TabStop = False
        Me.grpBoxCounter1.Text = " Subdevice "
        '
        'btnStop1
        '
        Me.btnStop1.Location = New System.Drawing.Point(122, 203)
        Me.btnStop1.Name = "btnStop1"
        Me.btnStop1.Size = New System.Drawing.Size(86, 23)
        Me.btnStop1.TabIndex = 12
        Me.btnStop1.Text = "Stop"
        Me.btnStop1.UseVisualStyleBackColor = True
        '
        'btnRun1
        '
        Me.btnRun1.Location = New System.Drawing.Point(122, 167)
        Me.btnRun1.Name = "btnRun1"
        Me.btnRun1.Size = New System.Drawing.Size(86, 23)
        Me.btnRun1.TabIndex = 11
        Me.btnRun1.Text = "Write && Run"
        Me.btnRun1.UseVisualStyleBackColor = True
        '
        'btnReset1
        '
        Me.btnReset1.Location = New System.Drawing.Point(9, 239)
        Me.btnReset1.Name = "btnReset1"
        Me.btnReset1.Size = New System.Drawing.Size(86, 23)
        Me.btnReset1.TabIndex = 10
        Me.btnReset1.Text = "Reset"
        Me.btnReset1.UseVisualStyleBackColor = True
        '
        'btnRead1
        '
        Me.btnRead1.Location = New System.Drawing.Point(9, 203)
        Me.btnRead1.Name = "btnRead1"
        Me.btnRead1.Size = New System.Drawing.Size(86, 23)
        Me.btnRead1.TabIndex = 9
        Me.btnRead1.Text = "Single Read"
        Me.btnRead1.UseVisualStyleBackColor = True
        '
        'btnPreload1
        '
        Me.btnPreload1.Location = New System.Drawing.Point(9, 167)
        Me.btnPreload1.Name = "btnPreload1"
        Me.btnPreload1.Size = New System.Drawing.Size(86, 23)
        Me.btnPreload1.TabIndex = 8
        Me.btnPreload1.Text = "Write preload"
        Me.btnPreload1.UseVisualStyleBackColor = True
        '
        'editCtrValue1
        '
        Me.editCtrValue1.BackColor = System.Drawing.Color.Black
        Me.editCtrValue1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editCtrValue1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.editCtrValue1.Location = New System.Drawing.Point(122, 131)
        Me.editCtrValue1.Name = "editCtrValue1"
        Me.editCtrValue1.Size = New System.Drawing.Size(100, 20)
        Me.editCtrValue1.TabIndex = 7
        Me.editCtrValue1.Text = "0"
        Me.editCtrValue1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'coBoxPreloadValue1
        '
        Me.coBoxPreloadValue1.FormattingEnabled = True
        Me.coBoxPreloadValue1.Items.AddRange(New Object() {"10", "100", "1000", "10000", "65535"})
        Me.coBoxPreloadValue1.Location = New System.Drawing.Point(9, 130)
        Me.coBoxPreloadValue1.MaxDropDownItems = 16
        Me.coBoxPreloadValue1.Name = "coBoxPreloadValue1"
        Me.coBoxPreloadValue1.Size = New System.Drawing.Size(105, 21)
        Me.coBoxPreloadValue1.TabIndex = 6
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(119, 114)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(97, 13)
        Me.label6.TabIndex = 5
        Me.label6.Text = "Counter read value"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(6, 114)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(72, 13)
        Me.label5.TabIndex = 4
        Me.label5.Text = "Preload value"
        '
        'coBoxClockSource1
        '
        Me.coBoxClockSource1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxClockSource1.FormattingEnabled = True
        Me.coBoxClockSource1.Location = New System.Drawing.Point(9, 81)
        Me.coBoxClockSource1.Name = "coBoxClockSource1"
        Me.coBoxClockSource1.Size = New System.Drawing.Size(213, 21)
        Me.coBoxClockSource1.TabIndex = 3
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(6, 65)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(108, 13)
        Me.label4.TabIndex = 2
        Me.label4.Text = "Counter clock source"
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
        Me.coBoxMode1.Tag = ""
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(6, 16)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(73, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Counter mode"
        '
        'coBoxSubDevs
        '
        Me.coBoxSubDevs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.coBoxSubDevs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coBoxSubDevs.FormattingEnabled = True
        Me.coBoxSubDevs.Location = New System.Drawing.Point(79, 10)
        Me.coBoxSubDevs.Name = "coBoxSubDevs"
        Me.coBoxSubDevs.Size = New System.Drawing.Size(636, 21)
        Me.coBoxSubDevs.TabIndex = 38
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(9, 13)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(66, 13)
        Me.label2.TabIndex = 37
        Me.label2.Text = "Subdevices:"
        '
        'btnClearHwInfo
        '
        Me.btnClearHwInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearHwInfo.Location = New System.Drawing.Point(12, 463)
        Me.btnClearHwInfo.Name = "btnClearHwInfo"
        Me.btnClearHwInfo.Size = New System.Drawing.Size(105, 23)
        Me.btnClearHwInfo.TabIndex = 32
        Me.btnClearHwInfo.Text = "Clear Output"
        Me.btnClearHwInfo.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(610, 463)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 23)
        Me.btnClose.TabIndex = 34
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAbout.Location = New System.Drawing.Point(123, 463)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(105, 23)
        Me.btnAbout.TabIndex = 33
        Me.btnAbout.Text = "Info"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(15, 308)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(151, 13)
        Me.label3.TabIndex = 36
        Me.label3.Text = "Hardware info and data output"
        '
        'textBoxInfo
        '
        Me.textBoxInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxInfo.Location = New System.Drawing.Point(12, 324)
        Me.textBoxInfo.Multiline = True
        Me.textBoxInfo.Name = "textBoxInfo"
        Me.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.textBoxInfo.Size = New System.Drawing.Size(703, 133)
        Me.textBoxInfo.TabIndex = 35
        Me.textBoxInfo.WordWrap = False
        '
        'tmr1
        '
        Me.tmr1.Interval = 250
        '
        'tmr2
        '
        Me.tmr2.Interval = 250
        '
        'tmr3
        '
        Me.tmr3.Interval = 250
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 496)
        Me.Controls.Add(Me.grpBoxCounter3)
        Me.Controls.Add(Me.grpBoxCounter2)
        Me.Controls.Add(Me.grpBoxCounter1)
        Me.Controls.Add(Me.coBoxSubDevs)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.btnClearHwInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.textBoxInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(735, 500)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ME-iDS Counter 8254"
        Me.grpBoxCounter3.ResumeLayout(False)
        Me.grpBoxCounter3.PerformLayout()
        Me.grpBoxCounter2.ResumeLayout(False)
        Me.grpBoxCounter2.PerformLayout()
        Me.grpBoxCounter1.ResumeLayout(False)
        Me.grpBoxCounter1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents grpBoxCounter3 As System.Windows.Forms.GroupBox
    Private WithEvents btnStop3 As System.Windows.Forms.Button
    Private WithEvents btnRun3 As System.Windows.Forms.Button
    Private WithEvents btnReset3 As System.Windows.Forms.Button
    Private WithEvents btnRead3 As System.Windows.Forms.Button
    Private WithEvents btnPreload3 As System.Windows.Forms.Button
    Private WithEvents editCtrValue3 As System.Windows.Forms.TextBox
    Private WithEvents coBoxPreloadValue3 As System.Windows.Forms.ComboBox
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label
    Private WithEvents coBoxClockSource3 As System.Windows.Forms.ComboBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents coBoxMode3 As System.Windows.Forms.ComboBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents grpBoxCounter2 As System.Windows.Forms.GroupBox
    Private WithEvents btnStop2 As System.Windows.Forms.Button
    Private WithEvents btnRun2 As System.Windows.Forms.Button
    Private WithEvents btnReset2 As System.Windows.Forms.Button
    Private WithEvents btnRead2 As System.Windows.Forms.Button
    Private WithEvents btnPreload2 As System.Windows.Forms.Button
    Private WithEvents editCtrValue2 As System.Windows.Forms.TextBox
    Private WithEvents coBoxPreloadValue2 As System.Windows.Forms.ComboBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents coBoxClockSource2 As System.Windows.Forms.ComboBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents coBoxMode2 As System.Windows.Forms.ComboBox
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents grpBoxCounter1 As System.Windows.Forms.GroupBox
    Private WithEvents btnStop1 As System.Windows.Forms.Button
    Private WithEvents btnRun1 As System.Windows.Forms.Button
    Private WithEvents btnReset1 As System.Windows.Forms.Button
    Private WithEvents btnRead1 As System.Windows.Forms.Button
    Private WithEvents btnPreload1 As System.Windows.Forms.Button
    Private WithEvents editCtrValue1 As System.Windows.Forms.TextBox
    Private WithEvents coBoxPreloadValue1 As System.Windows.Forms.ComboBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents coBoxClockSource1 As System.Windows.Forms.ComboBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents coBoxMode1 As System.Windows.Forms.ComboBox
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents coBoxSubDevs As System.Windows.Forms.ComboBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents btnClearHwInfo As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents btnAbout As System.Windows.Forms.Button
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents textBoxInfo As System.Windows.Forms.TextBox
    Private WithEvents tmr1 As System.Windows.Forms.Timer
    Private WithEvents tmr2 As System.Windows.Forms.Timer
    Private WithEvents tmr3 As System.Windows.Forms.Timer

End Class
