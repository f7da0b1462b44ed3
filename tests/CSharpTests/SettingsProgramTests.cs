/*
 * Starts the settings program's main form in this process with a prepared registry key and checks
 * what it shows and keeps. Start runs the form through MessageBoxes.Handling, which is given each
 * form that appears and the answers to use. The splash and registration forms are read there, and
 * the registration form's purchase link is clicked before it is cancelled. A FormClosing handler
 * copies control values into onClosing so they can be checked after Application.Run returns.
 * Installed writes the install timestamp and its hash, which the program needs in order to start.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;
using pcAppointmentReferralChecker;
using MessageBoxes = VBTests.MessageBoxes;

namespace CSharpTests
{
    /// <summary>The settings program started as Program.Main starts it, in this process.</summary>
    public class SettingsProgramTests
    {
        /// <summary>
        /// The Window subkey under this key holds the saved form size and position.
        /// </summary>
        const string ProductKey = @"Software\ElsaRix\pc Appointment Referral Checker";
        frmMain main;
        /// <summary>
        /// Set in Start as the splash and registration forms appear; they stay null if a form never
        /// shows.
        /// </summary>
        string splashDetails, splashVersion, purchaseLink;
        /// <summary>
        /// Control values captured as the main form closes, under short names the tests look up.
        /// </summary>
        readonly Dictionary<string, object> onClosing = new Dictionary<string, object>();

        /// <summary>
        /// xUnit builds a new instance for each test, so every test gets a new task folder and the
        /// available-versions address is set again.
        /// </summary>
        public SettingsProgramTests()
        {
            StandIns.UseStandIns();
        }

        /// <summary>The install step: the install time as an OLE Automation date and its SHA-256.</summary>
        static RegistryKey Installed()
        {
            // FreshSettings drops every earlier value under the product key.
            RegistryKey settings = StandIns.FreshSettings();
            string timestamp = DateTime.Now.ToOADate().ToString();
            settings.SetValue("Timestamp", timestamp);
            // The hash is SHA-256 of the timestamp's UTF-8 text in uppercase hex, with
            // BitConverter's dashes removed. The key is returned open for callers to dispose.
            using (var sha = System.Security.Cryptography.SHA256.Create())
                settings.SetValue("TimestampHash", BitConverter.ToString(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(timestamp))).Replace("-", ""));
            return settings;
        }

        List<string> Start(params string[] answers)
        {
            main = new frmMain();
            // The handler runs while the form's controls still exist, so their values survive
            // Application.Run returning.
            main.FormClosing += (s, e) =>
            {
                onClosing["days"] = main.efAppointmentDays.Text;
                onClosing["highlight"] = main.efHighlightDays.Text;
                onClosing["colour"] = main.lblHighlightColour.ForeColor;
                onClosing["48 hour colour"] = main.lbl48HourHighlightColour.ForeColor;
                onClosing["to"] = main.UcEmailSetup1.Recipient;
                onClosing["bcc"] = main.UcEmailSetup1.bcc;
                onClosing["send"] = main.UcEmailSetup1.EnableSend;
                onClosing["omitted"] = main.UcPractitioner1.SelectedPractitionersAsString();
                onClosing["task"] = main.UcSchedule1.TaskName + "|" + main.UcSchedule1.TaskApplicationName + "|" + main.UcSchedule1.TaskWorkingDirectory;
            };
            // The tests compare the returned list with message texts, and answers are passed on
            // for the prompts.
            return MessageBoxes.Handling(() => Application.Run(main), form =>
            {
                if (form is ElsaRix.ApplicationForms.pcSplash)
                {
                    splashDetails = MessageBoxes.Find<Label>(form, "lblLicenceDetails").Text;
                    splashVersion = MessageBoxes.Find<Label>(form, "lblVersion").Text;
                }
                // The first link's data is kept before the link is clicked and Cancel is pressed.
                if (form is ElsaRix.ApplicationForms.pcRegisterApplication)
                {
                    LinkLabel purchase = MessageBoxes.Find<LinkLabel>(form, "llPurchaseLink");
                    purchaseLink = (string)purchase.Links[0].LinkData;
                    MessageBoxes.ClickLink(purchase);
                    MessageBoxes.Find<Button>(form, "pbCancel").PerformClick();
                }
            }, answers);
        }

        /// <summary>
        /// Saved values must reach the controls, two messages appear, and the form closes, saving
        /// its size and position.
        /// </summary>
        [Fact]
        public void StartsWithTheSavedSettingsThenTheTrialExpires()
        {
            using (RegistryKey settings = Installed())
            {
                settings.SetValue("AppointmentDays", "21");
                settings.SetValue("HighlightDays", "5");
                settings.SetValue("HighlightColour", "#ff0000");
                settings.SetValue("48HourHighlightColour", "#00ff00");
                settings.SetValue("OmitPractitioners", "A1/C3/");
                settings.SetValue("SMTPServer", "localhost");
                settings.SetValue("From", "clinic@example.com");
                settings.SetValue("To", "doctor@example.com");
                settings.SetValue("CC", "nurse@example.com");
                settings.SetValue("BCC", "office@example.com");
                settings.SetValue("Subject", "Overnight report");
                settings.SetValue("SendEmail", true);
            }

            // Three answers are supplied; the check below covers the two messages shown.
            List<string> shown = Start("OK", "OK", "Cancel");

            // The install time was just written, so the splash counts a full 30 days left.
            Assert.Equal("Trial: 30 day(s) left. Expires " + DateTime.Now.AddDays(30).ToShortDateString(), splashDetails);
            Assert.Equal("Version 1.0.0", splashVersion);
            Assert.Equal(new[] { "A newer version (1.1.0.0) is available for downloading", "This trial application has expired.\r\nPlease contact ElsaRix Pty Ltd for a new version." }, shown);
            Assert.False(main.Visible);
            Assert.Equal("21", onClosing["days"]);
            Assert.Equal("5", onClosing["highlight"]);
            Assert.Equal(ColorTranslator.FromHtml("#ff0000"), onClosing["colour"]);
            Assert.Equal(ColorTranslator.FromHtml("#00ff00"), onClosing["48 hour colour"]);
            Assert.Equal("doctor@example.com", onClosing["to"]);
            Assert.Equal("office@example.com", onClosing["bcc"]);
            Assert.Equal(true, onClosing["send"]);
            Assert.Equal("A1/C3/", onClosing["omitted"]);
            // The scheduled task runs the console program from the settings program's own folder.
            Assert.Equal("pc Appointment Checker|pcAppointmentCheckerConsole.exe|" + Application.StartupPath, onClosing["task"]);
            // Width and Y are stored as strings and must match the form as it closed.
            using (RegistryKey window = Registry.LocalMachine.OpenSubKey(ProductKey + @"\Window"))
            {
                Assert.Equal(main.Width.ToString(), window.GetValue("Width"));
                Assert.Equal(main.Location.Y.ToString(), window.GetValue("Y"));
            }
        }

        /// <summary>
        /// An empty settings key must stop the program with the corrupted-install message first.
        /// </summary>
        [Fact]
        public void WithoutTheInstallValuesItStops()
        {
            // The key is closed at once, as nothing is written to it.
            StandIns.FreshSettings().Close();
            List<string> shown = Start();
            Assert.Equal("Installation Date has been corrupted. Unable to start application please reinstall.", shown.First());
            Assert.False(main.Visible);
        }

        /// <summary>
        /// With a name and key written, the splash shows the trial expired and the registration
        /// form is cancelled, which ends the program.
        /// </summary>
        [Fact]
        public void AWrongLicenceKeyAsksForRegistrationAndCancelEnds()
        {
            using (RegistryKey settings = Installed())
            {
                settings.SetValue("UserName", "Example Clinic");
                settings.SetValue("LicenceKey", "ABCD-EFGH-IJKL-MNOP");
            }
            string purchase = "http://www.elsaRix.com/pcappointments/purchase.htm?comp=" + Environment.MachineName;
            // The opener returned here is later asked for the one address the click opened.
            string opener = VBTests.StandIns.OpenerFor(purchase);
            List<string> shown = Start();
            Assert.Equal("Trial expired", splashDetails);
            // The link data lacks the query; the opened address carries it with the machine name.
            Assert.Equal(purchase, purchaseLink + "?comp=" + Environment.MachineName);
            Assert.Equal(new[] { purchase }, VBTests.StandIns.Opened(opener, 1));
            Assert.Contains("Your trial period has expired. You must purchase a licence to continue using this product", shown);
            Assert.False(main.Visible);
            // Cancelling registration leaves the name and key as they were written.
            using (RegistryKey settings = Registry.LocalMachine.OpenSubKey(ProductKey + @"\ApplicationSettings"))
            {
                Assert.Equal("Example Clinic", settings.GetValue("UserName"));
                Assert.Equal("ABCD-EFGH-IJKL-MNOP", settings.GetValue("LicenceKey"));
            }
        }
    }
}
