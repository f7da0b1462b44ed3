Option Strict On
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace com.elsarix

    ''' <summary>
    ''' Proxy of the AvailableVersions web service. The address comes from the setting
    ''' pcApplicationForms_com_elsarix_availableVersions, so a program's config file can point it
    ''' at another server.
    ''' </summary>
    <WebServiceBinding(Name:="AvailableVersionsSoap", [Namespace]:="http://tempuri.org/")> _
    Partial Public Class availableVersions
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Me.Url = Global.ElsaRix.ApplicationForms.My.MySettings.Default.pcApplicationForms_com_elsarix_availableVersions
        End Sub

        <SoapDocumentMethod("http://tempuri.org/LatestVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function LatestVersion(ByVal applicationName As String) As String
            Dim results() As Object = Me.Invoke("LatestVersion", New Object() {applicationName})
            Return CStr(results(0))
        End Function
    End Class
End Namespace
