namespace pcAppointmentReferralChecker
{
    partial class frmMain
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.MenuStrip1 = new System.Windows.Forms.MenuStrip();
            this.FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ExitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CheckWebForUpdateToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.RegisterApplicationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.AboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.TabControl1 = new System.Windows.Forms.TabControl();
            this.TabPage3 = new System.Windows.Forms.TabPage();
            this.Button1 = new System.Windows.Forms.Button();
            this.lblHighlightColour = new System.Windows.Forms.Label();
            this.efHighlightDays = new System.Windows.Forms.TextBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.efAppointmentDays = new System.Windows.Forms.TextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.TabPage1 = new System.Windows.Forms.TabPage();
            this.UcSchedule1 = new ucSchedule.ucSchedule();
            this.TabPage2 = new System.Windows.Forms.TabPage();
            this.UcEmailSetup1 = new ucEmail.ucEmailSetup();
            this.TabPage4 = new System.Windows.Forms.TabPage();
            this.Label5 = new System.Windows.Forms.Label();
            this.UcPractitioner1 = new ucPractitioner.ucPractitioner();
            this.HelpProvider1 = new System.Windows.Forms.HelpProvider();
            this.pbSaveSettings = new System.Windows.Forms.Button();
            this.ColorDialog1 = new System.Windows.Forms.ColorDialog();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.lbl48HourHighlightColour = new System.Windows.Forms.Label();
            this.Button2 = new System.Windows.Forms.Button();
            this.MenuStrip1.SuspendLayout();
            this.TabControl1.SuspendLayout();
            this.TabPage3.SuspendLayout();
            this.TabPage1.SuspendLayout();
            this.TabPage2.SuspendLayout();
            this.TabPage4.SuspendLayout();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // MenuStrip1
            // 
            this.MenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.FileToolStripMenuItem,
            this.HelpToolStripMenuItem});
            this.MenuStrip1.Location = new System.Drawing.Point(0, 0);
            this.MenuStrip1.Name = "MenuStrip1";
            this.MenuStrip1.Size = new System.Drawing.Size(552, 24);
            this.MenuStrip1.TabIndex = 0;
            this.MenuStrip1.Text = "MenuStrip1";
            // 
            // FileToolStripMenuItem
            // 
            this.FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ExitToolStripMenuItem});
            this.FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            this.FileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.FileToolStripMenuItem.Text = "File";
            // 
            // ExitToolStripMenuItem
            // 
            this.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem";
            this.ExitToolStripMenuItem.Size = new System.Drawing.Size(92, 22);
            this.ExitToolStripMenuItem.Text = "Exit";
            this.ExitToolStripMenuItem.Click += new System.EventHandler(this.ExitToolStripMenuItem_Click);
            // 
            // HelpToolStripMenuItem
            // 
            this.HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.CheckWebForUpdateToolStripMenuItem,
            this.RegisterApplicationToolStripMenuItem,
            this.AboutToolStripMenuItem});
            this.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            this.HelpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.HelpToolStripMenuItem.Text = "Help";
            // 
            // CheckWebForUpdateToolStripMenuItem
            // 
            this.CheckWebForUpdateToolStripMenuItem.Name = "CheckWebForUpdateToolStripMenuItem";
            this.CheckWebForUpdateToolStripMenuItem.Size = new System.Drawing.Size(198, 22);
            this.CheckWebForUpdateToolStripMenuItem.Text = "Check Web for Updates";
            this.CheckWebForUpdateToolStripMenuItem.Click += new System.EventHandler(this.CheckWebForUpdateToolStripMenuItem_Click);
            // 
            // RegisterApplicationToolStripMenuItem
            // 
            this.RegisterApplicationToolStripMenuItem.Name = "RegisterApplicationToolStripMenuItem";
            this.RegisterApplicationToolStripMenuItem.Size = new System.Drawing.Size(198, 22);
            this.RegisterApplicationToolStripMenuItem.Text = "Register Application";
            this.RegisterApplicationToolStripMenuItem.Click += new System.EventHandler(this.RegisterApplicationToolStripMenuItem_Click);
            // 
            // AboutToolStripMenuItem
            // 
            this.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem";
            this.AboutToolStripMenuItem.Size = new System.Drawing.Size(198, 22);
            this.AboutToolStripMenuItem.Text = "About";
            this.AboutToolStripMenuItem.Click += new System.EventHandler(this.AboutToolStripMenuItem_Click);
            // 
            // TabControl1
            // 
            this.TabControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.TabControl1.Controls.Add(this.TabPage3);
            this.TabControl1.Controls.Add(this.TabPage1);
            this.TabControl1.Controls.Add(this.TabPage2);
            this.TabControl1.Controls.Add(this.TabPage4);
            this.TabControl1.Location = new System.Drawing.Point(12, 27);
            this.TabControl1.Name = "TabControl1";
            this.TabControl1.SelectedIndex = 0;
            this.TabControl1.Size = new System.Drawing.Size(528, 313);
            this.TabControl1.TabIndex = 1;
            // 
            // TabPage3
            // 
            this.TabPage3.Controls.Add(this.GroupBox1);
            this.TabPage3.Controls.Add(this.Label2);
            this.TabPage3.Controls.Add(this.efAppointmentDays);
            this.TabPage3.Controls.Add(this.Label1);
            this.TabPage3.Location = new System.Drawing.Point(4, 22);
            this.TabPage3.Name = "TabPage3";
            this.TabPage3.Padding = new System.Windows.Forms.Padding(3);
            this.TabPage3.Size = new System.Drawing.Size(520, 287);
            this.TabPage3.TabIndex = 2;
            this.TabPage3.Text = "View";
            this.TabPage3.UseVisualStyleBackColor = true;
            // 
            // Button1
            // 
            this.Button1.Location = new System.Drawing.Point(93, 43);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(75, 23);
            this.Button1.TabIndex = 7;
            this.Button1.Text = "Select";
            this.Button1.UseVisualStyleBackColor = true;
            this.Button1.Click += new System.EventHandler(this.Button1_Click);
            // 
            // lblHighlightColour
            // 
            this.lblHighlightColour.AutoSize = true;
            this.lblHighlightColour.Location = new System.Drawing.Point(6, 48);
            this.lblHighlightColour.Name = "lblHighlightColour";
            this.lblHighlightColour.Size = new System.Drawing.Size(81, 13);
            this.lblHighlightColour.TabIndex = 6;
            this.lblHighlightColour.Text = "Highlight Colour";
            // 
            // efHighlightDays
            // 
            this.efHighlightDays.Location = new System.Drawing.Point(241, 19);
            this.efHighlightDays.Name = "efHighlightDays";
            this.efHighlightDays.Size = new System.Drawing.Size(41, 20);
            this.efHighlightDays.TabIndex = 5;
            this.efHighlightDays.Text = "7";
            this.efHighlightDays.TextChanged += new System.EventHandler(this.efHighlightDays_TextChanged);
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Location = new System.Drawing.Point(288, 22);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(32, 13);
            this.Label4.TabIndex = 4;
            this.Label4.Text = "days.";
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Location = new System.Drawing.Point(6, 22);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(229, 13);
            this.Label3.TabIndex = 3;
            this.Label3.Text = "Highlight appointments occuring within the next";
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(293, 22);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(32, 13);
            this.Label2.TabIndex = 2;
            this.Label2.Text = "days.";
            // 
            // efAppointmentDays
            // 
            this.efAppointmentDays.Location = new System.Drawing.Point(246, 19);
            this.efAppointmentDays.Name = "efAppointmentDays";
            this.efAppointmentDays.Size = new System.Drawing.Size(41, 20);
            this.efAppointmentDays.TabIndex = 1;
            this.efAppointmentDays.Text = "14";
            this.efAppointmentDays.TextChanged += new System.EventHandler(this.efAppointmentDays_TextChanged);
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(11, 22);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(234, 13);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "Report on appointerments to be held in the next ";
            // 
            // TabPage1
            // 
            this.TabPage1.Controls.Add(this.UcSchedule1);
            this.TabPage1.Location = new System.Drawing.Point(4, 22);
            this.TabPage1.Name = "TabPage1";
            this.TabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.TabPage1.Size = new System.Drawing.Size(520, 287);
            this.TabPage1.TabIndex = 0;
            this.TabPage1.Text = "Schedule";
            this.TabPage1.UseVisualStyleBackColor = true;
            // 
            // UcSchedule1
            // 
            this.UcSchedule1.AutoSize = true;
            this.UcSchedule1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UcSchedule1.HelpProvider = null;
            this.UcSchedule1.Location = new System.Drawing.Point(3, 3);
            this.UcSchedule1.Name = "UcSchedule1";
            this.UcSchedule1.Size = new System.Drawing.Size(514, 281);
            this.UcSchedule1.TabIndex = 1;
            this.UcSchedule1.TaskApplicationName = null;
            this.UcSchedule1.TaskComment = null;
            this.UcSchedule1.TaskCreator = null;
            this.UcSchedule1.TaskName = null;
            this.UcSchedule1.TaskParameters = null;
            this.UcSchedule1.TaskWorkingDirectory = null;
            // 
            // TabPage2
            // 
            this.TabPage2.Controls.Add(this.UcEmailSetup1);
            this.TabPage2.Location = new System.Drawing.Point(4, 22);
            this.TabPage2.Name = "TabPage2";
            this.TabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.TabPage2.Size = new System.Drawing.Size(520, 287);
            this.TabPage2.TabIndex = 1;
            this.TabPage2.Text = "Email";
            this.TabPage2.UseVisualStyleBackColor = true;
            // 
            // UcEmailSetup1
            // 
            this.UcEmailSetup1.AutoSize = true;
            this.UcEmailSetup1.bcc = null;
            this.UcEmailSetup1.cc = null;
            this.UcEmailSetup1.Dock = System.Windows.Forms.DockStyle.Top;
            this.UcEmailSetup1.EnableSend = false;
            this.UcEmailSetup1.from = null;
            this.UcEmailSetup1.HelpProvider = null;
            this.UcEmailSetup1.Location = new System.Drawing.Point(3, 3);
            this.UcEmailSetup1.Name = "UcEmailSetup1";
            this.UcEmailSetup1.Recipient = null;
            this.UcEmailSetup1.SendCheckBoxLabel = "Send the output via email when run.";
            this.UcEmailSetup1.Size = new System.Drawing.Size(514, 278);
            this.UcEmailSetup1.SMTP = null;
            this.UcEmailSetup1.Subject = null;
            this.UcEmailSetup1.TabIndex = 2;
            // 
            // TabPage4
            // 
            this.TabPage4.Controls.Add(this.Label5);
            this.TabPage4.Controls.Add(this.UcPractitioner1);
            this.TabPage4.Location = new System.Drawing.Point(4, 22);
            this.TabPage4.Name = "TabPage4";
            this.TabPage4.Padding = new System.Windows.Forms.Padding(3);
            this.TabPage4.Size = new System.Drawing.Size(520, 287);
            this.TabPage4.TabIndex = 3;
            this.TabPage4.Text = "Practitioners";
            this.TabPage4.UseVisualStyleBackColor = true;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Location = new System.Drawing.Point(3, 14);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(172, 13);
            this.Label5.TabIndex = 2;
            this.Label5.Text = "OMIT Practitioners Selected Below";
            // 
            // UcPractitioner1
            // 
            this.UcPractitioner1.ConfgurationId = 0;
            this.UcPractitioner1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.UcPractitioner1.Location = new System.Drawing.Point(3, 33);
            this.UcPractitioner1.Name = "UcPractitioner1";
            this.UcPractitioner1.Size = new System.Drawing.Size(514, 251);
            this.UcPractitioner1.TabIndex = 1;
            // 
            // pbSaveSettings
            // 
            this.pbSaveSettings.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.pbSaveSettings.Location = new System.Drawing.Point(222, 356);
            this.pbSaveSettings.Name = "pbSaveSettings";
            this.pbSaveSettings.Size = new System.Drawing.Size(81, 23);
            this.pbSaveSettings.TabIndex = 3;
            this.pbSaveSettings.Text = "Save";
            this.pbSaveSettings.UseVisualStyleBackColor = true;
            this.pbSaveSettings.Click += new System.EventHandler(this.pbSaveSettings_Click);
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.lbl48HourHighlightColour);
            this.GroupBox1.Controls.Add(this.Button2);
            this.GroupBox1.Controls.Add(this.lblHighlightColour);
            this.GroupBox1.Controls.Add(this.Button1);
            this.GroupBox1.Controls.Add(this.Label3);
            this.GroupBox1.Controls.Add(this.Label4);
            this.GroupBox1.Controls.Add(this.efHighlightDays);
            this.GroupBox1.Location = new System.Drawing.Point(14, 45);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(445, 148);
            this.GroupBox1.TabIndex = 8;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Highlights";
            // 
            // lbl48HourHighlightColour
            // 
            this.lbl48HourHighlightColour.AutoSize = true;
            this.lbl48HourHighlightColour.Location = new System.Drawing.Point(6, 77);
            this.lbl48HourHighlightColour.Name = "lbl48HourHighlightColour";
            this.lbl48HourHighlightColour.Size = new System.Drawing.Size(225, 13);
            this.lbl48HourHighlightColour.TabIndex = 8;
            this.lbl48HourHighlightColour.Text = "Highlight Colour appointments in next 48 hours";
            // 
            // Button2
            // 
            this.Button2.Location = new System.Drawing.Point(237, 72);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(75, 23);
            this.Button2.TabIndex = 9;
            this.Button2.Text = "Select";
            this.Button2.UseVisualStyleBackColor = true;
            this.Button2.Click += new System.EventHandler(this.Button2_Click);
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(552, 391);
            this.Controls.Add(this.pbSaveSettings);
            this.Controls.Add(this.TabControl1);
            this.Controls.Add(this.MenuStrip1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.MenuStrip1;
            this.Name = "frmMain";
            this.Text = "pc Appointment Referral Checker";
            this.MenuStrip1.ResumeLayout(false);
            this.MenuStrip1.PerformLayout();
            this.TabControl1.ResumeLayout(false);
            this.TabPage3.ResumeLayout(false);
            this.TabPage3.PerformLayout();
            this.TabPage1.ResumeLayout(false);
            this.TabPage1.PerformLayout();
            this.TabPage2.ResumeLayout(false);
            this.TabPage2.PerformLayout();
            this.TabPage4.ResumeLayout(false);
            this.TabPage4.PerformLayout();
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.MenuStrip MenuStrip1;
        internal System.Windows.Forms.ToolStripMenuItem FileToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem ExitToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem HelpToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem AboutToolStripMenuItem;
        internal System.Windows.Forms.TabControl TabControl1;
        internal System.Windows.Forms.TabPage TabPage1;
        internal System.Windows.Forms.TabPage TabPage2;
        internal ucEmail.ucEmailSetup UcEmailSetup1;
        internal ucSchedule.ucSchedule UcSchedule1;
        internal System.Windows.Forms.HelpProvider HelpProvider1;
        internal System.Windows.Forms.Button pbSaveSettings;
        internal System.Windows.Forms.TabPage TabPage3;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox efAppointmentDays;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.ToolStripMenuItem CheckWebForUpdateToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem RegisterApplicationToolStripMenuItem;
        internal System.Windows.Forms.TextBox efHighlightDays;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.TabPage TabPage4;
        internal System.Windows.Forms.Label Label5;
        internal ucPractitioner.ucPractitioner UcPractitioner1;
        internal System.Windows.Forms.Button Button1;
        internal System.Windows.Forms.Label lblHighlightColour;
        internal System.Windows.Forms.ColorDialog ColorDialog1;
        internal System.Windows.Forms.GroupBox GroupBox1;
        internal System.Windows.Forms.Label lbl48HourHighlightColour;
        internal System.Windows.Forms.Button Button2;
    }
}
