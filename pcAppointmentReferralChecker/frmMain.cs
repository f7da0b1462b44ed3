/*
 * Runs the settings window for the appointment report, using the shared pcProcessor.processor
 * object as the store for every value it shows. On load it reads the stored settings into that
 * object, runs the licence splash, and fills the View, Email, Schedule and Practitioners tabs from
 * it. Editing a day field or picking a highlight colour calls settingsChanged, which sets
 * m_settingsChanged. The Save button writes the values back through SaveApplicationSetting and
 * clears that flag, and closing while the flag is set offers to save first. Window size and
 * position are written when the form starts closing and read back near the end of load by
 * loadWindowSettings through GetApplicationSetting.
 */
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.ApplicationBlocks.ExceptionManagement;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System.Diagnostics;

namespace pcAppointmentReferralChecker
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Set by settingsChanged when a day field or colour is edited. Cleared after a save that
        /// throws nothing, and at the end of load so that filling the text boxes there does not
        /// count as an edit. frmMain_FormClosing reads it to decide whether to ask about saving.
        /// </summary>
        private bool m_settingsChanged;
        public frmMain()
        {
            InitializeComponent();
            // Load and FormClosing are wired here, while the menu, button and text-box handlers
            // are wired in InitializeComponent.
            Load += frmMain_Load;
            FormClosing += frmMain_FormClosing;
            m_settingsChanged = false;
        }

        /// <summary>
        /// Assigned to this form at the start of frmMain_Load.
        /// </summary>
        public frmMain mainForm;
        /// <summary>
        /// Appended to m_wwwHost with no separator added between them, so the host value must
        /// already end with one.
        /// </summary>
        const string m_purchaselink = "pcappointments/purchase.htm";

        private void ExitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void AboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ElsaRix.ApplicationForms.pcAbout dlg = new ElsaRix.ApplicationForms.pcAbout();
            dlg.wwwHost = pcProcessor.processor.m_wwwHost;
            // The licence description shown here is the trial or registered text built in
            // frmMain_Load or RegisterApplication.
            dlg.ShowAboutBox(this, Application.ProductVersion, Application.ProductName, pcProcessor.processor.m_LicenceDescription);
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // When the user answers No, nothing is saved and the close goes ahead, so unsaved
            // edits are dropped. Errors from the save itself are handled inside
            // pbSaveSettings_Click, so this catch mainly sees failures from the prompt or from the
            // window settings below.
            try
            {
                // ask user to save settings
                if (m_settingsChanged == true)
                {
                    MsgBoxResult prompt = Interaction.MsgBox("Do you wish to save your settings?", MsgBoxStyle.YesNoCancel | MsgBoxStyle.Question, "Save settings");
                    if (prompt == MsgBoxResult.Yes)
                    {
                        // Saving on close reuses the Save button handler, so both paths store the
                        // same set of values. A failed save keeps the form open.
                        pbSaveSettings_Click(sender, e);
                        e.Cancel = m_settingsChanged;
                    }
                    else if (prompt == MsgBoxResult.Cancel)
                    {
                        e.Cancel = true;
                    }
                }

                // These four values run whether or not the close was cancelled above, so the
                // geometry is stored even when the form stays open. They are written as strings,
                // and loadWindowSettings turns them back into integers.
                pcProcessor.processor.SaveApplicationSetting("Window", "Width", Width.ToString());
                pcProcessor.processor.SaveApplicationSetting("Window", "Height", Height.ToString());
                pcProcessor.processor.SaveApplicationSetting("Window", "X", Location.X.ToString());
                pcProcessor.processor.SaveApplicationSetting("Window", "Y", Location.Y.ToString());

            }
            catch (Exception ex)
            {
                ExceptionManager.Publish(ex);
                Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, null);
            }

        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            Color colour;
            ElsaRix.ApplicationForms.pcOSVersion osVersion;
            try
            {
                // set platform colours
                osVersion = new ElsaRix.ApplicationForms.pcOSVersion();

                // set form reference
                mainForm = this;

                // check platform version and set colour accordingly
                if (osVersion.IsRunningOnXP())
                {
                    // using window colour
                    colour = SystemColors.Window;
                }
                else
                {
                    // use control colour
                    colour = SystemColors.Control;
                }
                // set default colours
                foreach (TabPage page in TabControl1.TabPages)
                {
                    // Applied to every tab page, so all four tabs share the same background.
                    page.BackColor = colour;
                }

                // check if processor initialised correctly
                if (!pcProcessor.processor.RetrieveAllApplicationSettings())
                {
                    Interaction.MsgBox("Installation Date has been corrupted. Unable to start application please reinstall.", MsgBoxStyle.Critical, "Corrupt settings");
                    Application.Exit();
                    // Exit only asks the message loop to end; without this return the load would go
                    // on to the trial check with the defaults.
                    return;
                }
                else
                {
                    // set colour settings
                    if (pcProcessor.processor.m_HighlightColour != "")
                    {
                        // The stored colour is an HTML-style string. An empty string skips this
                        // step and leaves the label in its designer colour.
                        this.lblHighlightColour.ForeColor = ColorTranslator.FromHtml(pcProcessor.processor.m_HighlightColour);
                        lblHighlightColour.Refresh();
                    }

                    // set 48hour highlight colour
                    if (pcProcessor.processor.m_48HourHighlightColour != "")
                    {
                        this.lbl48HourHighlightColour.ForeColor = ColorTranslator.FromHtml(pcProcessor.processor.m_48HourHighlightColour);
                        lbl48HourHighlightColour.Refresh();
                    }
                    // check omitted practitioners
                    checkSelectedPractitioners(pcProcessor.processor.m_OmitPractitioners);

                    ElsaRix.ApplicationForms.pcSplash m_splash;
                    // show splash screen
                    m_splash = new ElsaRix.ApplicationForms.pcSplash();
                    m_splash.InstallDate = pcProcessor.processor.m_installDate;
                    m_splash.IsFixedTrialDate = false;
                    // Trial length in days passed to the splash, which works out TrialPeriodLeft
                    // and TrialExpires from it and InstallDate.
                    m_splash.TrialPeriod = 30;
                    m_splash.UserName = pcProcessor.processor.m_username;
                    // The splash receives the purchase link joined to the web host, as the
                    // registration dialog does.
                    m_splash.LicenceKey = pcProcessor.processor.m_LicenceKey;
                    m_splash.PurchaseLink = pcProcessor.processor.m_wwwHost + m_purchaselink;
                    m_splash.ApplicationName = Application.ProductName;
                    m_splash.ShowSplash(this, Application.ProductVersion, "pc Appointment Referral Checker", true);
                    // isTrial is tested first, so a splash that reports both trial and registered
                    // is treated as a trial.
                    if (m_splash.isTrial == true)
                    {
                        // running in trial mode
                        pcProcessor.processor.m_isLicenced = false;
                        pcProcessor.processor.m_istrial = true;
                        pcProcessor.processor.m_LicenceDescription = "Trial - " + m_splash.TrialPeriodLeft + " day(s) left. Expires " + m_splash.TrialExpires;
                    }
                    else if (m_splash.isRegistered == true)
                    {
                        // registered application
                        pcProcessor.processor.m_istrial = false;
                        pcProcessor.processor.m_isLicenced = true;
                        // At this point m_username still holds the name loaded from settings. The
                        // splash's UserName is copied in only below.
                        pcProcessor.processor.m_LicenceDescription = "Registered to " + pcProcessor.processor.m_username;
                    }
                    else
                    {
                        // reregister application: the splash has already offered registration
                        // and, on Cancel, asked the program to exit; a second dialog here would
                        // swallow that request under Mono and leave the program running unseen.
                        return;
                    }
                    // update user name and licence key
                    pcProcessor.processor.m_username = m_splash.UserName;
                    // These copies run for both the trial and registered branches, because the
                    // else branch has already returned.
                    pcProcessor.processor.m_LicenceKey = m_splash.LicenceKey;
                    pcProcessor.processor.m_installedOn = m_splash.MachineName;
                    // update ui
                    // update schedule time
                    efAppointmentDays.Text = pcProcessor.processor.m_ReportDays.ToString();
                    efHighlightDays.Text = pcProcessor.processor.m_HighlightDays.ToString();

                    // email setup tab
                    ucEmail.ucEmailSetup email = this.UcEmailSetup1;
                    email.Recipient = pcProcessor.processor.gsTo;
                    email.from = pcProcessor.processor.gsFrom;
                    email.bcc = pcProcessor.processor.gsBCC;
                    email.cc = pcProcessor.processor.gsCC;
                    email.Subject = pcProcessor.processor.gsSubject;
                    email.SMTP = pcProcessor.processor.gsSMTPServer;
                    email.EnableSend = pcProcessor.processor.gSendEmail;
                    // sets help
                    email.HelpProvider = this.HelpProvider1;
                    // Clears only this local reference. The control keeps the values that were
                    // just assigned.
                    email = null;

                    // overnight schedule tab
                    ucSchedule.ucSchedule schedule = this.UcSchedule1;
                    // note setting task application name deinfess task in scheduler
                    // if change application name task will not be found
                    // likewise choice of task name will also define the schedule task
                    // DO NOT change either
                    schedule.TaskApplicationName = "pcAppointmentCheckerConsole.exe";
                    schedule.TaskComment = "pc Appointment Refferal Checker Overnight report";
                    // The current Windows user name is recorded as the creator of the scheduled
                    // task.
                    schedule.TaskCreator = Environment.UserName;
                    schedule.TaskName = "pc Appointment Checker";
                    schedule.TaskParameters = "";
                    schedule.TaskWorkingDirectory = Application.StartupPath;
                    schedule.HelpProvider = this.HelpProvider1;
                    schedule = null;

                    // Runs only after every tab has been filled from the processor.
                    m_splash.MainProgramIsReady();
                }

                // check if trial and expired
                if ((pcProcessor.processor.m_istrial == true) && (DateTime.Compare(DateTime.Now, new DateTime(2009, 8, 30)) > 0))
                {
                    Interaction.MsgBox("This trial application has expired.\r\nPlease contact ElsaRix Pty Ltd for a new version.", MsgBoxStyle.OkOnly, null);
                    // Exit rather than Close: the splash keeps this form disabled for a while and
                    // Mono ignores Close on a disabled form, and after Cancel in the registration the
                    // form is already closing. Nothing the user edited is at stake, so the exit
                    // asks no save question that could cancel it.
                    m_settingsChanged = false;
                    Application.Exit();
                }

                // load customised window settings
                loadWindowSettings();
                m_settingsChanged = false;
            }
            catch (Exception ex)
            {
                ExceptionManager.Publish(ex);
                Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, null);
            }
        }

        private void checkSelectedPractitioners(string practitioners)
        {
            // Passes the stored omission string straight to the practitioner control, which marks
            // those entries as selected.
            UcPractitioner1.SelectPractioners(practitioners);
        }

        // load window size and position from application settings
        private void loadWindowSettings()
        {
            // x and y start at 0, which is also the default passed below. On a first run with no
            // stored values, the window is placed at the top-left of the screen.
            int x = 0, y = 0;
            Point l;
            object setting;
            try
            {
                // Each setting is preloaded with the current value and then replaced by the stored
                // value or the default. Width and Height default to the current size, so with no
                // stored value the designer size is kept.
                setting = Width;
                GetApplicationSetting("Window", "Width", ref setting, Width);
                // A stored string such as "600" converts to 600. A non-numeric string throws, and
                // the catch then skips every later assignment. For example, a bad Height leaves
                // the new Width applied but X and Y unchanged.
                Width = Conversions.ToInteger(setting);
                setting = Height;
                GetApplicationSetting("Window", "Height", ref setting, Height);
                Height = Conversions.ToInteger(setting);

                setting = x;
                GetApplicationSetting("Window", "X", ref setting, 0);
                x = Conversions.ToInteger(setting);
                setting = y;
                GetApplicationSetting("Window", "Y", ref setting, 0);
                y = Conversions.ToInteger(setting);

                l = new Point(x, y);
                // The position is applied only after both coordinates have been read, in a single
                // assignment.
                this.Location = l;
            }
            catch (Exception ex)
            {
                ExceptionManager.Publish(ex);
                Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, null);
            }
        }
        // gets application settings
        public void GetApplicationSetting(string SubKey, string valueName, ref object valueSetting, object defaultSetting)
        {
            // Reads from the LocalMachine hive under the application's key plus SubKey.
            // valueSetting always ends up as either the stored value or defaultSetting, unless an
            // error is raised.
            try
            {
                RegistryKey r;
                r = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\ElsaRix\\pc Appointment Referral Checker\\" + SubKey);
                // A missing key is not treated as an error by itself. The processor is asked to
                // create the key, and the caller receives the default.
                if (r == null)
                {
                    // key does not exist so create it
                    if (pcProcessor.processor.CreateApplicationKey(SubKey, valueName) == false)
                    {
                        // The VB Err.Raise throws, so this error 2006 is caught by the catch
                        // below. The caller therefore sees error 2003, not 2006.
                        Information.Err().Raise(2006, "Get application setting", "Unable to retrieve setting - " + valueName);
                    }
                    valueSetting = defaultSetting;
                }
                else
                {
                    object storedValue;
                    // get setting
                    storedValue = r.GetValue(valueName);
                    // The key is closed before the stored value is checked, because the value has
                    // already been fetched.
                    r.Close();
                    // check for Nothing value
                    if (storedValue == null)
                    {
                        // setting default value
                        valueSetting = defaultSetting;
                    }
                    else
                    {
                        // setting preset value
                        valueSetting = storedValue;
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionManager.Publish(ex);
                // Raises error 2003 for any failure, so callers such as loadWindowSettings receive
                // an exception carrying this message.
                Information.Err().Raise(2003, "Get application setting", "Unable to get application setting - " + valueName);
            }
        }

        private void RegisterApplication()
        {
            ElsaRix.ApplicationForms.pcRegisterApplication regDlg;
            regDlg = new ElsaRix.ApplicationForms.pcRegisterApplication();
            regDlg.wwwHost = pcProcessor.processor.m_wwwHost;
            regDlg.PurchaseLink = pcProcessor.processor.m_wwwHost + m_purchaselink;
            regDlg.ApplicationName = Application.ProductName;
            // The dialog is modal, so isRegistered is read only after the user has closed it. If
            // the user does not register, nothing below changes.
            regDlg.ShowDialog();
            if (Convert.ToBoolean(regDlg.isRegistered))
            {
                pcProcessor.processor.m_istrial = false;
                pcProcessor.processor.m_isLicenced = Convert.ToBoolean(regDlg.isRegistered);
                pcProcessor.processor.m_username = regDlg.UserName;
                pcProcessor.processor.m_LicenceKey = regDlg.LicenceKey;
                pcProcessor.processor.m_LicenceDescription = "Registered to " + pcProcessor.processor.m_username;
                // The name and key are written at once, not through the Save button, and
                // m_settingsChanged is left as it was.
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "UserName", pcProcessor.processor.m_username);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "LicenceKey", pcProcessor.processor.m_LicenceKey);
            }
        }

        private void pbSaveSettings_Click(object sender, EventArgs e)
        {
            // Saving on close calls this method, and frmMain_FormClosing reads m_settingsChanged
            // afterwards to decide whether the form stays open.
            try
            {
                // email setup
                if (this.UcEmailSetup1.saveSettings() == true)
                {
                    // save email setting
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "SMTPServer", this.UcEmailSetup1.SMTP);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "To", this.UcEmailSetup1.Recipient);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "CC", this.UcEmailSetup1.cc);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "BCC", this.UcEmailSetup1.bcc);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "From", this.UcEmailSetup1.from);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "Subject", this.UcEmailSetup1.Subject);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "SendEmail", this.UcEmailSetup1.EnableSend);
                    pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "OmitPractitioners", UcPractitioner1.SelectedPractitionersAsString());
                }

                // save schedule
                this.UcSchedule1.saveTaskSettings();

                // save appointment diplay period
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "AppointmentDays", efAppointmentDays.Text);

                // save highlight days
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "HighlightDays", efHighlightDays.Text);

                // save highlight colour
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "HighlightColour", pcProcessor.processor.HTMLColour(pcProcessor.processor.m_HighlightColour));

                // save 48 hour highlight colour
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "48HourHighlightColour", pcProcessor.processor.HTMLColour(pcProcessor.processor.m_48HourHighlightColour));

                // indicate settings not changed
                m_settingsChanged = false;
            }
            catch (Exception ex)
            {
                // The settings stay marked as changed, so they can be saved again.
                ExceptionManager.Publish(ex);
                Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, null);
            }
        }

        private void CheckWebForUpdateToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // check for updates
                Process.Start(pcProcessor.processor.m_wwwHost + "pcAppointments\\updates.htm");
            }
            catch (Exception ex)
            {
                Interaction.MsgBox("Error connecting to web - " + ex.Message,
                    MsgBoxStyle.Information, "Error");
            }
        }

        private void RegisterApplicationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // An unlicensed copy goes straight to registration. A licensed copy asks for
            // confirmation first.
            if (pcProcessor.processor.m_isLicenced == false)
            {
                RegisterApplication();
            }
            else if (Interaction.MsgBox("This application is already registered. Do you wish to alter the registration details?",
                MsgBoxStyle.YesNo | MsgBoxStyle.Question,
                "Already Registered") == MsgBoxResult.Yes)
            {
                RegisterApplication();
            }
        }

        private void Button1_Click(object sender, EventArgs e)
        {

            // set popup colour
            if (pcProcessor.processor.m_HighlightColour != "") ColorDialog1.Color = System.Drawing.ColorTranslator.FromHtml(pcProcessor.processor.m_HighlightColour);
            // show colour pick
            if (ColorDialog1.ShowDialog(this) == DialogResult.OK)
            {
                // showing changed settings - colour changed
                settingsChanged();
                // The new colour is held in the processor at once but written to settings only
                // when Save runs. The label is then set from that stored string, so it shows the
                // colour that will be saved.
                pcProcessor.processor.m_HighlightColour = pcProcessor.processor.HTMLColour(ColorDialog1.Color);
                // update control
                lblHighlightColour.ForeColor = System.Drawing.ColorTranslator.FromHtml(pcProcessor.processor.m_HighlightColour);
            }
        }

        private void efAppointmentDays_TextChanged(object sender, EventArgs e)
        {
            // if setting changed, enable save button and show we have changed settings
            settingsChanged();
        }

        // active save button and flag we hae changed settings
        private void settingsChanged()
        {
            // Enables the Save button every time it is called. Nothing in this form turns the
            // button off again.
            pbSaveSettings.Enabled = true;
            m_settingsChanged = true;
        }

        private void efHighlightDays_TextChanged(object sender, EventArgs e)
        {
            settingsChanged();
        }

        private void pbSaveEmail_Click(object sender, EventArgs e)
        {
            if (this.UcEmailSetup1.saveSettings() == true)
            {
                // save email setting
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "SMTPServer", this.UcEmailSetup1.SMTP);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "To", this.UcEmailSetup1.Recipient);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "CC", this.UcEmailSetup1.cc);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "BCC", this.UcEmailSetup1.bcc);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "From", this.UcEmailSetup1.from);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "Subject", this.UcEmailSetup1.Subject);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "SendEmail", this.UcEmailSetup1.EnableSend);
                pcProcessor.processor.SaveApplicationSetting("ApplicationSettings", "OmitPractitioners", UcPractitioner1.SelectedPractitionersAsString());
            }
        }

        private void Button2_Click(object sender, EventArgs e)
        {
            // set popup colour
            if (pcProcessor.processor.m_48HourHighlightColour != "") ColorDialog1.Color = System.Drawing.ColorTranslator.FromHtml(pcProcessor.processor.m_48HourHighlightColour);
            // show colour picker
            if (ColorDialog1.ShowDialog(this) == DialogResult.OK)
            {
                // showing changed settings - colour changed
                settingsChanged();
                // Follows the same steps as Button1_Click, but for the 48-hour colour, which is
                // saved under its own 48HourHighlightColour setting.
                pcProcessor.processor.m_48HourHighlightColour = pcProcessor.processor.HTMLColour(ColorDialog1.Color);
                // update control
                lbl48HourHighlightColour.ForeColor = System.Drawing.ColorTranslator.FromHtml(pcProcessor.processor.m_48HourHighlightColour);
            }
        }
    }
}
