' Writes a plain-text diagnostics report beside the executable, replacing any earlier one. The
' report holds a timestamp, application and OS details, two registry trees and every assembly
' loaded in the current AppDomain. CompileDiagnostics drives the report: WriteRegistrySettings
' opens a root key in the hive chosen by a constant, and printKey walks that key recursively in a
' "[key]" / "name"="value" layout. When handleUi is True the user is told where the file is and
' may open it in pcViewDiagnostics, which receives SMTPServer. Failures are published through
' ExceptionManager and raised again as error 2002.
Option Strict On
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class pcDiagnostics
    ''' <summary>
    ''' Hive selectors passed down to WriteRegistrySettings and printKey; any value other than
    ''' LocalMachine is treated as the current user.
    ''' </summary>
    Private Const LocalMachine As Integer = 0
    Private Const CurrentUser As Integer = 1
    ''' <summary>
    ''' Defaults to True; set it to False to compile the report with no message boxes.
    ''' </summary>
    Private m_HandleUI As Boolean = True
    Private m_SMTPServer As String

    Public Property handleUi() As Boolean
        Get
            Return m_HandleUI
        End Get
        Set(ByVal Value As Boolean)
            m_HandleUI = Value
        End Set
    End Property

    Public Property SMTPServer() As String
        Get
            Return m_SMTPServer
        End Get
        Set(ByVal Value As String)
            m_SMTPServer = Value
        End Set
    End Property

    Public Sub CompileDiagnostics()
        Dim fs As StreamWriter = Nothing
        Dim OSInfo As New pcOSVersion
        Try
            ' CreateText overwrites the file; for C:\App\app.exe the report goes to
            ' C:\App\app.exe.Diagnostics.
            fs = File.CreateText(Application.ExecutablePath & ".Diagnostics")
            fs.WriteLine(DateTime.Now.ToLongDateString & " " & DateTime.Now.ToLongTimeString)

            ' Write application details to the diagnostics file
            fs.WriteLine("")
            fs.WriteLine("Application Details")
            fs.WriteLine("-------------------")
            fs.WriteLine("Application Name: " & Application.ProductName)
            fs.WriteLine("Application Version: " & Application.ProductVersion)
            fs.WriteLine(OSInfo.OSNameAndVersion)
            If OSInfo.isTerminalServicesSession = True Then
                fs.WriteLine("Running under Terminal Services")
            End If
            fs.WriteLine("Machine Name: " & System.Environment.MachineName)

            ' Write out registry settings
            fs.WriteLine("")
            fs.WriteLine("Registry Settings")
            fs.WriteLine("-----------------")
            WriteRegistrySettings("Software\ElsaRix\" & Application.ProductName, fs, LocalMachine)
            fs.WriteLine("")
            ' The CurrentUser location where the VB SaveSetting function stores values for this
            ' application.
            WriteRegistrySettings("Software\VB and VBA Program Settings\" & Application.ProductName, fs, CurrentUser)

            ' Write out loaded assemblies to the diagnostics file
            fs.WriteLine("")
            fs.WriteLine("Loaded Assemblies")
            fs.WriteLine("-----------------")
            Dim assemblies() As System.Reflection.Assembly = System.Threading.Thread.GetDomain().GetAssemblies
            Dim currentAssembly As System.Reflection.Assembly = Nothing
            Dim I As Integer
            For I = 0 To assemblies.Length - 1
                currentAssembly = assemblies(I)
                ' WriteLine already ends the line, so the extra CrLf leaves a blank line after
                ' each assembly.
                fs.WriteLine(currentAssembly.GetName().Name & " Version - " & currentAssembly.GetName().Version.ToString & Chr(13) & Chr(10))
            Next

            ' Closing flushes the writer, so the viewer opened below sees the whole report.
            fs.Close()
            If m_HandleUI = True Then
                If MsgBox("A diagnostic file has been created. See " & Application.ExecutablePath & ".Diagnostics." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Do you wish to view this file?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Diagnostics Created") = MsgBoxResult.Yes Then
                    Dim vd As New pcViewDiagnostics
                    vd.SMTPServer = m_SMTPServer
                    vd.LogFile = Application.ExecutablePath & ".Diagnostics"
                    vd.ShowDialog()
                End If
            End If
        Catch ex As Exception
            If m_HandleUI = True Then
                MsgBox("A partial diagnostic file has been created. See " & Application.ExecutablePath & ".Diagnostics", MsgBoxStyle.Exclamation, "Diagnostics Created")
            End If
            ' On failure the writer is still closed so the partial content reaches disk and the
            ' file handle is released.
            If fs IsNot Nothing Then fs.Close()
            ExceptionManager.Publish(ex)
            ' The error is raised again after the message, so the caller still sees the failure.
            Err.Raise(2002, "Send Email", "Error sending email. " & ex.Message)
        End Try
    End Sub

    Private Sub WriteRegistrySettings(ByVal keyName As String, ByVal fs As StreamWriter, ByVal location As Integer)
        ' Write out the user settings
        Try
            Dim RegKey As RegistryKey
            If location = LocalMachine Then
                ' OpenSubKey returns Nothing for a missing key, and printKey then writes nothing
                ' for that tree.
                RegKey = Registry.LocalMachine.OpenSubKey(keyName)
            Else
                RegKey = Registry.CurrentUser.OpenSubKey(keyName)
            End If
            printKey(RegKey, fs, location)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Raise(2002, "WriteRegistrySettings", "Error writing registry setting. " & ex.Message)
        End Try
    End Sub

    Private Sub printKey(ByVal Key As RegistryKey, ByVal fs As StreamWriter, ByVal location As Integer)
        Dim RegKey As RegistryKey
        Dim RegKeyName As String
        If Key Is Nothing Then Exit Sub
        ' Print the key header.
        fs.WriteLine("")
        fs.WriteLine("[" & Key.Name & "]")
        fs.WriteLine("")
        ' Print each value.

        Dim aValueName As String
        For Each aValueName In Key.GetValueNames
            ' Line breaks inside values become <Cr><Lf>, so each value stays on one line of the
            ' report.
            fs.WriteLine("""" & aValueName & """=""" & Key.GetValue(aValueName).ToString.Replace(ControlChars.CrLf, "<Cr><Lf>") & """")
        Next
        ' Print each subkey.
        If Key.SubKeyCount <> 0 Then
            Dim aKeyName As String
            For Each aKeyName In Key.GetSubKeyNames
                ' Key.Name includes the hive, e.g. "HKEY_CURRENT_USER\Software\X"; cutting at the
                ' first backslash gives "Software\X", and each child is reopened relative to the
                ' same hive as "Software\X\child".
                RegKeyName = Key.Name.Substring(Key.Name.IndexOf("\") + 1)
                If location = LocalMachine Then
                    RegKey = Registry.LocalMachine.OpenSubKey(RegKeyName & "\" & aKeyName)
                Else
                    RegKey = Registry.CurrentUser.OpenSubKey(RegKeyName & "\" & aKeyName)
                End If
                ' Depth-first recursion; each child key is closed by its own call.
                printKey(RegKey, fs, location)
            Next
        End If
        ' This also closes the root key opened in WriteRegistrySettings.
        Key.Close()

    End Sub
End Class
