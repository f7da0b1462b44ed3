/*
 * Builds an HTML report of upcoming appointments for patients who lack a valid referral, then
 * optionally emails it. Everything shared (settings, the report writers sr, hr and BackupReport,
 * the trial flag, mail settings) lives on pcProcessor.processor, so Main loads settings and opens
 * the report file before anything writes an entry. ProcessResults walks the appointment rows: it
 * writes table headings, adds a section break at the first row dated on or before yesterday, and
 * writes one table row through createOutputLine for each patient without a referral. The helpers
 * publish an error, print it, log it to the report and then raise a new VB error, so the error
 * moves up to the caller's catch.
 */
using System;
using System.Collections;
using System.Data;

namespace pcAppointmentCheckerConsole
{
    static class pcConsole
    {
        [STAThread]
        public static void Main()
        {
            // Built from the stored user name and licence key once settings are loaded; its result
            // only decides the trial flag.
            ElsaRix.ApplicationForms.pcLicence objLicence;

            // see if user has a valid serial number
            try
            {
                // Runs first so that the processor fields read below (user name, licence key,
                // report days, mail settings) are filled before use.
                pcProcessor.processor.RetrieveAllApplicationSettings();
                // Must come before any AddReportEntry call, since every entry is written through
                // the processor's sr, hr and BackupReport writers.
                pcProcessor.processor.OpenReportFile();

                objLicence = new ElsaRix.ApplicationForms.pcLicence(pcProcessor.processor.m_username, pcProcessor.processor.m_LicenceKey);
                objLicence.ApplicationName = "pcAppointmentReferralChecker";
                objLicence.MachineName = System.Environment.MachineName;

                // isValidKey returns an object converted with VB boolean rules. Only a true result
                // clears m_istrial. Any other result leaves the flag as it was, and the report is
                // still produced.
                if (Microsoft.VisualBasic.CompilerServices.Conversions.ToBoolean(objLicence.isValidKey()))
                {
                    pcProcessor.processor.m_istrial = false;
                }

                // produceReport catches its own errors, so the trailer, the read-back and the
                // email below still run after a failed report.
                produceReport();

                pcProcessor.processor.outputHTMLTrailer();

                ArrayList reportLines = new ArrayList();
                // A relative file name, so it resolves against the process's current directory.
                // Each line becomes one ArrayList element passed on as the mail body content.
                string[] lines = System.IO.File.ReadAllLines("pc Appointment Checker Results.htm");
                foreach (string line in lines)
                {
                    reportLines.Add(line);
                }

                // Email report file if pcOption enables it
                if (pcProcessor.processor.gSendEmail)
                {
                    // Sent only when gSendEmail is set. The From, To, CC, BCC, subject and SMTP
                    // server all come from processor fields.
                    pcProcessor.processor.SendMailOneAttachment(pcProcessor.processor.gsFrom, pcProcessor.processor.gsTo, pcProcessor.processor.gsSubject, reportLines, "", pcProcessor.processor.gsCC, pcProcessor.processor.gsBCC, pcProcessor.processor.gsSMTPServer, true);
                }

            }
            catch (Exception Ex)
            {
                // Catches failures in setup, the licence check, reading the report or sending
                // mail. The message is published, printed and logged under "Main", and then Main
                // returns normally.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);
                System.Console.Write(Ex.Message);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "Main", Ex.Message, 0, true, false, false, "", "", false);
            }

        }

        /// <summary>
        /// Closes hr before reading the report file back, then mails it when gSendEmail is set. The
        /// finally block closes the report file whether the send worked or failed.
        /// </summary>
        private static void SendReportViaEmail()
        {

            try
            {

                ArrayList reportLines = new ArrayList();
                pcProcessor.processor.hr.Close();
                string[] lines = System.IO.File.ReadAllLines("pc Appointment Checker Results.htm");
                foreach (string line in lines)
                {
                    reportLines.Add(line);
                }

                // Email report file if pcOption enables it
                if (pcProcessor.processor.gSendEmail)
                {
                    pcProcessor.processor.SendMailOneAttachment(pcProcessor.processor.gsFrom, pcProcessor.processor.gsTo, pcProcessor.processor.gsSubject, reportLines, "", pcProcessor.processor.gsCC, pcProcessor.processor.gsBCC, pcProcessor.processor.gsSMTPServer, true);
                }


            }
            catch (Exception Ex)
            {

                // The error is logged to the report only while hr still exists. The exception is
                // published either way.
                if (pcProcessor.processor.hr != null)
                {
                    pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "sendReportViaEmail", Ex.Message, 2, true, false, false, "", "", false);
                }
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);

            }
            finally
            {
                // Runs even when reading or sending threw, so the report file is always closed by
                // this method.
                pcProcessor.processor.CloseReportFile();
            }
        }

        private static void produceReport()
        {
            try
            {
                // The header receives the user name, licence key and application name before any
                // table rows are written.
                pcProcessor.processor.PopulateHTMLReportHeader(pcProcessor.processor.m_username, pcProcessor.processor.m_LicenceKey, "pcAppointmentCheckerConsole");

                // The appointment set comes from populateAppointmentDS using m_ReportDays. The
                // string that ProcessResults returns is discarded here; only the entries it writes
                // to the report matter.
                ProcessResults(pcProcessor.SQL.populateAppointmentDS(pcProcessor.processor.m_ReportDays, 0), false, 0);

            }
            catch (Exception Ex)
            {
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);
                System.Console.Write(Ex.Message);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "produceReport", Ex.Message, 0, true, false, false, "", "", false);
            }
        }

        /// <summary>
        /// Writes the whole results table and returns the selection comment, followed by the trial
        /// notice when one applies. Any failure is logged and raised again as error 2001.
        /// </summary>
        public static string ProcessResults(System.Data.DataSet ds, bool multipleDays, int SelectedConfigurationID)
        {

            String strResults = "";
            String strSelectionComment = "";
            int SearchResultsCount = 0;

            int PatID = 0;

            // Makes sure the "prior to yesterday" break is written at most once, however many
            // older rows follow.
            bool dateChgd = false;

            try
            {
                outputTableHeadings();

                System.Int32 recs;
                // Only the first table of the data set is read; other tables are ignored.
                recs = ds.Tables[0].Rows.Count;
                System.Console.WriteLine(recs.ToString() + " rows found");

                foreach (DataRow row in ds.Tables[0].Rows)
                {

                    // The break fires at the first row whose DTS is at or before midnight at the
                    // start of yesterday. For example, if today is the 10th, the threshold is
                    // 00:00 on the 9th. A row with DTS of 14:00 on the 9th stays in the first
                    // section, and one at 23:00 on the 8th starts the break. The split is
                    // meaningful only if rows arrive newest DTS first.
                    if (Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectLessEqual(row["DTS"], DateTime.Today.AddDays(-1), false) & !dateChgd)
                    {
                        dateChgd = true;
                        // If no flagged rows came before the break, a placeholder row fills the
                        // first section.
                        if (SearchResultsCount == 0)
                        {
                            pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<tr><td class='normal' colspan='5' >No problem appointments made yesterday.</td></tr>", 1, false, false, false, "", "", true);
                        }
                        processChangeOfDay();

                    }

                    // Rows with a null or empty UR_No are skipped entirely and do not update
                    // PatID.
                    if (!Microsoft.VisualBasic.Information.IsDBNull(row["UR_No"]) && Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectNotEqual(row["UR_No"], "", false))
                    {

                        // only process an appointment if we haven't checked this patient's appointments
                        if (Microsoft.VisualBasic.CompilerServices.Operators.ConditionalCompareObjectEqual(PatID, row["PatientID"], false))
                        {
                            // we have already checked this patient's appointment's - no need to repeat
                        }
                        else
                        {
                            // PatID holds only the last patient checked, so repeats are skipped
                            // only when they are consecutive. For patients 5, 5, 7, 5, the checks
                            // run for 5, 7 and then 5 again. Because PatID starts at 0, a first
                            // row with PatientID 0 is treated as already checked.
                            PatID = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(row["PatientID"]);

                            // A row is output, and counted, only when hasValidReferral returns
                            // false for this patient, appointment time and doctor.
                            if (!pcProcessor.processor.hasValidReferral(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(row["patientID"]), Microsoft.VisualBasic.CompilerServices.Conversions.ToDate(row["When"]), Microsoft.VisualBasic.CompilerServices.Conversions.ToString(row["withDr"])))
                            {
                                createOutputLine(row);
                                SearchResultsCount++;
                            }
                        }


                    }


                }

                // The date-selection comment is written with the "processingDates" tag. It also
                // begins the returned string.
                strSelectionComment = pcProcessor.processor.gDateSelectionComment + "\r\n";
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", pcProcessor.processor.gDateSelectionComment, 1, false, false, false, "processingDates", "", false);
                // With no flagged rows, a no-results message is written and the returned text
                // notes that no recalls are needed.
                if (SearchResultsCount == 0)
                {
                    strSelectionComment += " No new patient recalls required.";
                    pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "No appointments without a valid referral found.", 1, false, false, false, "", "", false);
                }

                strResults = strSelectionComment + strResults;

                // Closes the results table after all rows and any section break.
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "</table> ", 1, false, false, false, "", "", true);

                // The flagged-row count is written as text under the "patientCount" tag.
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", Convert.ToString(SearchResultsCount), 1, false, false, false, "patientCount", "", false);

                // trial programs displays some marketing output
                if (pcProcessor.processor.m_istrial)
                {
                    // The notice appears once the current time is within 30 days of the hard-coded
                    // expiry date, and it keeps appearing after that date.
                    if (System.DateTime.Compare(DateTime.Now, new DateTime(2009, 8, 30, 0, 0, 0).AddDays(-30)) >= 0)
                    {
                        pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "This trial application will expire on " + new DateTime(2009, 8, 30, 0, 0, 0).ToShortDateString() + ". Please contact Example Software Co for a new version. ", 1, false, false, false, "registeredTo", "", false);
                        strResults += "\r\n\r\nThis trial application will expire on " + new DateTime(2009, 8, 30, 0, 0, 0).ToShortDateString() + ". Please contact Example Software Co for a new version. ";
                    }
                }
                return strResults;
            }
            catch (Exception Ex)
            {
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);
                System.Console.Write(Ex.Message);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "produceResults", Ex.Message, 0, true, false, false, "", "", false);
                // Err().Raise throws, so the return below is never reached. The raised error is
                // caught by produceReport.
                Microsoft.VisualBasic.Information.Err().Raise(2001, null, null, null, null);
                return "";

            }
        }

        /// <summary>
        /// Writes one heading row of five cells, matching the five cells written by
        /// createOutputLine and the colspan of 5 used in the spacer rows.
        /// </summary>
        private static void outputTableHeadings()
        {

            try
            {
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<tr>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td width='320px' class='normal'><strong>Patient</strong> </td>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='normal'><strong>Appointment</strong> </td>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='normal'><strong>With</strong> </td>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='normal'><strong>Referral Expires</strong> </td>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='normal'><strong>Referred By</strong> </td>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "</tr>", 1, false, false, false, "", "", true);

            }
            catch (System.Exception Ex)
            {
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);
                System.Console.Write(Ex.Message);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "OutputTableHeadings", Ex.Message, 0, true, false, false, "", "", false);
                // The raised error leaves ProcessResults through its own catch before any data row
                // is written.
                Microsoft.VisualBasic.Information.Err().Raise(2001, null, null, null, null);
            }
        }



        /// <summary>
        /// Writes a blank spacer row and a full-width heading for older appointments, then repeats
        /// the column headings, so the second section reads as its own table block.
        /// </summary>
        private static void processChangeOfDay()
        {

            try
            {
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<tr><td colspan=\"5\"><br></br></td></tr><tr>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td colspan='5' class='normal'><strong>Appointments made prior to yesterday. </strong> </td></tr>", 1, false, false, false, "", "", true);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<tr>", 1, false, false, false, "", "", true);

                //output headings
                outputTableHeadings();
            }
            catch (System.Exception Ex)
            {
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);
                System.Console.Write(Ex.Message);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessChangeOfDay", Ex.Message, 0, true, false, false, "", "", false);
                // A failure here is raised inside the row loop, so ProcessResults stops handling
                // rows.
                Microsoft.VisualBasic.Information.Err().Raise(2001, null, null, null, null);
            }
        }

        /// <summary>
        /// Writes one five-cell table row: description, appointment time, doctor, referral expiry
        /// and referring doctor. All cells share one CSS class chosen by how soon the appointment
        /// is.
        /// </summary>
        private static void createOutputLine(DataRow row)
        {
            DateTime rowDate;
            pcProcessor.processor.Referral currentReferral;
            String strClass;
            String cellText;
            try
            {
                rowDate = Microsoft.VisualBasic.CompilerServices.Conversions.ToDate(row["when"]);

                strClass = "Row";
                
                // The later test overrides the earlier one. With m_HighlightDays = 7, an
                // appointment 10 days away is "Row", 5 days away is "RowWarning", and 1 day away
                // is "TwoDayRowWarning". Past appointments also match both tests, so they get
                // "TwoDayRowWarning".
                if (DateTime.Compare(rowDate, DateTime.Now.AddDays(pcProcessor.processor.m_HighlightDays)) <= 0)
                {
                    strClass = "RowWarning";
                }
                if (DateTime.Compare(rowDate, DateTime.Now.AddDays(2)) <= 0)
                {
                    strClass = "TwoDayRowWarning";
                }

                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<tr>", 1, false, false, false, "", "", true);

                // AddObject joins the description with non-breaking spaces using VB object rules,
                // which pads the cell before the next column.
                cellText = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(Microsoft.VisualBasic.CompilerServices.Operators.AddObject(row["Descrip"], "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"));
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='" + strClass + "'>" + cellText + "</td>", 1, false, false, false, "", "", true);
                

                cellText = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(row["When"]);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='" + strClass + "'>" + cellText + "</td>", 1, false, false, false, "", "", true);
                

                cellText = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(row["WithDr"]);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='" + strClass + "'>" + cellText + "</td>", 1, false, false, false, "", "", true);


                // get last valid referral date for patient          
                currentReferral = pcProcessor.processor.lastValidReferral(Microsoft.VisualBasic.CompilerServices.Conversions.ToDate(row["When"]), Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(row["PatientID"]), Microsoft.VisualBasic.CompilerServices.Conversions.ToString(row["WithDr"]));
                // A RefToDate equal to DateTime.MinValue is treated as no referral found.
                // Otherwise the date is shown as expired or current, compared against the current
                // time.
                if (DateTime.Compare(currentReferral.RefToDate,DateTime.MinValue) == 0)
                {
                    //no valid referral found
                    cellText  = "No current referrals to " + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(row["WithDr"]) + " exist for this patient.";
                    
                }
                else if (DateTime.Compare(currentReferral.RefToDate, DateTime.Now) < 0)
                {
                    // An expired referral shows only the short date. A current one shows the full
                    // converted date and time.
                    cellText = currentReferral.RefToDate.ToShortDateString() + " (Expired)";
                }
                else
                {
                    //valid referral found
                    cellText = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(currentReferral.RefToDate);
                }
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='" + strClass + "'>" + cellText + "</td>", 1, false, false, false, "", "", true);
                // A referral with no doctor name gives an empty cell, so the row keeps five cells.
                if (currentReferral.RefDrName == null)
                {
                    cellText = "";
                }
                else
                {
                    cellText = currentReferral.RefDrName;
                }
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "<td class='" + strClass + "'>" + cellText + "</td>", 1, false, false, false, "", "", true);

                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "ProcessResults", "</tr>", 1, false, false, false, "", "", true);

            }
            catch (System.Exception Ex)
            {
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(Ex);
                System.Console.Write(Ex.Message);
                pcProcessor.processor.AddReportEntry(ref pcProcessor.processor.sr, ref pcProcessor.processor.hr, ref pcProcessor.processor.BackupReport, "createOutputLine", Ex.Message, 0, true, false, false, "", "", false);
                // Raising here ends the row loop in ProcessResults. That method logs the failure
                // again and raises once more to produceReport.
                Microsoft.VisualBasic.Information.Err().Raise(2001, null, null, null, null);
            }
        }


    }


}
