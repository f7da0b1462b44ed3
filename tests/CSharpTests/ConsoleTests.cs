using System;
using System.Data;
using System.IO;
using Xunit;
using pcAppointmentCheckerConsole;
using processor = pcProcessor.processor;

namespace CSharpTests
{
    public class ConsoleTests
    {
        static void Settings(bool sendEmail, string subject)
        {
            using (var settings = StandIns.FreshSettings())
            {
                settings.SetValue("Timestamp", DateTime.Now.AddDays(-3).ToOADate().ToString());
                settings.SetValue("TimestampHash", "installed");
                settings.SetValue("UserName", "Example Clinic");
                settings.SetValue("LicenceKey", "ABCD-EFGH-IJKL-MNOP");
                settings.SetValue("AppointmentDays", "14");
                settings.SetValue("HighlightDays", "7");
                settings.SetValue("HighlightColour", "#ff0000");
                settings.SetValue("48HourHighlightColour", "#00ff00");
                settings.SetValue("OmitPractitioners", "A1/B2/");
                settings.SetValue("SendEmail", sendEmail);
                settings.SetValue("SMTPServer", "localhost");
                settings.SetValue("From", "clinic@example.com");
                settings.SetValue("To", "doctor@example.com");
                settings.SetValue("CC", "nurse@example.com");
                settings.SetValue("BCC", "office@example.com");
                settings.SetValue("Subject", subject);
            }
        }

        [Fact]
        public void TheOvernightReportIsWrittenAndMailed()
        {
            string subject = "Overnight " + Guid.NewGuid().ToString("N");
            Settings(true, subject);
            string folder = StandIns.ProgramFolder("004_pcAppointmentCheckerConsole");
            StandIns.Run(folder, "pcAppointmentCheckerConsole.exe");

            string page = File.ReadAllText(Path.Combine(folder, "pc Appointment Checker Results.htm"));
            Assert.Contains(".RowWarning { color: #ff0000; }", page);
            Assert.Contains(".TwoDayHighlightFooter { color: #00ff00; }", page);
            Assert.Contains("MDW version: 3.12.1 Database: CLINIC-SERVER\\HCN</p>", page);
            Assert.Contains("Version: 1.0.0.0 (Version 1.1.0.0 available for download)</p>", page);
            Assert.Contains("Registered to: Example Clinic Key: ABCD-EFGH-IJKL-MNOP</p>", page);
            Assert.Contains("Appointments for the next 14 days. Until", page);
            Assert.Contains("Practitioners omitted: A1, B2</p>", page);
            Assert.DoesNotContain("<!--runDate-->", page);
            Assert.Contains("<span class=\"ErrorText\">" + Environment.NewLine + "OleDb is not implemented.", page);
            Assert.EndsWith("End of Report</p>" + Environment.NewLine + " </body>  </html>" + Environment.NewLine, page);
            string log = File.ReadAllText(Path.Combine(folder, "pc Appointment Checker Results.txt"));
            Assert.Contains("* Error *\tOleDb is not implemented.\tReported in: \"produceReport\"", log);
            Assert.Contains("\t3.12.1", log);

            string mail = StandIns.MailWithSubject(subject);
            Assert.NotNull(mail);
            Assert.Contains("X-MailFrom: clinic@example.com", mail);
            Assert.Contains("X-RcptTo: doctor@example.com, nurse@example.com, office@example.com", mail);
            Assert.Contains("Content-Type: text/html", mail);
        }

        [Fact]
        public void NothingIsMailedWhenSendEmailIsOff()
        {
            string subject = "Not sent " + Guid.NewGuid().ToString("N");
            Settings(false, subject);
            string folder = StandIns.ProgramFolder("004_pcAppointmentCheckerConsole");
            StandIns.Run(folder, "pcAppointmentCheckerConsole.exe");
            Assert.True(File.Exists(Path.Combine(folder, "pc Appointment Checker Results.htm")));
            Assert.Null(StandIns.MailWithSubject(subject));
        }

        static string OpenReport()
        {
            string folder = StandIns.ProgramFolder("004_pcAppointmentCheckerConsole");
            Environment.CurrentDirectory = folder;
            processor.OpenReportFile();
            return folder;
        }

        static string Page()
        {
            processor.hr.Flush();
            return File.ReadAllText(processor.HTMLFileName);
        }

        [Fact]
        public void ProcessResultsWritesTheTableAndItsSummary()
        {
            string start = Environment.CurrentDirectory;
            try
            {
                OpenReport();
                var appointments = new DataTable("Appointments");
                foreach (string column in new[] { "Descrip", "When", "DTS", "WithDr", "PatientID", "UR_No" })
                    appointments.Columns.Add(column, column == "When" || column == "DTS" ? typeof(DateTime) : typeof(object));
                appointments.Rows.Add("Ann", DateTime.Today.AddDays(1), DateTime.Now, "A1", 1, "");
                appointments.Rows.Add("Bob", DateTime.Today.AddDays(2), DateTime.Today.AddDays(-2), "B2", 2, DBNull.Value);
                appointments.Rows.Add("Cal", DateTime.Today.AddDays(3), DateTime.Today.AddDays(-3), "C3", 3, "");
                var ds = new DataSet();
                ds.Tables.Add(appointments);
                processor.gDateSelectionComment = "Appointments for the next 14 days";
                processor.m_istrial = true;

                pcConsole.ProcessResults(ds, false, 0);

                string page = Page();
                int headings = page.IndexOf("<strong>Patient</strong>");
                int yesterday = page.IndexOf("No problem appointments made yesterday.");
                int prior = page.IndexOf("Appointments made prior to yesterday.");
                Assert.True(headings > 0 && headings < yesterday && yesterday < prior);
                Assert.Equal(yesterday, page.LastIndexOf("No problem appointments made yesterday."));
                Assert.Equal(prior, page.LastIndexOf("Appointments made prior to yesterday."));
                Assert.True(page.IndexOf("<strong>Patient</strong>", prior) > prior);
                Assert.Contains("Processing: Appointments for the next 14 days</p>", page);
                Assert.Contains("No appointments without a valid referral found.", page);
                Assert.Contains(Environment.NewLine + "</table> " + Environment.NewLine, page);
                Assert.Contains("Patients without a valid referral: 0</p>", page);
                Assert.Contains("Registered to: This trial application will expire on " + new DateTime(2009, 8, 30).ToShortDateString(), page);

                Assert.ThrowsAny<Exception>(() => pcConsole.ProcessResults(new DataSet(), false, 0));
                Assert.Equal(2001, Microsoft.VisualBasic.Information.Err().Number);
            }
            finally
            {
                processor.CloseReportFile();
                Environment.CurrentDirectory = start;
            }
        }
    }
}
