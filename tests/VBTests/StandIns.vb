Imports System.IO

''' <summary>
''' What the tests read back from the stand-ins: the Maildir of the SMTP server that
''' stubs/servers.sh starts, and the folder of the program stand-in stubs/Opener.
''' </summary>
Public Module StandIns
    ''' <summary>
    ''' The AvailableVersions setting of ElsaRix.ApplicationForms. Mono's settings provider reads the
    ''' entry program's config file, which a test run does not have, so tests set the value here.
    ''' </summary>
    Public Property AvailableVersionsUrl As String
        Get
            Return CStr(Settings("pcApplicationForms_com_elsarix_availableVersions"))
        End Get
        Set(ByVal value As String)
            Settings("pcApplicationForms_com_elsarix_availableVersions") = value
        End Set
    End Property

    Private registryFolder As String

    ''' <summary>
    ''' Points Mono's registry at a fresh folder, and the clinical system stand-in at its sample.
    ''' Mono reads MONO_REGISTRY_PATH at its first registry access, so every test that reaches the
    ''' registry calls this first.
    ''' </summary>
    Public Sub UseFreshRegistry()
        If registryFolder Is Nothing Then
            registryFolder = Path.Combine(Path.GetTempPath(), "registry-" & Guid.NewGuid.ToString("N"))
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registryFolder)
            Environment.SetEnvironmentVariable("CLINICAL_SYSTEM_DATA", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "clinical-system.xml"))
        End If
    End Sub

    ''' <summary>
    ''' Makes the clinical system's database, clinical-system.db, in that folder as README says: the
    ''' OLE DB stand-in's schema.sql, then the rows given, through Debian's sqlite3.
    ''' </summary>
    Public Sub MakeDatabase(ByVal folder As String, ByVal rows As String)
        ' A database left in the built folder, as the README's own steps make one, is replaced.
        File.Delete(Path.Combine(folder, "clinical-system.db"))
        Dim sqlite As New ProcessStartInfo("sqlite3", "clinical-system.db") With {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardInput = True}
        Using run As Process = Process.Start(sqlite)
            run.StandardInput.Write(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")) & rows)
            run.StandardInput.Close()
            run.WaitForExit()
        End Using
    End Sub

    Public Const AvailableVersionsStandIn As String = "http://localhost:62516/availableversions.asmx"

    Private Function Settings() As System.Configuration.ApplicationSettingsBase
        Return CType(GetType(pcAvailableVersions).Assembly.GetType("ElsaRix.ApplicationForms.My.MySettings").GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
    End Function

    Public ReadOnly MailDir As String = If(Environment.GetEnvironmentVariable("MAILDIR"), "/tmp/pcarc-maildir")

    ''' <summary>The stored message with the given subject (and text), or Nothing.</summary>
    Public Function MailWithSubject(ByVal subject As String, Optional ByVal containing As String = "") As String
        Dim folder As String = Path.Combine(MailDir, "new")
        If Not Directory.Exists(folder) Then Return Nothing
        Return Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(m) m.Contains("Subject: " & subject) AndAlso m.Contains(containing))
    End Function

    ''' <summary>
    ''' The product and version that ElsaRix.ApplicationForms shows as Application.ProductName and
    ''' ProductVersion: under a test host Mono names them after the calling assembly.
    ''' </summary>
    Public ReadOnly FormsProduct As String = GetType(pcAbout).Assembly.GetCustomAttributes(GetType(System.Reflection.AssemblyProductAttribute), False).Cast(Of System.Reflection.AssemblyProductAttribute).Single.Product
    Public ReadOnly FormsVersion As String = GetType(pcAbout).Assembly.GetCustomAttributes(GetType(System.Reflection.AssemblyInformationalVersionAttribute), False).Cast(Of System.Reflection.AssemblyInformationalVersionAttribute).Single.InformationalVersion

    ''' <summary>
    ''' Puts a fresh opener folder first on PATH and links each address to the recorder, as
    ''' README says; returns the folder, whose opened.txt lists what was opened.
    ''' </summary>
    Public Function OpenerFor(ByVal ParamArray addresses() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "opener-" & Guid.NewGuid.ToString("N"))
        Dim recorder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "Opener", "record"))
        For Each address As String In addresses
            Dim link As String = (folder & "/" & address).Replace("//", "/")
            Directory.CreateDirectory(Path.GetDirectoryName(link))
            Process.Start(New ProcessStartInfo("ln", "-s """ & recorder & """ """ & link & """") With {.UseShellExecute = False}).WaitForExit()
        Next
        Environment.SetEnvironmentVariable("OPENER_DIR", folder)
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return folder
    End Function

    ''' <summary>
    ''' What the recorder in that opener folder was asked to open, once it holds that many lines or five
    ''' seconds have passed: Process.Start does not wait for the program it starts.
    ''' </summary>
    Public Function Opened(ByVal folder As String, ByVal count As Integer) As String()
        Dim log As String = Path.Combine(folder, "opened.txt")
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Do While waited.ElapsedMilliseconds < 5000 AndAlso (Not File.Exists(log) OrElse File.ReadAllLines(log).Length < count)
            Threading.Thread.Sleep(50)
        Loop
        Return If(File.Exists(log), File.ReadAllLines(log), {})
    End Function
End Module
