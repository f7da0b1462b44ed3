/*
 * Runs the console report program and checks what it writes and sends. Settings rewrites the
 * product's registry key before each run. The first two tests copy the program's build folder, run
 * it under mono, and read the HTML report it leaves there; they find the mail by a subject made
 * unique per run. The third test calls the report code in this process: OpenReport sets the
 * working directory and opens the report, ProcessResults writes into it, Page flushes and reads
 * it, and CloseReportFile must run last whatever happens.
 */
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
        /// <summary>
        /// FreshSettings deletes the whole product key first, so a run sees only the values written
        /// here; the key is disposed before any program starts.
        /// </summary>
        static void Settings(bool sendEmail, string subject)
        {
            using (var settings = StandIns.FreshSettings())
            {
                // The install time is written as the text of an OLE Automation date three days
                // back.
                settings.SetValue("Timestamp", DateTime.Now.AddDays(-3).ToOADate().ToString());
                settings.SetValue("TimestampHash", "installed");
                settings.SetValue("UserName", "Example Clinic");
                settings.SetValue("LicenceKey", "ABCD-EFGH-IJKL-MNOP");
                settings.SetValue("AppointmentDays", "14");
                settings.SetValue("HighlightDays", "7");
                settings.SetValue("HighlightColour", "#ff0000");
                settings.SetValue("48HourHighlightColour", "#00ff00");
                // Codes end in a slash; omitting B2 is why Gus, booked with doctor 2, must not be
                // reported.
                settings.SetValue("OmitPractitioners", "B2/");
                settings.SetValue("SendEmail", sendEmail);
                settings.SetValue("SMTPServer", "localhost");
                settings.SetValue("From", "clinic@example.com");
                settings.SetValue("To", "doctor@example.com");
                settings.SetValue("CC", "nurse@example.com");
                settings.SetValue("BCC", "office@example.com");
                settings.SetValue("Subject", subject);
            }
        }

        /// <summary>The text SQLite keeps for the time that many days after today's midnight.</summary>
        static string At(double days) => "'" + DateTime.Today.AddDays(days).ToString("yyyy-MM-dd HH:mm:ss") + "'";

        /// <summary>
        /// Builds nine appointments that each meet one rule, runs the program, and checks which
        /// three patients are reported, their classes and reasons, the header and footer, the text
        /// report and the mail.
        /// </summary>
        [Fact]
        public void TheOvernightReportListsTheAppointmentsWithoutAValidReferralAndIsMailed()
        {
            // The GUID lets MailWithSubject find this run's message and no earlier one.
            string subject = "Overnight " + Guid.NewGuid().ToString("N");
            Settings(true, subject);
            string folder = StandIns.ProgramFolder("pcAppointmentCheckerConsole");
            // At(1.4) gives tomorrow at 09:36:00, since 0.4 of a day is 9 hours 36 minutes. The
            // fifth APPT value pairs with REF_HIST's PatientNo and the sixth with a DOCTOR id. Cal
            // is patient 3 with doctor 1, A1, and has a referral to A1 valid for 30 more days. Bob
            // is patient 2, and his referral to C3 expired ten days ago.
            VBTests.StandIns.MakeDatabase(folder,
                "INSERT INTO DOCTOR VALUES (1, 'A1', 'Y'), (2, 'B2', 'Y'), (3, 'C3', 'Y'), (4, 'D4', 'N');" +
                "INSERT INTO APPT VALUES ('Ann', " + At(1.4) + ", " + At(0) + ", 'desk', 1, 3, 'UR1', 0), ('Bob', " + At(5.4) + ", " + At(0) + ", 'desk', 2, 3, 'UR2', 0)," +
                " ('Cal', " + At(4) + ", " + At(0) + ", 'desk', 3, 1, 'UR3', 0), ('Dee', " + At(3) + ", " + At(0) + ", 'desk', 4, 1, 'UR4', 64), ('Eve', " + At(3) + ", " + At(0) + ", 'desk', 5, 1, 'UR5', 96)," +
                " ('Fay', " + At(3) + ", " + At(0) + ", 'desk', 6, 4, 'UR6', 0), ('Gus', " + At(3) + ", " + At(0) + ", 'desk', 7, 2, 'UR7', 0), ('Hal', " + At(20) + ", " + At(0) + ", 'desk', 8, 3, 'UR8', 0)," +
                " ('Ivy', " + At(12.4) + ", " + At(-3) + ", 'desk', 9, 3, 'UR9', 0);" +
                "INSERT INTO REF_HIST (RefID, PatientNo, Name, RefToDate, RefToDr, RefType) VALUES (1, 2, 'Dr Gail Grant', " + At(-10) + ", 'C3', 1), (2, 3, 'Dr Gail Grant', " + At(30) + ", 'A1', 1);");
            // The program's standard output is not checked; only the files it leaves in the folder
            // are.
            StandIns.Run(folder, "pcAppointmentCheckerConsole.exe");

            string page = File.ReadAllText(Path.Combine(folder, "pc Appointment Checker Results.htm"));
            Assert.Contains(".RowWarning { color: #ff0000; }", page);
            Assert.Contains(".TwoDayHighlightFooter { color: #00ff00; }", page);
            Assert.Contains("MDW version: 3.12.1 Database: clinical-system.db</p>", page);
            Assert.Contains("Version: 1.0.0.0 (Version 1.1.0.0 available for download)</p>", page);
            Assert.Contains("Registered to: Example Clinic Key: ABCD-EFGH-IJKL-MNOP</p>", page);
            Assert.Contains("Appointments for the next 14 days. Until", page);
            Assert.Contains("Practitioners omitted: B2</p>", page);
            // The run-date placeholder must have been replaced.
            Assert.DoesNotContain("<!--runDate-->", page);
            // Ann is booked tomorrow morning, so she gets the two-day class, the no-referral
            // reason and an empty referrer cell.
            Assert.Contains("<td class='TwoDayRowWarning'>Ann&nbsp;", page);
            Assert.Contains("<td class='TwoDayRowWarning'>No current referrals to C3 exist for this patient.</td>" + Environment.NewLine + "<td class='TwoDayRowWarning'></td>", page);
            Assert.Contains("<td class='RowWarning'>Bob&nbsp;", page);
            // Bob is 5.4 days ahead, inside the 7 HighlightDays, so he gets RowWarning with the
            // expired referral's date and referrer.
            Assert.Contains("<td class='RowWarning'>" + DateTime.Today.AddDays(-10).ToShortDateString() + " (Expired)</td>" + Environment.NewLine + "<td class='RowWarning'>Dr Gail Grant</td>", page);
            // Ivy is 12.4 days ahead, past HighlightDays but inside the 14 AppointmentDays, so her
            // row is plain.
            Assert.Contains("<td class='Row'>Ivy&nbsp;", page);
            // Cal has a valid referral and Dee and Eve carry last APPT values 64 and 96. Fay sees
            // D4, whose DOCTOR row has 'N'. Gus sees omitted B2, and Hal is 20 days out.
            foreach (string left in new[] { "Cal", "Dee", "Eve", "Fay", "Gus", "Hal" })
                Assert.DoesNotContain(">" + left + "&nbsp;", page);
            // The three are Ann, Bob and Ivy.
            Assert.Contains("Patients without a valid referral: 3</p>", page);
            // Ivy's booking was made three days ago; the heading for older bookings must appear
            // exactly once.
            int prior = page.IndexOf("Appointments made prior to yesterday.");
            Assert.True(prior > 0 && prior == page.LastIndexOf("Appointments made prior to yesterday."));
            Assert.DoesNotContain("<span class=\"ErrorText\">", page);
            // The page must end with its closing footer, so the report was finished.
            Assert.EndsWith("End of Report</p>" + Environment.NewLine + " </body>  </html>" + Environment.NewLine, page);
            // The text report sits beside the page and holds the database version after a tab.
            Assert.Contains("\t3.12.1", File.ReadAllText(Path.Combine(folder, "pc Appointment Checker Results.txt")));

            string mail = VBTests.StandIns.MailWithSubject(subject);
            Assert.NotNull(mail);
            Assert.Contains("X-MailFrom: clinic@example.com", mail);
            // To, CC and BCC are all delivered, in that order.
            Assert.Contains("X-RcptTo: doctor@example.com, nurse@example.com, office@example.com", mail);
            Assert.Contains("Content-Type: text/html", mail);
        }

        /// <summary>
        /// With SendEmail false and no OmitPractitioners value, the report lists no omitted
        /// practitioners and nothing is mailed.
        /// </summary>
        [Fact]
        public void NothingIsMailedWhenSendEmailIsOff()
        {
            string subject = "Not sent " + Guid.NewGuid().ToString("N");
            Settings(false, subject);
            // The value is deleted rather than emptied, so a missing setting must yield an empty
            // list.
            using (var settings = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\ElsaRix\pc Appointment Referral Checker\ApplicationSettings", true))
                settings.DeleteValue("OmitPractitioners");
            string folder = StandIns.ProgramFolder("pcAppointmentCheckerConsole");
            StandIns.Run(folder, "pcAppointmentCheckerConsole.exe");
            Assert.Contains("Practitioners omitted: </p>", File.ReadAllText(Path.Combine(folder, "pc Appointment Checker Results.htm")));
            Assert.Null(VBTests.StandIns.MailWithSubject(subject));
        }

        /// <summary>
        /// The report opens in the processor's static state, in a fresh program copy; callers must
        /// call CloseReportFile and restore the directory.
        /// </summary>
        static string OpenReport()
        {
            string folder = StandIns.ProgramFolder("pcAppointmentCheckerConsole");
            Environment.CurrentDirectory = folder;
            processor.OpenReportFile();
            return folder;
        }

        /// <summary>
        /// The writer hr is flushed first, or the file read back could lack the latest text.
        /// </summary>
        static string Page()
        {
            processor.hr.Flush();
            return File.ReadAllText(processor.HTMLFileName);
        }

        /// <summary>
        /// Checks the section order, the empty summary, the trial licence line and the error raised
        /// for a DataSet without tables.
        /// </summary>
        [Fact]
        public void ProcessResultsWritesTheTableAndItsSummary()
        {
            // OpenReport changes the working directory, so it is restored in finally.
            string start = Environment.CurrentDirectory;
            try
            {
                OpenReport();
                var appointments = new DataTable("Appointments");
                // When and DTS are DateTime; the rest take object, so UR_No holds both an empty
                // string and DBNull.
                foreach (string column in new[] { "Descrip", "When", "DTS", "WithDr", "PatientID", "UR_No" })
                    appointments.Columns.Add(column, column == "When" || column == "DTS" ? typeof(DateTime) : typeof(object));
                appointments.Rows.Add("Ann", DateTime.Today.AddDays(1), DateTime.Now, "A1", 1, "");
                appointments.Rows.Add("Bob", DateTime.Today.AddDays(2), DateTime.Today.AddDays(-2), "B2", 2, DBNull.Value);
                appointments.Rows.Add("Cal", DateTime.Today.AddDays(3), DateTime.Today.AddDays(-3), "C3", 3, "");
                var ds = new DataSet();
                ds.Tables.Add(appointments);
                processor.gDateSelectionComment = "Appointments for the next 14 days";
                // These static fields feed the Processing line and the trial text after Registered
                // to.
                processor.m_istrial = true;

                pcConsole.ProcessResults(ds, false, 0);

                string page = Page();
                int headings = page.IndexOf("<strong>Patient</strong>");
                int yesterday = page.IndexOf("No problem appointments made yesterday.");
                int prior = page.IndexOf("Appointments made prior to yesterday.");
                // Headings come first, then the yesterday message, then the older-bookings
                // message, each once.
                Assert.True(headings > 0 && headings < yesterday && yesterday < prior);
                Assert.Equal(yesterday, page.LastIndexOf("No problem appointments made yesterday."));
                Assert.Equal(prior, page.LastIndexOf("Appointments made prior to yesterday."));
                // The older-bookings section has its own table headings after its message.
                Assert.True(page.IndexOf("<strong>Patient</strong>", prior) > prior);
                Assert.Contains("Processing: Appointments for the next 14 days</p>", page);
                Assert.Contains("No appointments without a valid referral found.", page);
                Assert.Contains(Environment.NewLine + "</table> " + Environment.NewLine, page);
                Assert.Contains("Patients without a valid referral: 0</p>", page);
                Assert.Contains("Registered to: This trial application will expire on " + new DateTime(2009, 8, 30).ToShortDateString(), page);

                // With no table, ProcessResults throws and leaves the Visual Basic Err object
                // holding number 2001.
                Assert.ThrowsAny<Exception>(() => pcConsole.ProcessResults(new DataSet(), false, 0));
                Assert.Equal(2001, Microsoft.VisualBasic.Information.Err().Number);
            }
            finally
            {
                // The report is closed even after a failed assertion, releasing its file.
                processor.CloseReportFile();
                Environment.CurrentDirectory = start;
            }
        }
    }
}
