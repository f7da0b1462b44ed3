Option Explicit On 
Option Strict On

Imports GetProductInfo

'========================================================================
'
'pcOSVersion.vb
'
' Control to Get the version of Windows that the machine is running
'========================================================================

''' <summary>
''' Summary of pcOSVersion.
''' </summary>
Public Class pcOSVersion
    ''' <summary>
    ''' Index passed to GetSystemMetrics to ask whether the process is running in a remote desktop
    ''' (Terminal Services) session.
    ''' </summary>
    Private Const SM_REMOTESESSION As Integer = &H1000

    ''' <summary>
    ''' Win32 GetSystemMetrics from user32. Only isTerminalServicesSession calls it, always with the
    ''' remote-session index.
    ''' </summary>
    <System.Runtime.InteropServices.DllImportAttribute("user32", entrypoint:="GetSystemMetrics", CharSet:= _
    Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetSystemMetrics(ByVal value As Integer) As Integer
    End Function

    Private Const PRODUCT_ULTIMATE As Integer = &H1

    <System.Runtime.InteropServices.DllImportAttribute("Kernel32.dll", entrypoint:="GetProductInfo", CharSet:= _
    Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetProductInfo( _
        ByVal osMajorVersion As Integer, ByVal osMinorVersion As Integer, _
        ByVal spMajorVersion As Integer, ByVal spMinorVersion As Integer, _
        ByRef edition As Double) As Boolean
    End Function

    Public Sub New()

    End Sub 'New

    ''' <summary>
    ''' Maps the platform and version numbers from Environment.OSVersion to a display name. Other
    ''' methods here test the start or end of this string, so renaming a returned value changes
    ''' their answers.
    ''' </summary>
    Public Function OSName() As String
        'uses PID.PlatformID to get the OS major version

        Select Case System.Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                '95,98,ME
                Select Case System.Environment.OSVersion.Version.Minor
                    Case 0
                        Return "Windows 95"
                    Case 10
                        Return "Windows 98"
                    Case 90
                        Return "Windows ME"
                    Case Else
                        Return "Unknown"
                End Select
            Case PlatformID.Win32NT
                'NT.2000.XP
                Select Case System.Environment.OSVersion.Version.Major
                    Case 3
                        Return "NT 3.51"
                    Case 4
                        Return "NT 4.0"
                    Case 5

                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                Return "Windows 2000"
                            Case 1
                                Return "Windows XP"
                            Case 2
                                Return "Windows 2003"
                        End Select

                    Case 6
                        ' Major version 6 is named from productInfo. When that text starts with
                        ' "Vista" it is returned alone; otherwise it gets the prefix "Windows 2008
                        ' ".
                        If isRunningOnVista() Then
                            Return Me.productInfo
                        Else
                            Return "Windows 2008 " & productInfo()
                        End If
                    Case Else
                        Return "Unknown"
                End Select
            Case PlatformID.WinCE
                Return "Win CE"
            Case Else
                Return "Unknown"
        End Select

    End Function  'OSName

    ''' <summary>
    ''' Joins the name with the service pack text, giving for example "Windows XP - Service Pack 3".
    ''' With no service pack installed, ServicePack is an empty string and the result ends in " - ".
    ''' </summary>
    Public Function OSNameAndVersion() As String

        'uses PID.PlatformID to get the OS major version

        'start with the OS name
        Dim s As String
        s = ""

        'Get the osversion name and service pack
        s = s & OSName()
        s = s & " - "
        s = s & System.Environment.OSVersion.ServicePack

        Return s


    End Function 'OSNameAndVersion

    ''' <summary>
    ''' Appends the full version as major.minor.build.revision, giving for example "Windows XP -
    ''' Service Pack 3 - 5.1.2600.0".
    ''' </summary>
    Public Function OSNameAndVersionAndBuild() As String
        'start with the OS name
        Dim s As String
        s = ""

        'calls the OSNameAndVersion function and then adds the build number
        s = s & OSNameAndVersion()
        s = s & " - "
        s = s & System.Environment.OSVersion.Version.ToString

        Return s

    End Function 'OSNameAndVersionAndBuild

    Public Function isTerminalServicesSession() As Boolean

        ' Returns True only when GetSystemMetrics returns exactly 1 for the remote-session index;
        ' any other value gives False.
        If GetSystemMetrics(SM_REMOTESESSION) = 1 Then
            Return True
        Else
            Return False
        End If

    End Function 'isTerminalServicesSession

    Public Function IsRunningOnXP() As Boolean

        ' Matches only the "Windows XP" name that OSName returns for NT 5.1.
        Return Me.OSName.EndsWith("XP")

    End Function 'IsRunningOnXP

    Public Function isRunningOn2003() As Boolean

        ' Matches only the "Windows 2003" name that OSName returns for NT 5.2.
        Return Me.OSName.EndsWith("2003")

    End Function 'isRunningOn2003

    Public Function isRunningOnVista() As Boolean

        ' Decides by the product type text rather than the version number, so the answer depends
        ' only on what VistaSystemInfo reports.
        Return Me.productInfo.StartsWith("Vista")

    End Function 'isRunningnOnVista

    Public Function isRunningOn2008() As Boolean

        ' True when the product type is anything other than "Undefined" and does not start with
        ' "Vista". Because And does not short-circuit, productInfo is evaluated twice here.
        If Me.productInfo() <> "Undefined" And Not isRunningOnVista() Then
            Return True
        Else
            Return False
        End If

    End Function 'isRunningOn2008

    Public Function productInfo() As String

        ' Converts the product type reported by VistaSystemInfo.GetProductType to text and
        ' replaces underscores with spaces, so a name with underscores reads as separate words.
        ' The "Vista" and "Undefined" checks elsewhere compare against this text.
        Return VistaSystemInfo.GetProductType.ToString.Replace("_", " ")

    End Function 'productInfo


End Class 'Class pcOSVersion
