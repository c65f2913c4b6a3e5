' Exposes a SOAP web service to the program through WCF, with operations to look up and persist
' clients and suppliers. The contract interface declares the four operations, and the client class
' implements it by forwarding each request object to the WCF channel. For each operation the class
' also has a string-based overload that wraps its arguments in a request body, sends it through
' the contract, and returns the single string result from the response body. All payloads and
' results cross the wire as plain strings.
Imports System.ComponentModel

Namespace sa_cad_webservice

    ''' <summary>
    ''' ConfigurationName is the contract name that endpoint entries in the application
    ''' configuration must use for this client to find its binding and address.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
     Global.System.ServiceModel.ServiceContractAttribute(ConfigurationName:="sa_cad_webservice.sa_cad_webserviceSoap")> _
    Public Interface sa_cad_webserviceSoap

        ''' <summary>
        ''' ReplyAction "*" lets WCF accept a reply whatever action header it carries, so replies
        ''' are not rejected on that header alone.
        ''' </summary>
        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnConsultarCliente", ReplyAction:="*")> _
        Function fnConsultarCliente(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteRequest) As sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteResponse

        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnPersistirCliente", ReplyAction:="*")> _
        Function fnPersistirCliente(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteRequest) As sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteResponse

        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnConsultarFornecedor", ReplyAction:="*")> _
        Function fnConsultarFornecedor(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorRequest) As sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorResponse

        <Global.System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnPersistirFornecedor", ReplyAction:="*")> _
        Function fnPersistirFornecedor(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorRequest) As sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorResponse
    End Interface

    ''' <summary>
    ''' Each instance owns one WCF channel to the service, so callers should close or dispose it
    ''' when done.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class sa_cad_webserviceSoapClient
        Inherits Global.System.ServiceModel.ClientBase(Of sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap)
        Implements sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap
        
        ''' <summary>
        ''' With no arguments, WCF looks in the configuration for an endpoint declared for this
        ''' contract and fails if none can be chosen.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the configured endpoint by its name, which matters when the configuration declares
        ''' more than one endpoint for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the named endpoint's binding but replaces its address, so the same configuration
        ''' can point at another server.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Uses only the binding and address given here and reads no endpoint from the
        ''' configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Explicit contract implementation under a different name; the request goes to
        ''' MyBase.Channel, which WCF opens on first use if it is not already open.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sa_cad_webservice_sa_cad_webserviceSoap_fnConsultarCliente(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteRequest) As sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteResponse Implements sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap.fnConsultarCliente
            Return MyBase.Channel.fnConsultarCliente(request)
        End Function
        
        ''' <summary>
        ''' Convenience form: the CPF/CNPJ string is the only body field sent, and the reply's
        ''' result string is returned unchanged.
        ''' </summary>
        Public Function fnConsultarCliente(ByVal p_strCPFCNPJ As String) As String
            Dim inValue As sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteRequest = New sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteRequest()
            inValue.Body = New sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteRequestBody()
            inValue.Body.p_strCPFCNPJ = p_strCPFCNPJ
            ' The cast to the contract interface is needed because the member that implements this
            ' operation has a different name; it routes the call to that member.
            Dim retVal As sa_cad_Cliente.sa_cad_webservice.fnConsultarClienteResponse = CType(Me,sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap).fnConsultarCliente(inValue)
            Return retVal.Body.fnConsultarClienteResult
        End Function
        
        ''' <summary>
        ''' This implementation keeps the operation's own name, so the convenience overload below is
        ''' told apart only by its parameter list.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function fnPersistirCliente(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteRequest) As sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteResponse Implements sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap.fnPersistirCliente
            Return MyBase.Channel.fnPersistirCliente(request)
        End Function
        
        ''' <summary>
        ''' Sends the three strings together in one request body, so the client, its CAD data and
        ''' its CB data reach the service in a single call.
        ''' </summary>
        Public Function fnPersistirCliente(ByVal p_objCliente As String, ByVal p_objClienteCAD As String, ByVal p_objClienteCB As String) As String
            Dim inValue As sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteRequest = New sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteRequest()
            inValue.Body = New sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteRequestBody()
            inValue.Body.p_objCliente = p_objCliente
            inValue.Body.p_objClienteCAD = p_objClienteCAD
            inValue.Body.p_objClienteCB = p_objClienteCB
            Dim retVal As sa_cad_Cliente.sa_cad_webservice.fnPersistirClienteResponse = CType(Me,sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap).fnPersistirCliente(inValue)
            Return retVal.Body.fnPersistirClienteResult
        End Function
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sa_cad_webservice_sa_cad_webserviceSoap_fnConsultarFornecedor(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorRequest) As sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorResponse Implements sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap.fnConsultarFornecedor
            Return MyBase.Channel.fnConsultarFornecedor(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as the client lookup: wraps the CPF/CNPJ string, calls the contract through
        ''' the interface, and returns the result string from the body.
        ''' </summary>
        Public Function fnConsultarFornecedor(ByVal p_strCPFCNPJ As String) As String
            Dim inValue As sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorRequest = New sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorRequest()
            inValue.Body = New sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorRequestBody()
            inValue.Body.p_strCPFCNPJ = p_strCPFCNPJ
            Dim retVal As sa_cad_Cliente.sa_cad_webservice.fnConsultarFornecedorResponse = CType(Me,sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap).fnConsultarFornecedor(inValue)
            Return retVal.Body.fnConsultarFornecedorResult
        End Function
        
        ''' <summary>
        ''' Forwards the supplier persist request to the channel unchanged, as the other
        ''' implementations do.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function sa_cad_webservice_sa_cad_webserviceSoap_fnPersistirFornecedor(ByVal request As sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorRequest) As sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorResponse Implements sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap.fnPersistirFornecedor
            Return MyBase.Channel.fnPersistirFornecedor(request)
        End Function
        
        ''' <summary>
        ''' Sends a single string field for the supplier and returns the service's result string
        ''' without checking or parsing it.
        ''' </summary>
        Public Function fnPersistirFornecedor(ByVal p_objTBFORExtendido As String) As String
            Dim inValue As sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorRequest = New sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorRequest()
            inValue.Body = New sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorRequestBody()
            inValue.Body.p_objTBFORExtendido = p_objTBFORExtendido
            Dim retVal As sa_cad_Cliente.sa_cad_webservice.fnPersistirFornecedorResponse = CType(Me,sa_cad_Cliente.sa_cad_webservice.sa_cad_webserviceSoap).fnPersistirFornecedor(inValue)
            Return retVal.Body.fnPersistirFornecedorResult
        End Function
    End Class
    
End Namespace
