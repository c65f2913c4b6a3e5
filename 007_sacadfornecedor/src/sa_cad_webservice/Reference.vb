' Client proxy for a SOAP service with four operations: look up and persist clients and suppliers,
' each exchanging strings. The sa_cad_webserviceSoap interface maps each method to a SOAP action
' through its OperationContract attribute. sa_cad_webserviceSoapClient gets a channel from
' ClientBase and implements the interface by handing each request message to that channel. Its
' public string overloads wrap their arguments in a request body, call the interface member
' through a cast of Me, and return the result field of the response body.
Option Strict On
Option Explicit On


Namespace sa_cad_webservice
    
    ''' <summary>
    ''' ConfigurationName must match the contract attribute of an endpoint element in the
    ''' application configuration whenever a constructor that reads configuration is used.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="sa_cad_webservice.sa_cad_webserviceSoap")>  _
    Public Interface sa_cad_webserviceSoap
        
        ''' <summary>
        ''' ReplyAction "*" lets the reply carry any action header, so only the outgoing Action URI
        ''' identifies the operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnConsultarCliente", ReplyAction:="*")>  _
        Function fnConsultarCliente(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteRequest) As sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnPersistirCliente", ReplyAction:="*")>  _
        Function fnPersistirCliente(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteRequest) As sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnConsultarFornecedor", ReplyAction:="*")>  _
        Function fnConsultarFornecedor(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorRequest) As sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/fnPersistirFornecedor", ReplyAction:="*")>  _
        Function fnPersistirFornecedor(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorRequest) As sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorResponse
    End Interface
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class sa_cad_webserviceSoapClient
        Inherits System.ServiceModel.ClientBase(Of sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap)
        Implements sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap
        
        ''' <summary>
        ''' With no arguments, ClientBase resolves the endpoint from configuration using the
        ''' contract's ConfigurationName.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviour settings from the named endpoint element, but the address
        ''' string replaces the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because the caller supplies the binding and the address
        ''' directly.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' This method implements the interface member under a different name. EditorBrowsable
        ''' Advanced hides it from the default IntelliSense list, so callers see the string overload
        ''' instead.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function sa_cad_webservice_sa_cad_webserviceSoap_fnConsultarCliente(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteRequest) As sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteResponse Implements sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap.fnConsultarCliente
            Return MyBase.Channel.fnConsultarCliente(request)
        End Function
        
        ''' <summary>
        ''' Example: fnConsultarCliente("123") builds a request whose Body.p_strCPFCNPJ is "123".
        ''' The call is cast to the interface because the implementing method is named differently,
        ''' and the reply's fnConsultarClienteResult string is returned.
        ''' </summary>
        Public Function fnConsultarCliente(ByVal p_strCPFCNPJ As String) As String
            Dim inValue As sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteRequest = New sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteRequest()
            inValue.Body = New sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteRequestBody()
            inValue.Body.p_strCPFCNPJ = p_strCPFCNPJ
            Dim retVal As sa_cad_fornecedor.sa_cad_webservice.fnConsultarClienteResponse = CType(Me,sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap).fnConsultarCliente(inValue)
            ' The result is read through retVal.Body. If Body is Nothing, this line throws
            ' NullReferenceException.
            Return retVal.Body.fnConsultarClienteResult
        End Function
        
        ''' <summary>
        ''' Unlike the other three operations, this implementing method keeps the interface name. It
        ''' coexists with the string overload below because their parameter types differ.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function fnPersistirCliente(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteRequest) As sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteResponse Implements sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap.fnPersistirCliente
            Return MyBase.Channel.fnPersistirCliente(request)
        End Function
        
        ''' <summary>
        ''' The three strings are copied into the request body unchanged, and the single string
        ''' result comes back from the response body.
        ''' </summary>
        Public Function fnPersistirCliente(ByVal p_objCliente As String, ByVal p_objClienteCAD As String, ByVal p_objClienteCB As String) As String
            Dim inValue As sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteRequest = New sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteRequest()
            inValue.Body = New sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteRequestBody()
            inValue.Body.p_objCliente = p_objCliente
            inValue.Body.p_objClienteCAD = p_objClienteCAD
            inValue.Body.p_objClienteCB = p_objClienteCB
            ' Option Strict On forbids implicit narrowing, so the explicit CType to the interface
            ' is what selects the message-based overload.
            Dim retVal As sa_cad_fornecedor.sa_cad_webservice.fnPersistirClienteResponse = CType(Me,sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap).fnPersistirCliente(inValue)
            Return retVal.Body.fnPersistirClienteResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function sa_cad_webservice_sa_cad_webserviceSoap_fnConsultarFornecedor(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorRequest) As sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorResponse Implements sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap.fnConsultarFornecedor
            Return MyBase.Channel.fnConsultarFornecedor(request)
        End Function
        
        Public Function fnConsultarFornecedor(ByVal p_strCPFCNPJ As String) As String
            Dim inValue As sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorRequest = New sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorRequest()
            inValue.Body = New sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorRequestBody()
            inValue.Body.p_strCPFCNPJ = p_strCPFCNPJ
            Dim retVal As sa_cad_fornecedor.sa_cad_webservice.fnConsultarFornecedorResponse = CType(Me,sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap).fnConsultarFornecedor(inValue)
            Return retVal.Body.fnConsultarFornecedorResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function sa_cad_webservice_sa_cad_webserviceSoap_fnPersistirFornecedor(ByVal request As sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorRequest) As sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorResponse Implements sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap.fnPersistirFornecedor
            Return MyBase.Channel.fnPersistirFornecedor(request)
        End Function
        
        ''' <summary>
        ''' p_objTBFORExtendido travels as a single string field, so any structure inside it must be
        ''' built by the caller and read by the service.
        ''' </summary>
        Public Function fnPersistirFornecedor(ByVal p_objTBFORExtendido As String) As String
            Dim inValue As sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorRequest = New sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorRequest()
            inValue.Body = New sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorRequestBody()
            inValue.Body.p_objTBFORExtendido = p_objTBFORExtendido
            Dim retVal As sa_cad_fornecedor.sa_cad_webservice.fnPersistirFornecedorResponse = CType(Me,sa_cad_fornecedor.sa_cad_webservice.sa_cad_webserviceSoap).fnPersistirFornecedor(inValue)
            Return retVal.Body.fnPersistirFornecedorResult
        End Function
    End Class
End Namespace
