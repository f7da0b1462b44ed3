Imports System.IO

''' <summary>
''' Tests the HTML report and log that processor writes, in a fresh temporary folder for each test.
''' The constructor copies the report template into that folder and makes it the current folder
''' before OpenReportFile, so the report and log files are created there. Dispose closes them and
''' restores the starting folder. Add sends each entry through AddReportEntry together with the log
''' writer, the HTML writer and the backup list. Page flushes the HTML writer before reading the
''' file, so buffered text is included.
''' </summary>
Public Class ReportWriterTests
    Implements IDisposable

    ''' <summary>
    ''' Saved so that Dispose can put the current folder back for the tests that follow.
    ''' </summary>
    Private ReadOnly startFolder As String = Environment.CurrentDirectory
    Private ReadOnly nl As String = Environment.NewLine

    Public Sub New()
        UseFreshRegistry()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        ' The template comes from the build output folder. The first test expects the new page to
        ' begin with its text.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "report template.htm"), Path.Combine(folder, "report template.htm"))
        Environment.CurrentDirectory = folder
        processor.OpenReportFile()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        processor.CloseReportFile()
        Environment.CurrentDirectory = startFolder
    End Sub

    Private Sub Add(ByVal text As String, ByVal level As Integer, Optional ByVal isError As Boolean = False, Optional ByVal bookmark As String = "", Optional ByVal style As String = "", Optional ByVal isHTML As Boolean = False)
        ' Only the arguments the tests vary are exposed; the source name and the two False flags
        ' are the same for every entry.
        processor.AddReportEntry(processor.sr, processor.hr, processor.BackupReport, "Test", text, level, isError, False, False, bookmark, style, isHTML)
    End Sub

    Private Function Page() As String
        ' Without the flush, the file would lack entries still held in the writer's buffer.
        processor.hr.Flush()
        Return File.ReadAllText(processor.HTMLFileName)
    End Function

    <Fact>
    Public Sub EntriesBecomeRowsAndLogLines()
        Assert.StartsWith(File.ReadAllText("report template.htm"), Page())
        ' The counter is read first because it is shared across tests; only the error entry should
        ' raise it, by one.
        Dim errorsBefore As Integer = processor.m_NumberOfErrors
        Add("Level one text", 1)
        Add("Level zero text", 0)
        Add("Broken", 0, True)
        Add("<tr><td>raw</td></tr>", 1, isHTML:=True)

        Dim html As String = Page()
        Assert.Contains("<td class=""text"">" & nl & "</td>" & nl & "</tr>" & nl & "<tr>", html)
        ' A level 1 entry goes in a header cell indented by three tabs, while a level 0 entry goes
        ' in a text cell after a 72-pixel spacer cell.
        Assert.Contains("<td class=""header"">" & nl & vbTab & vbTab & vbTab & "Level one text", html)
        Assert.Contains("<td style=""width: 72px"">&nbsp;</td>" & nl & "<td class=""text"">" & nl & vbTab & "Level zero text", html)
        ' An error entry is wrapped in the ErrorText span and names the method it came from, here
        ' Add.
        Assert.Contains(" <span class=""ErrorText"">" & nl & "Broken" & vbTab & "Reported in: ""Add""", html)
        ' HTML entries are written raw, on a line of their own, at the current end of the page.
        Assert.EndsWith(nl & "<tr><td>raw</td></tr>" & nl, html)
        Assert.Equal(errorsBefore + 1, processor.m_NumberOfErrors)

        processor.sr.Flush()
        Dim log() As String = File.ReadAllLines(processor.LogFileName)
        ' The fresh log holds exactly the last four backup entries, so each Add wrote one log line
        ' and appended the same line to the backup list.
        Assert.Equal(processor.BackupReport.GetRange(processor.BackupReport.Count - 4, 4).Cast(Of String), log)
        ' The third line is the error entry, marked with the error prefix.
        Assert.Contains("* Error *" & vbTab & "Broken", log(2))
    End Sub

    <Fact>
    Public Sub BookmarksFillTheirPlaceholderInPlace()
        ' This copy of the hcnDB placeholder is added as raw HTML. It is expected to stay
        ' unchanged when the hcnDB bookmark below fills the template's own placeholder.
        Add("<!--hcnDB--> at the start of a line", 0, isHTML:=True)
        Add("12 March", 0, bookmark:="runDate")
        Add("10:00", 0, bookmark:="runStart", style:="statusHeaderBold")
        ' An error bookmark with a style nests the styled span inside a red span.
        Add("9.9", 2, True, bookmark:="mdwVersion", style:="header")
        Add("CLINIC\HCN", 2, bookmark:="hcnDB")

        Dim html As String = Page()
        Assert.Contains("Run on 12 March at <span class=""statusHeaderBold"">10:00</span></p>", html)
        Assert.Contains("MDW version: <span style=""color: red""><span class=""header"">9.9</span></span> Database: CLINIC\HCN</p>", html)
        Assert.Contains(nl & "<!--hcnDB--> at the start of a line" & nl, html)
    End Sub

    <Fact>
    Public Sub PopulateHTMLReportHeaderFillsTheHeader()
        processor.m_HighlightColour = "#ff0000"
        processor.m_48HourHighlightColour = "#00ff00"
        processor.m_ReportDays = 14
        processor.m_OmitPractitioners = "A1/B2/"
        ' The colours, days and omitted practitioners feed the style rules and header lines
        ' asserted below. AvailableVersionsStandIn is expected to report a newer version.
        AvailableVersionsUrl = AvailableVersionsStandIn
        processor.PopulateHTMLReportHeader("Example Clinic", "ABCD", "pcProcessor")

        Dim html As String = Page()
        Assert.Contains(".RowWarning { color: #ff0000; }", html)
        Assert.Contains(".highlightFooter { color: #ff0000; }", html)
        Assert.Contains(".TwoDayRowWarning { color: #00ff00; }", html)
        Assert.Contains(".TwoDayHighlightFooter { color: #00ff00; }", html)
        Assert.DoesNotContain("<!--runDate-->", html)
        Assert.DoesNotContain("<!--runStart-->", html)
        Assert.Contains("MDW version: 3.12.1 Database: clinical-system.db</p>", html)
        Assert.Contains("Version: 1.0.0.0 (Version 1.1.0.0 available for download)</p>", html)
        Assert.Contains("Registered to: Example Clinic Key: ABCD</p>", html)
        Assert.Contains("Appointments for the next 14 days. Until " & Format(Date.Now.AddDays(14), "d") & "</p>", html)
        ' The slash-terminated list is shown comma-separated, with no trailing separator.
        Assert.Contains("Practitioners omitted: A1, B2</p>", html)

        processor.OpenReportFile()
        Try
            ' The lookup at port 1 is expected to fail, leaving the version placeholder in the
            ' page. Finally restores the address for later tests.
            AvailableVersionsUrl = "http://localhost:1/availableversions.asmx"
            processor.PopulateHTMLReportHeader("Example Clinic", "ABCD", "pcProcessor")
            Assert.Contains("Version: <!--version--></p>", Page())
        Finally
            AvailableVersionsUrl = AvailableVersionsStandIn
        End Try
    End Sub

    <Fact>
    Public Sub outputHTMLTrailerEndsThePage()
        processor.m_HighlightDays = 7
        processor.outputHTMLTrailer()
        Dim html As String = File.ReadAllText(processor.HTMLFileName)
        ' The highlight day count appears in the footer note, and the page ends with the closing
        ' body and html tags.
        Assert.Contains("<p class='highlightFooter'>Highlighted appointments occur in the next 7 days.</p>", html)
        Assert.EndsWith("<p class=""statusHeaderBold"">End of Report</p>" & nl & " </body>  </html>" & nl, html)
    End Sub
End Class
