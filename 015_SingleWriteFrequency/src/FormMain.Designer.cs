namespace Single_Write_Frequency
{
    partial class FormMain
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form-Designer generierter Code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
            this.textBoxInfo = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btnAbout = new System.Windows.Forms.Button();
            this.btnClearHwInfo = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.coBoxPortConfiguration = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnSetConfig = new System.Windows.Forms.Button();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.btnReadData = new System.Windows.Forms.Button();
            this.btnWriteData = new System.Windows.Forms.Button();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.rBtnWriteModeSynchronous = new System.Windows.Forms.RadioButton();
            this.rBtnWriteModeDirect = new System.Windows.Forms.RadioButton();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.rBtnStarttypeSoft = new System.Windows.Forms.RadioButton();
            this.rBtnStarttypeHard = new System.Windows.Forms.RadioButton();
            this.txtBoxFirstPhase = new System.Windows.Forms.TextBox();
            this.txtBoxTotalTime = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.rBtnStartLevelLow = new System.Windows.Forms.RadioButton();
            this.rBtnStartLevelHigh = new System.Windows.Forms.RadioButton();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.rBtnSynchronousOutput = new System.Windows.Forms.RadioButton();
            this.rBtnImmediateOutput = new System.Windows.Forms.RadioButton();
            this.coBoxChannel = new System.Windows.Forms.ComboBox();
            this.label4 = new System.Windows.Forms.Label();
            this.btnResetSubdev = new System.Windows.Forms.Button();
            this.coBoxSubDevs = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox5.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // textBoxInfo
            // 
            this.textBoxInfo.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.textBoxInfo.Location = new System.Drawing.Point(12, 272);
            this.textBoxInfo.Multiline = true;
            this.textBoxInfo.Name = "textBoxInfo";
            this.textBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.textBoxInfo.Size = new System.Drawing.Size(630, 177);
            this.textBoxInfo.TabIndex = 26;
            this.textBoxInfo.WordWrap = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(12, 256);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(151, 13);
            this.label3.TabIndex = 25;
            this.label3.Text = "Hardware info and data output";
            // 
            // btnAbout
            // 
            this.btnAbout.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnAbout.Location = new System.Drawing.Point(125, 455);
            this.btnAbout.Name = "btnAbout";
            this.btnAbout.Size = new System.Drawing.Size(105, 23);
            this.btnAbout.TabIndex = 24;
            this.btnAbout.Text = "Info";
            this.btnAbout.UseVisualStyleBackColor = true;
            this.btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
            // 
            // btnClearHwInfo
            // 
            this.btnClearHwInfo.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnClearHwInfo.Location = new System.Drawing.Point(14, 455);
            this.btnClearHwInfo.Name = "btnClearHwInfo";
            this.btnClearHwInfo.Size = new System.Drawing.Size(105, 23);
            this.btnClearHwInfo.TabIndex = 23;
            this.btnClearHwInfo.Text = "Clear Output";
            this.btnClearHwInfo.UseVisualStyleBackColor = true;
            this.btnClearHwInfo.Click += new System.EventHandler(this.btnClearHwInfo_Click);
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.Location = new System.Drawing.Point(537, 455);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(105, 23);
            this.btnClose.TabIndex = 19;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.coBoxPortConfiguration);
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.btnSetConfig);
            this.groupBox1.Controls.Add(this.groupBox3);
            this.groupBox1.Controls.Add(this.groupBox2);
            this.groupBox1.Controls.Add(this.coBoxChannel);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.btnResetSubdev);
            this.groupBox1.Controls.Add(this.coBoxSubDevs);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Location = new System.Drawing.Point(12, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(630, 241);
            this.groupBox1.TabIndex = 27;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = " FO Subdevices ";
            // 
            // coBoxPortConfiguration
            // 
            this.coBoxPortConfiguration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.coBoxPortConfiguration.Enabled = false;
            this.coBoxPortConfiguration.FormattingEnabled = true;
            this.coBoxPortConfiguration.Location = new System.Drawing.Point(330, 46);
            this.coBoxPortConfiguration.Name = "coBoxPortConfiguration";
            this.coBoxPortConfiguration.Size = new System.Drawing.Size(176, 21);
            this.coBoxPortConfiguration.TabIndex = 15;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(231, 49);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(93, 13);
            this.label1.TabIndex = 14;
            this.label1.Text = "Port configuration:";
            this.label1.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // btnSetConfig
            // 
            this.btnSetConfig.Enabled = false;
            this.btnSetConfig.Location = new System.Drawing.Point(11, 151);
            this.btnSetConfig.Name = "btnSetConfig";
            this.btnSetConfig.Size = new System.Drawing.Size(108, 23);
            this.btnSetConfig.TabIndex = 2;
            this.btnSetConfig.Text = "Set Config";
            this.btnSetConfig.UseVisualStyleBackColor = true;
            this.btnSetConfig.Click += new System.EventHandler(this.btnSetConfig_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.btnReadData);
            this.groupBox3.Controls.Add(this.btnWriteData);
            this.groupBox3.Controls.Add(this.groupBox6);
            this.groupBox3.Controls.Add(this.groupBox5);
            this.groupBox3.Controls.Add(this.txtBoxFirstPhase);
            this.groupBox3.Controls.Add(this.txtBoxTotalTime);
            this.groupBox3.Controls.Add(this.label6);
            this.groupBox3.Controls.Add(this.label5);
            this.groupBox3.Controls.Add(this.groupBox4);
            this.groupBox3.Location = new System.Drawing.Point(157, 77);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(467, 156);
            this.groupBox3.TabIndex = 13;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = " Write ";
            // 
            // btnReadData
            // 
            this.btnReadData.Enabled = false;
            this.btnReadData.Location = new System.Drawing.Point(350, 125);
            this.btnReadData.Name = "btnReadData";
            this.btnReadData.Size = new System.Drawing.Size(105, 23);
            this.btnReadData.TabIndex = 8;
            this.btnReadData.Text = "Read Data";
            this.btnReadData.UseVisualStyleBackColor = true;
            this.btnReadData.Click += new System.EventHandler(this.btnReadData_Click);
            // 
            // btnWriteData
            // 
            this.btnWriteData.Enabled = false;
            this.btnWriteData.Location = new System.Drawing.Point(350, 93);
            this.btnWriteData.Name = "btnWriteData";
            this.btnWriteData.Size = new System.Drawing.Size(105, 23);
            this.btnWriteData.TabIndex = 7;
            this.btnWriteData.Text = "Write Data";
            this.btnWriteData.UseVisualStyleBackColor = true;
            this.btnWriteData.Click += new System.EventHandler(this.btnWriteData_Click);
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.rBtnWriteModeSynchronous);
            this.groupBox6.Controls.Add(this.rBtnWriteModeDirect);
            this.groupBox6.Location = new System.Drawing.Point(301, 17);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(159, 67);
            this.groupBox6.TabIndex = 6;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = " Write mode ";
            // 
            // rBtnWriteModeSynchronous
            // 
            this.rBtnWriteModeSynchronous.AutoSize = true;
            this.rBtnWriteModeSynchronous.Location = new System.Drawing.Point(6, 42);
            this.rBtnWriteModeSynchronous.Name = "rBtnWriteModeSynchronous";
            this.rBtnWriteModeSynchronous.Size = new System.Drawing.Size(147, 17);
            this.rBtnWriteModeSynchronous.TabIndex = 1;
            this.rBtnWriteModeSynchronous.TabStop = true;
            this.rBtnWriteModeSynchronous.Text = "Synchronous (with others)";
            this.rBtnWriteModeSynchronous.UseVisualStyleBackColor = true;
            // 
            // rBtnWriteModeDirect
            // 
            this.rBtnWriteModeDirect.AutoSize = true;
            this.rBtnWriteModeDirect.Checked = true;
            this.rBtnWriteModeDirect.Location = new System.Drawing.Point(6, 19);
            this.rBtnWriteModeDirect.Name = "rBtnWriteModeDirect";
            this.rBtnWriteModeDirect.Size = new System.Drawing.Size(105, 17);
            this.rBtnWriteModeDirect.TabIndex = 0;
            this.rBtnWriteModeDirect.TabStop = true;
            this.rBtnWriteModeDirect.Text = "Direct (start now)";
            this.rBtnWriteModeDirect.UseVisualStyleBackColor = true;
            // 
            // groupBox5
            // 
            this.groupBox5.Controls.Add(this.rBtnStarttypeSoft);
            this.groupBox5.Controls.Add(this.rBtnStarttypeHard);
            this.groupBox5.Location = new System.Drawing.Point(123, 17);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(172, 67);
            this.groupBox5.TabIndex = 5;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = " Signal start type ";
            // 
            // rBtnStarttypeSoft
            // 
            this.rBtnStarttypeSoft.AutoSize = true;
            this.rBtnStarttypeSoft.Location = new System.Drawing.Point(7, 42);
            this.rBtnStarttypeSoft.Name = "rBtnStarttypeSoft";
            this.rBtnStarttypeSoft.Size = new System.Drawing.Size(155, 17);
            this.rBtnStarttypeSoft.TabIndex = 1;
            this.rBtnStarttypeSoft.TabStop = true;
            this.rBtnStarttypeSoft.Text = "Soft (on start of new period)";
            this.rBtnStarttypeSoft.UseVisualStyleBackColor = true;
            // 
            // rBtnStarttypeHard
            // 
            this.rBtnStarttypeHard.AutoSize = true;
            this.rBtnStarttypeHard.Checked = true;
            this.rBtnStarttypeHard.Location = new System.Drawing.Point(7, 19);
            this.rBtnStarttypeHard.Name = "rBtnStarttypeHard";
            this.rBtnStarttypeHard.Size = new System.Drawing.Size(111, 17);
            this.rBtnStarttypeHard.TabIndex = 0;
            this.rBtnStarttypeHard.TabStop = true;
            this.rBtnStarttypeHard.Text = "Hard (immediately)";
            this.rBtnStarttypeHard.UseVisualStyleBackColor = true;
            // 
            // txtBoxFirstPhase
            // 
            this.txtBoxFirstPhase.Location = new System.Drawing.Point(125, 125);
            this.txtBoxFirstPhase.Name = "txtBoxFirstPhase";
            this.txtBoxFirstPhase.Size = new System.Drawing.Size(100, 20);
            this.txtBoxFirstPhase.TabIndex = 4;
            this.txtBoxFirstPhase.Text = "0,2";
            // 
            // txtBoxTotalTime
            // 
            this.txtBoxTotalTime.Location = new System.Drawing.Point(125, 96);
            this.txtBoxTotalTime.Name = "txtBoxTotalTime";
            this.txtBoxTotalTime.Size = new System.Drawing.Size(100, 20);
            this.txtBoxTotalTime.TabIndex = 3;
            this.txtBoxTotalTime.Text = "1";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(9, 128);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(110, 13);
            this.label6.TabIndex = 2;
            this.label6.Text = "Signal first phase sec:";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(9, 99);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(106, 13);
            this.label5.TabIndex = 1;
            this.label5.Text = "Total signal time sec:";
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.rBtnStartLevelLow);
            this.groupBox4.Controls.Add(this.rBtnStartLevelHigh);
            this.groupBox4.Location = new System.Drawing.Point(6, 17);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(109, 67);
            this.groupBox4.TabIndex = 0;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = " Signal start level ";
            // 
            // rBtnStartLevelLow
            // 
            this.rBtnStartLevelLow.AutoSize = true;
            this.rBtnStartLevelLow.Location = new System.Drawing.Point(6, 42);
            this.rBtnStartLevelLow.Name = "rBtnStartLevelLow";
            this.rBtnStartLevelLow.Size = new System.Drawing.Size(45, 17);
            this.rBtnStartLevelLow.TabIndex = 1;
            this.rBtnStartLevelLow.Text = "Low";
            this.rBtnStartLevelLow.UseVisualStyleBackColor = true;
            // 
            // rBtnStartLevelHigh
            // 
            this.rBtnStartLevelHigh.AutoSize = true;
            this.rBtnStartLevelHigh.Checked = true;
            this.rBtnStartLevelHigh.Location = new System.Drawing.Point(6, 19);
            this.rBtnStartLevelHigh.Name = "rBtnStartLevelHigh";
            this.rBtnStartLevelHigh.Size = new System.Drawing.Size(47, 17);
            this.rBtnStartLevelHigh.TabIndex = 0;
            this.rBtnStartLevelHigh.TabStop = true;
            this.rBtnStartLevelHigh.Text = "High";
            this.rBtnStartLevelHigh.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.rBtnSynchronousOutput);
            this.groupBox2.Controls.Add(this.rBtnImmediateOutput);
            this.groupBox2.Location = new System.Drawing.Point(6, 77);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(147, 68);
            this.groupBox2.TabIndex = 12;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = " FO Configuration ";
            // 
            // rBtnSynchronousOutput
            // 
            this.rBtnSynchronousOutput.AutoSize = true;
            this.rBtnSynchronousOutput.Location = new System.Drawing.Point(12, 42);
            this.rBtnSynchronousOutput.Name = "rBtnSynchronousOutput";
            this.rBtnSynchronousOutput.Size = new System.Drawing.Size(120, 17);
            this.rBtnSynchronousOutput.TabIndex = 1;
            this.rBtnSynchronousOutput.Text = "Synchronous output";
            this.rBtnSynchronousOutput.UseVisualStyleBackColor = true;
            // 
            // rBtnImmediateOutput
            // 
            this.rBtnImmediateOutput.AutoSize = true;
            this.rBtnImmediateOutput.Checked = true;
            this.rBtnImmediateOutput.Location = new System.Drawing.Point(12, 19);
            this.rBtnImmediateOutput.Name = "rBtnImmediateOutput";
            this.rBtnImmediateOutput.Size = new System.Drawing.Size(106, 17);
            this.rBtnImmediateOutput.TabIndex = 0;
            this.rBtnImmediateOutput.TabStop = true;
            this.rBtnImmediateOutput.Text = "Immediate output";
            this.rBtnImmediateOutput.UseVisualStyleBackColor = true;
            // 
            // coBoxChannel
            // 
            this.coBoxChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.coBoxChannel.FormattingEnabled = true;
            this.coBoxChannel.Location = new System.Drawing.Point(75, 46);
            this.coBoxChannel.Name = "coBoxChannel";
            this.coBoxChannel.Size = new System.Drawing.Size(73, 21);
            this.coBoxChannel.TabIndex = 11;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(8, 49);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(49, 13);
            this.label4.TabIndex = 10;
            this.label4.Text = "Channel:";
            this.label4.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // btnResetSubdev
            // 
            this.btnResetSubdev.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnResetSubdev.Enabled = false;
            this.btnResetSubdev.Location = new System.Drawing.Point(512, 19);
            this.btnResetSubdev.Name = "btnResetSubdev";
            this.btnResetSubdev.Size = new System.Drawing.Size(105, 23);
            this.btnResetSubdev.TabIndex = 9;
            this.btnResetSubdev.Text = "Reset Subdevice";
            this.btnResetSubdev.UseVisualStyleBackColor = true;
            this.btnResetSubdev.Click += new System.EventHandler(this.btnResetSubdev_Click);
            // 
            // coBoxSubDevs
            // 
            this.coBoxSubDevs.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.coBoxSubDevs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.coBoxSubDevs.FormattingEnabled = true;
            this.coBoxSubDevs.Location = new System.Drawing.Point(75, 19);
            this.coBoxSubDevs.Name = "coBoxSubDevs";
            this.coBoxSubDevs.Size = new System.Drawing.Size(431, 21);
            this.coBoxSubDevs.TabIndex = 8;
            this.coBoxSubDevs.SelectedIndexChanged += new System.EventHandler(this.coBoxSubDevs_SelectedIndexChanged);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(8, 22);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(61, 13);
            this.label2.TabIndex = 7;
            this.label2.Text = "Subdevice:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // FormMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(652, 486);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.textBoxInfo);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.btnAbout);
            this.Controls.Add(this.btnClearHwInfo);
            this.Controls.Add(this.btnClose);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(660, 440);
            this.Name = "FormMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ME-iDS - Single Write Frequency";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
            this.Shown += new System.EventHandler(this.FormMain_Shown);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox6.PerformLayout();
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox textBoxInfo;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Button btnAbout;
        private System.Windows.Forms.Button btnClearHwInfo;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.ComboBox coBoxChannel;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button btnResetSubdev;
        private System.Windows.Forms.ComboBox coBoxSubDevs;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button btnSetConfig;
        private System.Windows.Forms.RadioButton rBtnSynchronousOutput;
        private System.Windows.Forms.RadioButton rBtnImmediateOutput;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.TextBox txtBoxFirstPhase;
        private System.Windows.Forms.TextBox txtBoxTotalTime;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.RadioButton rBtnStartLevelLow;
        private System.Windows.Forms.RadioButton rBtnStartLevelHigh;
        private System.Windows.Forms.RadioButton rBtnStarttypeSoft;
        private System.Windows.Forms.RadioButton rBtnStarttypeHard;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.RadioButton rBtnWriteModeSynchronous;
        private System.Windows.Forms.RadioButton rBtnWriteModeDirect;
        private System.Windows.Forms.Button btnReadData;
        private System.Windows.Forms.Button btnWriteData;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox coBoxPortConfiguration;
    }
}
