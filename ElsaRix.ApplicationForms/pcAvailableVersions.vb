Imports ElsaRix.ApplicationForms.com.elsarix

Public Class pcAvailableVersions
    Private m_LastApplicationName As String = ""
    Private m_LastVersionOnWeb As String = ""

    ''' <summary>
    ''' Never throws: any failure, including an unreachable service, returns "N/A". The name is
    ''' stored first, so after a failure the stored version is stale.
    ''' </summary>
    Public Function latestVersionOnWeb(ByVal applicationName As String) As String
        ' Go back to the web to check if there has been a newer version released
        Dim pws As availableVersions
        Try
            pws = New availableVersions
            m_LastApplicationName = applicationName
            m_LastVersionOnWeb = pws.LatestVersion(applicationName)
            Return m_LastVersionOnWeb
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function
End Class
