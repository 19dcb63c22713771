' Wraps one remote SOAP RPC operation, operinfo, which sends three strings and returns one string,
' callable either blocking or asynchronously. The endpoint address comes from the application
' settings when the client is built. The Url and UseDefaultCredentials properties share a flag so
' that default credentials switched on automatically for a local endpoint are switched off again
' when the address moves elsewhere. The async path registers one completion callback, hands the
' call to the base class, then turns the outcome into an operinfoCompleted event whose Result
' property rethrows any error.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace opinfofile
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="serv.torvoviknetBinding", [Namespace]:="urn:serv.torvoviknet")>  _
    Partial Public Class servtorvoviknet
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the async call, created on first use and then reused for every
        ''' later call.
        ''' </summary>
        Private operinfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself turned default credentials on for a local
        ''' endpoint, which lets the Url setter tell that automatic choice apart from one the caller
        ''' made.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = Global.webxml.My.MySettings.Default.webxml_opinfofile_serv_torvoviknet
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Turns default credentials off only when moving from a local address to a
                ' non-local one while the local setting is still the automatic one. Moving from
                ' localhost:8080 to a remote host drops it, but an explicit caller setting is
                ' kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marks the choice as explicit so that later changes to Url leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event operinfoCompleted As operinfoCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:server.operinfo#narq", RequestNamespace:="urn:server.operinfo", ResponseNamespace:="urn:server.operinfo")>  _
        Public Function operinfo(ByVal autentica As String, ByVal gxml As String, ByVal narq As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' Invoke returns the decoded response parts as an array, and the single string result
            ' is element 0.
            Dim results() As Object = Me.Invoke("operinfo", New Object() {autentica, gxml, narq})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub operinfoAsync(ByVal autentica As String, ByVal gxml As String, ByVal narq As String)
            Me.operinfoAsync(autentica, gxml, narq, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub operinfoAsync(ByVal autentica As String, ByVal gxml As String, ByVal narq As String, ByVal userState As Object)
            If (Me.operinfoOperationCompleted Is Nothing) Then
                Me.operinfoOperationCompleted = AddressOf Me.OnoperinfoOperationCompleted
            End If
            Me.InvokeAsync("operinfo", New Object() {autentica, gxml, narq}, Me.operinfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnoperinfoOperationCompleted(ByVal arg As Object)
            ' With no handler subscribed the outcome, including any error, is simply dropped.
            If (Not (Me.operinfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent operinfoCompleted(Me, New operinfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws on a relative or malformed address, so such a Url fails
            ' here instead of returning false.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub operinfoCompletedEventHandler(ByVal sender As Object, ByVal e As operinfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class operinfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws when the call failed or was cancelled, so the results array is read only
                ' after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
