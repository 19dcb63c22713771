Option Strict Off
Option Explicit On

Namespace serverftp

    '''<remarks>Proxy of the ftpserver.php service: opergrupo answers the FTP setup of a company.</remarks>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="servidor.torvoviknetBinding", [Namespace]:="urn:servidor.torvoviknet")>  _
    Partial Public Class servidortorvoviknet
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The address comes from the application settings when the proxy is built, so each new
        ''' instance uses whatever value the settings hold then.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.webxml.My.MySettings.Default.webxml_serverftp_servidor_torvoviknet
        End Sub

        ''' <summary>
        ''' This is an RPC-style SOAP call. The three strings go out in this order as the request
        ''' parts, and the reply part named "return" is read back as text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:server.opergrupo#opergrupo", RequestNamespace:="urn:server.opergrupo", ResponseNamespace:="urn:server.opergrupo")>  _
        Public Function opergrupo(ByVal autentica As String, ByVal gxml As String, ByVal narq As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' Invoke is synchronous and blocks until the reply arrives. A SOAP fault comes back as
            ' an exception, not as a value.
            Dim results() As Object = Me.Invoke("opergrupo", New Object() {autentica, gxml, narq})
            ' Only the first result is used, cast to String.
            Return CType(results(0),String)
        End Function
    End Class
End Namespace
