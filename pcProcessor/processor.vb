' Runs the reporting side of an appointment referral checker. Settings stored under
' HKEY_LOCAL_MACHINE are loaded into module-level fields, and referral rows are read and mapped.
' Each report line is then written to several places at once. OpenReportFile must run first: it
' recreates the text log, copies the HTML template into the report file and opens both writers.
' AddReportEntry then adds each line to BackupReport, the console, the HTML report and the text
' log, and static counters keep the HTML and text writers in step with BackupReport. Lines that
' carry a bookmark fill HTML comment markers in the template instead of adding table rows, and
' outputHTMLTrailer and CloseReportFile finish the files.
Imports ElsaRix.ApplicationForms
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.IO
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Drawing
Public Module processor
    Public Const gcExpiryDate As Date = #8/30/2009#
    Public m_istrial As Boolean = True
    Public m_LicenceDescription As String
    Public m_OmitPractitioners As String = ""
    ''' <summary>
    ''' Holds one referral row as read by lastValidReferral; text fields become "" and dates and
    ''' numbers their default values when the column is DBNull.
    ''' </summary>
    Public Structure Referral
        Dim RefDrID As String
        Dim RefDrName As String
        Dim RefDrAddress As String
        Dim RefDate As Date
        Dim Period As Integer
        Dim RefToDate As Date
        Dim NonStandardText As String
        Dim RefToDr As String
        Dim DTS As Date
        Dim UserId As Integer
        Dim ReferralType As Integer
    End Structure
    Public m_isLicenced As Boolean = False
    Public m_installDate As Date
    Public m_installedOn As String
    Public m_username As String
    Public m_LicenceKey As String
    ''' <summary>
    ''' Days of appointments the report covers; the header prints it as "N days. Until" today plus
    ''' N, and the AppointmentDays registry value replaces it when present.
    ''' </summary>
    Public m_ReportDays As Integer = 14
    Public m_HighlightDays As Integer = 7
    ''' <summary>
    ''' Colour text that PopulateHTMLReportHeader writes into template bookmarks; empty unless the
    ''' registry holds a value.
    ''' </summary>
    Public m_HighlightColour As String = ""
    Public m_48HourHighlightColour As String = ""
    ''' <summary>
    ''' Both report file names are relative, so the files are made in the process's current
    ''' directory and are deleted and recreated by OpenReportFile on every run.
    ''' </summary>
    Public Const LogFileName As String = "pc Appointment Checker Results.txt"
    Private Const cErrorString As String = "* Error *"
    Public Const HTMLFileName As String = "pc Appointment Checker Results.htm"
    Public gsDatabase As String = ""
    Public gsPath As String
    ''' <summary>
    ''' hr writes the HTML report and sr the text log; both stay Nothing until OpenReportFile, and
    ''' AddReportEntry raises error 2002 while either is Nothing.
    ''' </summary>
    Public hr As IO.StreamWriter
    Public sr As IO.StreamWriter
    ''' <summary>
    ''' Every report line, in the order the text and HTML counters expect: entries are appended, or
    ''' put at index 0 when InsertAtStart is set.
    ''' </summary>
    Public BackupReport As New ArrayList
    ''' <summary>
    ''' Set and counted by AddReportEntry for each entry flagged as an error.
    ''' </summary>
    Public m_ErrorsRaised As Boolean = False
    Public m_NumberOfErrors As Integer
    Public m_wwwHost As String = "http://www.elsaRix.com/"
    Public gsSMTPServer As String
    Public gsTo As String
    Public gsCC As String
    Public gsBCC As String
    Public gsFrom As String
    Public gsPrinter As String
    Public gsSubject As String
    Public gDateSelectionComment As String
    Public gFromDate As Date
    Public gToDate As Date
    Public gSendEmail As Boolean
    ''' <summary>
    ''' returns the last valid referral (if any) a patient has with a particular practitioner for a give appointment date.
    ''' </summary>
    Public Function lastValidReferral(ByVal AppointmentDate As Date, ByVal PatientID As Integer, ByVal Practitioner As String) As processor.Referral
        ' Maps the first row returned by SQL.getReferralsDS for the patient and practitioner; with
        ' no rows, Return Nothing gives a Referral whose fields all hold their default values
        ' (Nothing strings, zero numbers, the minimum date).
        Dim r As New processor.Referral
        Dim R1 As DataRow
        If SQL.getReferralsDS(PatientID, Practitioner).Tables(0).Rows.Count = 0 Then Return Nothing
        R1 = SQL.getReferralsDS(PatientID, Practitioner).Tables(0).Rows(0)

        ' Each column is tested for DBNull because assigning DBNull.Value to a typed field throws;
        ' missing text becomes "" and missing dates or numbers their default.
        If IsDBNull(R1("DTS")) Then
            r.DTS = Nothing
        Else
            r.DTS = R1("DTS")
        End If
        If IsDBNull(R1("NonStdText")) Then
            r.NonStandardText = ""
        Else
            r.NonStandardText = R1("NonStdText")
        End If
        If IsDBNull(R1("Period")) Then
            r.Period = Nothing
        Else
            r.Period = R1("Period")
        End If
        If IsDBNull(R1("RefDate")) Then
            r.RefDate = Nothing
        Else
            r.RefDate = R1("RefDate")
        End If
        If IsDBNull(R1("RefToDr")) Then
            r.RefToDr = ""
        Else
            r.RefToDr = R1("RefToDr")
        End If
        If IsDBNull(R1("Address")) Then
            r.RefDrAddress = ""
        Else
            r.RefDrAddress = R1("Address")
        End If
        If IsDBNull(R1("RefdrID")) Then
            r.RefDrID = ""
        Else
            r.RefDrID = R1("RefdrID")
        End If
        If IsDBNull(R1("Name")) Then
            r.RefDrName = ""
        Else
            r.RefDrName = R1("Name")
        End If
        If IsDBNull(R1("reftodate")) Then
            r.RefToDate = Nothing
        Else
            r.RefToDate = R1("reftodate")
        End If
        ' RefToDr is read a second time here, so the trimmed value from this read is the one
        ' returned.
        If IsDBNull(R1("ReftoDr")) Then
            r.RefToDr = ""
        Else
            r.RefToDr = R1("ReftoDr").ToString.Trim
        End If
        If IsDBNull(R1("RefType")) Then
            r.ReferralType = Nothing
        Else
            r.ReferralType = R1("RefType")
        End If
        Return r
    End Function
    ''' <summary>
    ''' Walks the referral rows in returned order and stops at the first row that decides. A RefType
    ''' of 3 counts as valid, a row with no RefToDate ends the search as invalid, and a RefToDate
    ''' after the appointment counts as valid. A row ending on or before the appointment is passed
    ''' over: an appointment on day 10 with a first row ending on day 5 and a second row of RefType
    ''' 3 returns True.
    ''' </summary>
    Public Function hasValidReferral(ByVal patientId As String, ByVal appointmentDate As Date, _
                                     ByVal practitionerID As String) As Boolean
        For Each r As DataRow In SQL.getReferralsDS(patientId, practitionerID).Tables(0).Rows
            If r("RefType") = 3 Then Return True
            If IsDBNull(r("RefToDate")) Then Return False
            If r("RefToDate") > appointmentDate Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Writes one value under the given subkey of the program's HKEY_LOCAL_MACHINE key, creating
    ''' the subkey when OpenSubKey finds none; a Nothing value writes nothing. Failures are
    ''' published and shown in a message box, not raised, so callers carry on.
    ''' </summary>
    Public Sub SaveApplicationSetting(ByVal SubKey As String, ByVal valueName As String, ByVal valueSetting As Object)
        Try
            If Not IsNothing(valueSetting) Then
                Dim regkey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ElsaRix\pc Appointment Referral Checker\" & SubKey, True)
                If IsNothing(regkey) Then
                    regkey = Registry.LocalMachine.CreateSubKey("Software\ElsaRix\pc Appointment Referral Checker\" & SubKey)
                End If

                regkey.SetValue(valueName, valueSetting)
                regkey.Close()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            MsgBox("Unable to save application Setting: - " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the stored settings into the module fields through GetApplicationSetting's ByRef
    ''' Object parameter, which VB copies back into each typed field with conversion. Returns False
    ''' when Timestamp or TimestampHash is absent, as on a first run, where the subkey is created
    ''' and both locals stay Nothing. Any error, including GetApplicationSetting's 2003, is
    ''' published and raised again as 2005.
    ''' </summary>
    Public Function RetrieveAllApplicationSettings() As Boolean
        Try
            GetApplicationSetting("ApplicationSettings", "SMTPServer", gsSMTPServer)
            GetApplicationSetting("ApplicationSettings", "To", gsTo)
            GetApplicationSetting("ApplicationSettings", "CC", gsCC)
            GetApplicationSetting("ApplicationSettings", "BCC", gsBCC)
            GetApplicationSetting("ApplicationSettings", "From", gsFrom)
            GetApplicationSetting("ApplicationSettings", "Subject", gsSubject)
            GetApplicationSetting("ApplicationSettings", "FromDate", gFromDate)
            GetApplicationSetting("ApplicationSettings", "ToDate", gToDate)
            GetApplicationSetting("ApplicationSettings", "SendEmail", gSendEmail)

            ' Fields read with no default are set to Nothing when their value is absent, so a
            ' missing SendEmail gives False and a missing FromDate the minimum date.
            GetApplicationSetting("ApplicationSettings", "UserName", m_username)
            GetApplicationSetting("ApplicationSettings", "LicKey", m_LicenceKey)
            Dim tstamp As Object
            Dim tstamphash As Object
            GetApplicationSetting("ApplicationSettings", "Timestamp", tstamp)
            GetApplicationSetting("ApplicationSettings", "TimestampHash", tstamphash)
            ' UserName and the licence key are read a second time; the LicenceKey value read here
            ' replaces whatever LicKey gave, and becomes Nothing when LicenceKey is absent.
            GetApplicationSetting("ApplicationSettings", "UserName", m_username)
            GetApplicationSetting("ApplicationSettings", "LicenceKey", m_LicenceKey)
            ' If the subkey exists but the value does not, the report settings keep their
            ' defaults, so m_ReportDays stays 14.
            GetApplicationSetting("ApplicationSettings", "AppointmentDays", m_ReportDays, m_ReportDays)
            GetApplicationSetting("ApplicationSettings", "HighlightDays", m_HighlightDays, m_HighlightDays)
            GetApplicationSetting("ApplicationSettings", "HighlightColour", m_HighlightColour, m_HighlightColour)
            GetApplicationSetting("ApplicationSettings", "48HourHighlightColour", m_48HourHighlightColour, m_48HourHighlightColour)
            GetApplicationSetting("ApplicationSettings", "OmitPractitioners", m_OmitPractitioners, m_OmitPractitioners)
            If tstamp Is Nothing Or tstamphash Is Nothing Then Return False
            ' Timestamp holds an OLE Automation date number, whose whole part FromOADate reads as
            ' days and whose fraction as the time of day; TimestampHash is only tested for
            ' presence here.
            m_installDate = DateTime.FromOADate(tstamp)

            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Raise(2005, "Retrieve all application settings.", "Unable to retrieve all application settings.")
        End Try
    End Function

    ''' <summary>
    ''' Reads one value from the program's registry subkey into valueSetting. When the subkey is
    ''' missing it is created and valueSetting keeps the value the caller passed in, so
    ''' defaultSetting applies only when the subkey exists and the value does not. A failed creation
    ''' raises 2006, which the Catch turns into 2003 like every other error.
    ''' </summary>
    Public Sub GetApplicationSetting(ByVal SubKey As String, ByVal valueName As String, ByRef valueSetting As Object, Optional ByVal defaultSetting As Object = Nothing)
        Try
            Dim regkey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ElsaRix\pc Appointment Referral Checker\" & SubKey)
            If IsNothing(regkey) Then
                If Not CreateApplicationKey(SubKey, valueName) Then
                    Err.Raise(2006, "Get application setting", "Unable to retrieve setting - " & valueName)
                End If
            Else
                Dim storedValue As Object = regkey.GetValue(valueName)
                ' An absent value gives the caller's default, Nothing when none is passed.
                If IsNothing(storedValue) Then
                    valueSetting = defaultSetting
                Else
                    valueSetting = storedValue
                End If
                regkey.Close()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

            Err.Raise(2003, "Get application setting", "Unable to get application setting - " & valueName)
        End Try
    End Sub
    ''' <summary>
    ''' CreateSubKey also opens a subkey that already exists, so this succeeds either way; it
    ''' returns False instead of raising when no key comes back or an exception occurs.
    ''' </summary>
    Public Function CreateApplicationKey(ByVal SubKey As String, ByVal valuename As String) As Boolean

        Try

            Dim regkey As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\ElsaRix\pc Appointment Referral Checker\" & SubKey)
            If IsNothing(regkey) Then Return False
            regkey.Close()
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Must run before any AddReportEntry call. The text log is recreated empty, the HTML report is
    ''' replaced by a copy of the template, and hr is then opened in append mode so every later row
    ''' follows the template content.
    ''' </summary>
    Public Sub OpenReportFile()

        If IO.File.Exists(LogFileName) Then IO.File.Delete(LogFileName)
        sr = IO.File.CreateText(LogFileName)
        createHTMLReportFileHeader()
        OpenHTMLFile(hr)
    End Sub
    ''' <summary>
    ''' Closes whichever of the two writers has been opened.
    ''' </summary>
    Public Sub CloseReportFile()
        If Not IsNothing(hr) Then hr.Close()

        If Not IsNothing(sr) Then sr.Close()
    End Sub
    ''' <summary>
    ''' Appends the footer notes and closing tags and closes hr, so it belongs after the last report
    ''' entry; write errors are only published.
    ''' </summary>
    Public Sub outputHTMLTrailer()
        Try
            hr.WriteLine("<p class='highlightFooter'>Highlighted appointments occur in the next " & _
                            m_HighlightDays.ToString & " days.</p>")
            hr.WriteLine("<p class='TwoDayHighlightFooter'>Highlighted appointments occur in the next 48 hours.</p>")
            hr.WriteLine("<p class=""statusHeaderBold"">End of Report</p>")
            hr.WriteLine(" </body>  </html>")
            hr.Close()
        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Replaces the HTML report with the lines of "report template.htm" from the current directory;
    ''' a missing template throws, and OpenReportFile has no handler for it. The template carries
    ''' the &lt;!--name--&gt; markers that insertAtHTMLBookmark fills.
    ''' </summary>
    Private Sub createHTMLReportFileHeader()
        If System.IO.File.Exists(HTMLFileName) Then System.IO.File.Delete(HTMLFileName)

        Dim lines As String() = IO.File.ReadAllLines("report template.htm")
        IO.File.WriteAllLines(HTMLFileName, lines)
    End Sub
    ''' <summary>
    ''' ColorTranslator.ToHtml gives a named colour as its name and other colours as a #RRGGBB
    ''' string.
    ''' </summary>
    Public Function HTMLColour(ByVal colour As Color) As String
        Return ColorTranslator.ToHtml(colour)
    End Function
    ''' <summary>
    ''' Looks the text up as a colour name, so HTMLColour("Red") returns "Red".
    ''' </summary>
    Public Function HTMLColour(ByVal colour As String) As String
        Return ColorTranslator.ToHtml(Color.FromName(colour))
    End Function
    ''' <summary>
    ''' Fills the template's bookmarks in a fixed order: highlight colours, run date and start time,
    ''' mdwInfo's Version and MDDbPath, this program's version, registration details, the report
    ''' window and omitted practitioners. Each call also adds a line to BackupReport and the text
    ''' log, so both writers must already be open through OpenReportFile.
    ''' </summary>
    Public Sub PopulateHTMLReportHeader(ByVal RegisteredTo As String, ByVal RegistrationKey As String, _
                                       ByVal applicationName As String)
        Dim VersionAvailable As String
        Dim mdwInfo As New MDW.MDW
        Dim myVersionnumber As String
        ' Each colour is written into two bookmarks, one named for rows and one for the footer.
        AddReportEntry(sr, hr, BackupReport, "Processor", m_HighlightColour, 0, False, , , "rowwarningcolour")
        AddReportEntry(sr, hr, BackupReport, "Processor", m_HighlightColour, 0, False, , , "highlightfootercolour")
        AddReportEntry(sr, hr, BackupReport, "Processor", m_48HourHighlightColour, 0, False, , , "48hourowwarningcolour")
        AddReportEntry(sr, hr, BackupReport, "Processor", m_48HourHighlightColour, 0, False, , , "48hourhighlightfootercolour")
        AddReportEntry(sr, hr, BackupReport, "Processor", Date.Now.ToLongDateString, 0, False, , , "runDate")
        AddReportEntry(sr, hr, BackupReport, "Processor", Date.Now.ToLongTimeString, 0, False, , , "runStart")
        AddReportEntry(sr, hr, BackupReport, "CheckMDWBackup", mdwInfo.Version, 2, False, , , "mdwVersion")
        AddReportEntry(sr, hr, BackupReport, "CheckMDWBackup", mdwInfo.MDDbPath, 2, False, , , "hcnDB")
        ' myVersion gives "" when no loaded assembly matches applicationName, which the test below
        ' treats as older.
        VersionAvailable = GetLatestWebVersion("pc Appointment Referral Checker")
        myVersionnumber = myVersion(applicationName)
        ' When the web check gives "N/A", no version entry is written. Versions compare part by
        ' part as numbers; an unknown version of this program ("") counts as older.
        If VersionAvailable <> "N/A" Then
            If myVersionnumber = "" OrElse New Version(myVersionnumber) < New Version(VersionAvailable) Then
                myVersionnumber = myVersionnumber & " (Version " & VersionAvailable & " available for download)"
                AddReportEntry(sr, hr, BackupReport, "Processor", myVersionnumber, 0, False, , , "version")
            Else
                AddReportEntry(sr, hr, BackupReport, "Processor", myVersionnumber, 0, False, , , "version")
            End If
        End If
        AddReportEntry(sr, hr, BackupReport, "Main", RegisteredTo, 0, False, , , "registeredTo")
        AddReportEntry(sr, hr, BackupReport, "Main", RegistrationKey, 0, False, , , "registrationKey")
        ' With m_ReportDays at 14 this reads "14 days. Until " followed by today plus 14 days in
        ' the short date format.
        AddReportEntry(sr, hr, BackupReport, "Main", m_ReportDays.ToString & " days. Until " & Format(Date.Now.AddDays(m_ReportDays), "d"), 0, False, , , "appointmentDays")
        ' A slash-separated value such as "AB/CD/" loses its trailing slash and prints as "AB,
        ' CD".
        AddReportEntry(sr, hr, BackupReport, "Main", m_OmitPractitioners.TrimEnd("/"c).Replace("/", ", "), 0, False, , , "omitPractitioners")

    End Sub
    ''' <summary>
    ''' ByRef, so the caller's variable, including the module's hr when passed through, receives the
    ''' new writer; append mode keeps everything already in the file.
    ''' </summary>
    Private Sub OpenHTMLFile(ByRef hr As StreamWriter)
        hr = New StreamWriter(HTMLFileName, True)
    End Sub
    ''' <summary>
    ''' Writes one report line to the console, BackupReport, the HTML report and the text log, in
    ''' that order. The text line is the time, a space and a tab, then "* Error *" and a tab for
    ''' errors, one tab per level, the text, and for errors the name of the calling method. Error
    ''' entries also raise m_NumberOfErrors and set m_ErrorsRaised.
    ''' </summary>
    Public Sub AddReportEntry(ByRef sr As StreamWriter, ByRef hr As StreamWriter, ByRef BackupReport As ArrayList, _
                              ByVal Creator As String, ByVal ReportText As String, ByVal level As Integer, _
                              ByVal fError As Boolean, Optional ByVal InsertAtStart As Boolean = False, _
                              Optional ByVal tracing As Boolean = False, Optional ByVal Bookmark As String = "", _
                              Optional ByVal style As String = "", Optional ByVal isHTMLCode As Boolean = False)
        Dim st As New StackTrace
        Dim sf As StackFrame
        Dim source As String = ""
        ' Raising 2002 here stops the entry before any counter, list or file changes.
        If IsNothing(sr) Or IsNothing(hr) Then Err.Raise(2002, "AddReportEntry", "Error adding report entry, null file handle passed. ") : Exit Sub
        Dim i As Integer
        Dim Entry As String = DateTime.Now.ToLongTimeString & " " & vbTab
        If fError Then
            m_NumberOfErrors = m_NumberOfErrors + 1
            m_ErrorsRaised = True
            Entry = Entry & cErrorString & vbTab
        End If
        ' Int of an Integer is the level itself; zero or negative levels add no tabs, while level
        ' 2 puts two tabs before the text.
        For i = 1 To Int(level)
            Entry = Entry & vbTab
        Next
        Entry = Entry & ReportText
        If fError Then
            ' Frame 0 is this method, so frame 1 names the method that called AddReportEntry.
            sf = st.GetFrame(1)
            source = sf.GetMethod.Name
            Entry = Entry & vbTab & "Reported in: """ & source & """" & vbTab
        End If
        Console.WriteLine(Entry)
        ' The entry must be in BackupReport before the HTML and text writers run, because both
        ' read it back from the list by index.
        If InsertAtStart Then
            BackupReport.Insert(0, Entry)
        Else
            BackupReport.Add(Entry)
        End If
        addHTMLReportEntry(hr, BackupReport, Creator, ReportText, level, fError, InsertAtStart, tracing, _
                           Bookmark, style, isHTMLCode)
        OutputToFile(BackupReport, sr, InsertAtStart)

    End Sub
    ''' <summary>
    ''' Sends one message through System.Net.Mail with an optional single CC and BCC address, adding
    ''' the attachment only when the file exists, so an empty path sends without one. An empty
    ''' SMTPServer lets the parameterless SmtpClient take its host from configuration. Any failure,
    ''' including an address MailAddress cannot parse, is published and raised as 2002 with the
    ''' exception message.
    ''' </summary>
    Public Sub SendMailOneAttachment(ByVal From As String, ByVal sendTo As String, ByVal Subject As String, _
                           ByVal Body As String, Optional ByVal AttachmentFile As String = "", _
                           Optional ByVal CC As String = "", Optional ByVal BCC As String = "", _
                           Optional ByVal SMTPServer As String = "", Optional ByVal isHTML As Boolean = False)
        Try
            Dim CCaddress As System.Net.Mail.MailAddress
            Dim message As New System.Net.Mail.MailMessage(From, sendTo, Subject, Body)
            message.IsBodyHtml = isHTML
            If CC <> "" Then
                CCaddress = New System.Net.Mail.MailAddress(CC)
                message.CC.Add(CCaddress)
            End If
            If BCC <> "" Then
                CCaddress = New System.Net.Mail.MailAddress(BCC)
                message.Bcc.Add(CCaddress)
            End If
            Dim client As System.Net.Mail.SmtpClient
            If IO.File.Exists(AttachmentFile) Then
                Dim attachment As New System.Net.Mail.Attachment(AttachmentFile)
                message.Attachments.Add(attachment)
            End If
            If SMTPServer <> "" Then
                client = New System.Net.Mail.SmtpClient(SMTPServer)
            Else
                client = New System.Net.Mail.SmtpClient()
            End If
            client.Send(message)
            ' Disposing the message releases its attachment file too.
            message.Dispose()
            client.Dispose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Raise(2002, "Send Email", "Error sending email. " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Puts a CRLF after every ArrayList item, so {"a", "b"} becomes "a" CRLF "b" CRLF, then sends
    ''' through the string overload; the String loop variable converts each item.
    ''' </summary>
    Public Sub SendMailOneAttachment(ByVal From As String, ByVal sendTo As String, ByVal Subject As String, _
                               ByVal Body As ArrayList, Optional ByVal AttachmentFile As String = "", _
                               Optional ByVal CC As String = "", Optional ByVal BCC As String = "", _
                               Optional ByVal SMTPServer As String = "", Optional ByVal isHTML As Boolean = False)
        Dim bodyText As String = ""
        Dim line As String
        For Each line In Body
            bodyText = bodyText & line & vbCrLf

        Next
        SendMailOneAttachment(From, sendTo, Subject, bodyText, AttachmentFile, CC, BCC, SMTPServer, isHTML)

    End Sub
    ''' <summary>
    ''' Turns the newest BackupReport entry into HTML: raw text when isHTMLCode is set, a bookmark
    ''' fill when Bookmark is given, otherwise a three-column table row. The static currentHtmlline
    ''' counts every call for the whole run, so it equals the index of the entry just appended while
    ''' each call follows exactly one BackupReport addition; InsertAtStart reads index 0 instead.
    ''' </summary>
    Private Sub addHTMLReportEntry(ByRef sr As StreamWriter, ByRef BackupReport As ArrayList, _
                             ByVal Creator As String, ByVal ReportText As String, _
                             ByVal level As Integer, ByVal fError As Boolean, _
                             Optional ByVal InsertAtStart As Boolean = False, _
                             Optional ByVal tracing As Boolean = False, _
                             Optional ByVal Bookmark As String = "", Optional ByVal style As String = "", _
                             Optional ByVal isHTMLCode As Boolean = False)
        Static currentHtmlline As Integer
        ' Closing and reopening flushes everything written so far to disk, which
        ' insertAtHTMLBookmark needs before it reads the whole file; the reopened writer appends
        ' after existing content.
        If IsNothing(sr) Then
            OpenHTMLFile(sr)
        Else
            sr.Close()
            OpenHTMLFile(sr)
        End If
        If isHTMLCode Then
            sr.WriteLine(ReportText)
        Else
            Dim DateText As String
            Dim i As Integer
            Dim EntryText As String
            If InsertAtStart Then
                ' The text before the first tab is the time plus its trailing space; EntryText
                ' keeps that tab and everything after it.
                DateText = ((BackupReport.Item(0)).ToString).Remove(BackupReport.Item(0).ToString.IndexOf(vbTab))

                EntryText = BackupReport.Item(0).ToString.Substring(BackupReport.Item(0).ToString.IndexOf(vbTab))
            Else
                DateText = (BackupReport.Item(currentHtmlline).ToString).Remove(BackupReport.Item(currentHtmlline).ToString.IndexOf(vbTab))
                EntryText = BackupReport.Item(currentHtmlline).ToString.Substring(BackupReport.Item(currentHtmlline).ToString.IndexOf(vbTab))
            End If
            If fError = True Then
                ' For errors the entry starts with a tab, "* Error *" (9 characters) and a tab, so
                ' 9 + 2 = 11 characters are dropped to leave the level tabs and text.
                EntryText = EntryText.Remove(0, cErrorString.Length + 2)
            End If

            If Bookmark <> "" Then
                ' A bookmarked entry puts the raw ReportText, not the timestamped line, at the
                ' template marker and adds no table row.
                insertAtHTMLBookmark(sr, BackupReport, Creator, ReportText, level, fError, _
                                     InsertAtStart, tracing, Bookmark, style)
            Else
                For i = 1 To Int(level)
                    EntryText = vbTab & EntryText
                Next

                ' Level 1 gets an empty spacer row before it; levels 1 and -1 show the time in the
                ' second column with the header class, while other levels leave that column blank.
                If level = 1 Then
                    sr.WriteLine("<tr>")
                    sr.WriteLine("<td style=""width: 16px"">&nbsp;</td>")
                    sr.WriteLine("<td style=""width: 72px"">&nbsp;</td>")
                    sr.WriteLine("<td class=""text"">")
                    sr.WriteLine("</td>")
                    sr.WriteLine("</tr>")

                End If
                sr.WriteLine("<tr>")
                sr.WriteLine("<td style=""width: 16px"">&nbsp;</td>")
                If level = 1 Or level = -1 Then
                    sr.WriteLine("<td style=""width: 72px"">")
                    If style <> "" Then
                        sr.WriteLine("<span class='" & style & "'>")
                    End If
                    sr.WriteLine(DateText & "</td>")
                    sr.WriteLine("<td class=""header"">")
                Else
                    sr.WriteLine("<td style=""width: 72px"">&nbsp;</td>")
                    sr.WriteLine("<td class=""text"">")
                End If

                If fError Then
                    sr.WriteLine(" <span class=""ErrorText"">")
                End If
                If style <> "" Then
                    sr.WriteLine(" <span class=""" & style & """>")
                End If
                sr.WriteLine(EntryText)
                If fError Then
                    sr.WriteLine(" </span>")
                End If
                If style <> "" Then
                    sr.WriteLine(" </span>")
                End If
                sr.WriteLine("</td>")
                sr.WriteLine("</tr>")

            End If
        End If

        ' Incremented on every path, including bookmarks, raw HTML and InsertAtStart, to stay in
        ' step with OutputToFile's own counter.
        currentHtmlline = currentHtmlline + 1

    End Sub
    ''' <summary>
    ''' Replaces &lt;!--Bookmark--&gt; markers in the HTML report with ReportText by reading the
    ''' whole file, editing lines in memory and writing them all back. The writer is closed first so
    ''' buffered rows reach the file before it is read, and reopened in append mode at the end
    ''' through the ByRef parameter.
    ''' </summary>
    Public Sub insertAtHTMLBookmark(ByRef sr As StreamWriter, ByRef BackupReport As ArrayList, _
                      ByVal Creator As String, ByVal ReportText As String, _
                       ByVal level As Integer, ByVal fError As Boolean, _
                      Optional ByVal InsertAtStart As Boolean = False, _
                      Optional ByVal tracing As Boolean = False, _
                      Optional ByVal Bookmark As String = "", Optional ByVal Style As String = "")
        Dim bl As Integer = 0
        Dim currentCharacter As Integer = 0
        Dim lines() As String
        Dim bookmarkText As String = ""
        Dim cStyle, insertStyle As String
        cStyle = "<span style=""color: red"">"
        insertStyle = "<span class=""" & Style & """>"
        Dim InsertFrom As Integer = 0
        sr.Close()
        ' A Nothing ReportText returns before the file is read or rewritten.
        If IsNothing(ReportText) Then Exit Sub
        bookmarkText = "<!--" & Bookmark & "-->"

        lines = IO.File.ReadAllLines(HTMLFileName)
        Dim l As String
        For Each l In lines
            currentCharacter = l.IndexOf(bookmarkText)

            ' Only a marker found after the first character of a line is replaced, since IndexOf
            ' must be above 0; each line holding the marker has its first occurrence replaced.
            If currentCharacter > 0 Then

                lines(bl) = lines(bl).Remove(currentCharacter, bookmarkText.Length)
                lines(bl) = lines(bl).Insert(currentCharacter, ReportText)

                ' Error text is wrapped in a red span, and a given style span goes inside it: with
                ' style "s" and text "Tue" the marker becomes <span style="color: red"><span
                ' class="s">Tue</span></span>.
                If fError = True Then
                    lines(bl) = lines(bl).Insert(currentCharacter, cStyle)
                    lines(bl) = lines(bl).Insert(currentCharacter + cStyle.Length + ReportText.Length, "</span>")
                End If
                If Style <> "" Then
                    'first add the style tag before the text
                    InsertFrom = currentCharacter
                    If fError = True Then InsertFrom = InsertFrom + cStyle.Length
                    lines(bl) = lines(bl).Insert(InsertFrom, insertStyle)

                    'next insert the end heading tag
                    lines(bl) = lines(bl).Insert(InsertFrom + insertStyle.Length + ReportText.Length, "</span>")
                End If
            End If
            ' bl tracks the index of l, since For Each gives no index and the edits go into the
            ' array.
            bl = bl + 1
        Next

        ' WriteAllLines replaces the file, so this must happen while no writer holds it open.
        IO.File.WriteAllLines(HTMLFileName, lines)

        OpenHTMLFile(sr)

    End Sub
    ''' <summary>
    ''' Writes one BackupReport item to the text log; sr is passed by value, so the writer is used,
    ''' never replaced.
    ''' </summary>
    Public Sub OutputToFile(ByVal body As ArrayList, ByVal sr As StreamWriter, Optional ByVal InsertAtStart As Boolean = False)
        ' This index assumes exactly one new BackupReport item per call and writes only that item,
        ' which InsertAtStart puts at index 0.
        ' Flushing after each line keeps the text log complete up to the last entry if the run
        ' stops.
        Static currentLine As Integer
        Try
            sr.WriteLine(body(If(InsertAtStart, 0, currentLine)))

            currentLine = currentLine + 1

            sr.Flush()

        Catch ex As Exception
            ' Publishing keeps the original exception detail, since the raised 2004 carries only a
            ' fixed message.
            ExceptionManager.Publish(ex)
            Err.Raise(2004, "Output to file", "Unable to write output file.")
        End Try

    End Sub

    ''' <summary>
    ''' Delegates to pcAvailableVersions; PopulateHTMLReportHeader treats the result "N/A" as no web
    ''' version.
    ''' </summary>
    Private Function GetLatestWebVersion(ByVal productName As String) As String
        Dim newVersions As New ElsaRix.ApplicationForms.pcAvailableVersions
        Return newVersions.latestVersionOnWeb(productName)
    End Function
    Private Function myVersion(ByVal applicationName As String) As String
        Try
            Dim FullAssemblyList As [Assembly]() = System.Threading.Thread.GetDomain().GetAssemblies()
            Dim EachAssembly As [Assembly] = Nothing
            Dim q As Integer
            Dim ShortName As String
            For q = 0 To FullAssemblyList.Length - 1
                EachAssembly = FullAssemblyList(q)
                ShortName = EachAssembly.GetName.Name.ToString
                If ShortName.ToLower = applicationName.ToLower Then
                    Return EachAssembly.GetName.Version.ToString
                End If
            Next
            Return ""
        Catch ex As Exception
            AddReportEntry(sr, hr, BackupReport, "myVersion", ex.Message, 2, True)
            ExceptionManager.Publish(ex)
            Return ""
        End Try
    End Function
End Module
