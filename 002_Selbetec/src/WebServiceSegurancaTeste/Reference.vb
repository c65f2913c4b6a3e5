' Wraps a single SOAP RPC operation, ServiceElroro, which sends an input XML string and a method
' name to a web service and gets a string reply. The client class reads its endpoint from
' application settings. It calls the operation either synchronously through Invoke or
' asynchronously through InvokeAsync. The asynchronous completion callback raises
' ServiceElroroCompleted with a ServiceElroroCompletedEventArgs. A private flag records whether
' UseDefaultCredentials was set by the caller, so the Url setter drops default credentials only
' when they were switched on automatically for a localhost endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebServiceSegurancaTeste
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="server.ServiceElroroBinding", [Namespace]:="urn:server.ServiceElroro")>  _
    Public Class serverServiceElroro
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private ServiceElroroOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were turned on by the constructor for a localhost
        ''' URL. Any assignment through UseDefaultCredentials sets it true for good.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = Global.Selbetec.My.MySettings.Default.Selbetec_WebReference_server_ServiceElroro
            ' For a localhost endpoint on port 1024 or higher, default credentials are enabled
            ' automatically and marked as not explicit. Otherwise the flag is set true, so later
            ' Url changes never alter credentials.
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
                ' The check reads the old URL before it is replaced. Credentials are cleared only
                ' when moving from an automatically credentialed localhost endpoint, such as
                ' localhost on port 8080, to a non-local one. Moving between two localhost
                ' endpoints leaves them on.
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
                ' Marks the value as chosen by the caller, so the Url setter never overrides it
                ' afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event ServiceElroroCompleted As ServiceElroroCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:server.ServiceElroro#ServiceElroro", RequestNamespace:="urn:server.ServiceElroro", ResponseNamespace:="urn:server.ServiceElroro")>  _
        Public Function ServiceElroro(ByVal XMLEntrada As String, ByVal Metodo As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
            ' The two arguments are sent in this order as the RPC parameters. The single string
            ' reply comes back as the first element of the results array.
            Dim results() As Object = Me.Invoke("ServiceElroro", New Object() {XMLEntrada, Metodo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ServiceElroroAsync(ByVal XMLEntrada As String, ByVal Metodo As String)
            Me.ServiceElroroAsync(XMLEntrada, Metodo, Nothing)
        End Sub
        
        Public Overloads Sub ServiceElroroAsync(ByVal XMLEntrada As String, ByVal Metodo As String, ByVal userState As Object)
            ' The callback delegate is created on the first asynchronous call and reused for every
            ' later one.
            If (Me.ServiceElroroOperationCompleted Is Nothing) Then
                Me.ServiceElroroOperationCompleted = AddressOf Me.OnServiceElroroOperationCompleted
            End If
            Me.InvokeAsync("ServiceElroro", New Object() {XMLEntrada, Metodo}, Me.ServiceElroroOperationCompleted, userState)
        End Sub
        
        Private Sub OnServiceElroroOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completion is dropped and its result or error is never
            ' surfaced.
            If (Not (Me.ServiceElroroCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServiceElroroCompleted(Me, New ServiceElroroCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' userState must be the same object passed to ServiceElroroAsync to cancel that call.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns true only when the host equals localhost, ignoring case, and the port is 1024 or
        ''' more. A numeric loopback address or a lower port gives false. A non-empty string that is
        ''' not an absolute URI makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0")>  _
    Public Delegate Sub ServiceElroroCompletedEventHandler(ByVal sender As Object, ByVal e As ServiceElroroCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ServiceElroroCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these arguments, passing the raw results
        ''' array from the completed invocation.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so a reply is returned only for a
                ' successful call. The reply string is the first element of results.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
