Option Strict Off
Option Explicit On

Namespace serversds

    '''<remarks>Proxy of the cliinfo.php service: opercliinfo answers the licence of a CNPJ.</remarks>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="server.torvoviknetBinding", [Namespace]:="urn:server.torvoviknet")>  _
    Partial Public Class servertorvoviknet
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The endpoint is read from the settings at construction, so the settings must hold the
        ''' address before the proxy is created.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.webxml.My.MySettings.Default.webxml_serversds_server_torvoviknet
        End Sub

        ''' <summary>
        ''' The call is SOAP RPC style: autentica, gxml and narq are sent in that order, and the
        ''' part named "return" is the answer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:server.opercliinfo#opercliinfo", RequestNamespace:="urn:server.opercliinfo", ResponseNamespace:="urn:server.opercliinfo")>  _
        Public Function opercliinfo(ByVal autentica As String, ByVal gxml As String, ByVal narq As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' The call blocks until the service replies. A fault is raised as an exception rather
            ' than returned.
            Dim results() As Object = Me.Invoke("opercliinfo", New Object() {autentica, gxml, narq})
            ' The answer is the first element of the results, converted to String.
            Return CType(results(0),String)
        End Function
    End Class
End Namespace
