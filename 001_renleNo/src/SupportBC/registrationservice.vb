Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SupportBC

    ''' <summary>
    ''' Client of the registration web service (SOAP). Its address is the setting
    ''' renleNo_MibeVel_registrationservice.
    ''' </summary>
    <WebServiceBinding(Name:="registrationserviceSoap", [Namespace]:="http://tempuri.org/")> _
    Public Class registrationservice
        Inherits SoapHttpClientProtocol

        Public Sub New()
            Url = My.MySettings.Default.renleNo_MibeVel_registrationservice
        End Sub

        ''' <summary>Registers the application; 1 is success, -1 to -5 name the refusal.</summary>
        <SoapDocumentMethod("http://tempuri.org/RegistrationService", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function RegistrationService(ByVal RI As RegistrationInformation) As Integer
            Return CInt(Invoke("RegistrationService", New Object() {RI})(0))
        End Function
    End Class

    <XmlType([Namespace]:="http://tempuri.org/")> _
    Public Class RegistrationInformation
        Public AppGUID As Guid
        Public ApplicationKey As String
        Public CustomerName As String
        Public SerialNumber As String
        Public Status As String
    End Class

End Namespace
