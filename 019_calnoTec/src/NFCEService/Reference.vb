Namespace NFCEService
    
    ''' <summary>
    ''' Generated WCF client for a remote SOAP service with four operations (send, service status,
    ''' number inutilization, cancel), each taking one string and returning one string. Each
    ''' operation has two entry points on NFCEServiceSoapClient. One is an advanced,
    ''' interface-implementing method that passes a typed request message straight to the channel.
    ''' The other is a plain-string method that builds that message, calls through the interface and
    ''' unwraps the result field. Constructors only choose where endpoint and binding settings come
    ''' from.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://calterix.com.br/", ConfigurationName:="NFCEService.NFCEServiceSoap")>  _
    Public Interface NFCEServiceSoap
        
        ''' <summary>
        ''' ReplyAction "*" lets the proxy accept a reply carrying any action header; the other
        ''' three operations use the same pattern.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://calterix.com.br/fnEnviar", ReplyAction:="*")>  _
        Function fnEnviar(ByVal request As fnEnviarRequest) As fnEnviarResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://calterix.com.br/fnStatusServico", ReplyAction:="*")>  _
        Function fnStatusServico(ByVal request As fnStatusServicoRequest) As fnStatusServicoResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://calterix.com.br/fnInutilizarNumeracao", ReplyAction:="*")>  _
        Function fnInutilizarNumeracao(ByVal request As fnInutilizarNumeracaoRequest) As fnInutilizarNumeracaoResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://calterix.com.br/fnCancelar", ReplyAction:="*")>  _
        Function fnCancelar(ByVal request As fnCancelarRequest) As fnCancelarResponse
        
    End Interface
    
    ''' <summary>
    ''' ClientBase supplies the channel, opening it on first use, and its Close/Abort lifetime; this
    ''' class only adds typed operations.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class NFCEServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of NFCEServiceSoap)
        Implements NFCEServiceSoap
        
        ''' <summary>
        ''' Reads the endpoint for this contract from application configuration, which must hold
        ''' exactly one such endpoint or construction fails.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The string address replaces the address of the named configuration endpoint, while its
        ''' binding and behaviors are kept.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code alone, with no configuration entry needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Explicit implementation reached only through the interface; it forwards the message
        ''' unchanged to the channel, so transport and fault exceptions reach the caller.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NFCEService_NFCEServiceSoap_fnEnviar(ByVal request As fnEnviarRequest) As fnEnviarResponse Implements NFCEServiceSoap.fnEnviar
            Return MyBase.Channel.fnEnviar(request)
        End Function
        
        ''' <summary>
        ''' Public string form: wraps the argument in a fresh request body, sends it and returns
        ''' only the result field of the response body.
        ''' </summary>
        Public Function fnEnviar(ByVal p_strEntrada As String) As String
            Dim inValue As fnEnviarRequest = New fnEnviarRequest()
            inValue.Body = New fnEnviarRequestBody()
            inValue.Body.p_strEntrada = p_strEntrada
            ' The cast is needed to reach the interface method, implemented under another name,
            ' rather than this string overload.
            Dim retVal As fnEnviarResponse = CType(Me,NFCEServiceSoap).fnEnviar(inValue)
            Return retVal.Body.fnEnviarResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NFCEService_NFCEServiceSoap_fnStatusServico(ByVal request As fnStatusServicoRequest) As fnStatusServicoResponse Implements NFCEServiceSoap.fnStatusServico
            Return MyBase.Channel.fnStatusServico(request)
        End Function
        
        ''' <summary>
        ''' Same wrap, send and unwrap steps as fnEnviar, for the status operation.
        ''' </summary>
        Public Function fnStatusServico(ByVal p_strEntrada As String) As String
            Dim inValue As fnStatusServicoRequest = New fnStatusServicoRequest()
            inValue.Body = New fnStatusServicoRequestBody()
            inValue.Body.p_strEntrada = p_strEntrada
            Dim retVal As fnStatusServicoResponse = CType(Me,NFCEServiceSoap).fnStatusServico(inValue)
            Return retVal.Body.fnStatusServicoResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NFCEService_NFCEServiceSoap_fnInutilizarNumeracao(ByVal request As fnInutilizarNumeracaoRequest) As fnInutilizarNumeracaoResponse Implements NFCEServiceSoap.fnInutilizarNumeracao
            Return MyBase.Channel.fnInutilizarNumeracao(request)
        End Function
        
        ''' <summary>
        ''' Same wrap, send and unwrap steps as fnEnviar, for the inutilization operation.
        ''' </summary>
        Public Function fnInutilizarNumeracao(ByVal p_strEntrada As String) As String
            Dim inValue As fnInutilizarNumeracaoRequest = New fnInutilizarNumeracaoRequest()
            inValue.Body = New fnInutilizarNumeracaoRequestBody()
            inValue.Body.p_strEntrada = p_strEntrada
            Dim retVal As fnInutilizarNumeracaoResponse = CType(Me,NFCEServiceSoap).fnInutilizarNumeracao(inValue)
            Return retVal.Body.fnInutilizarNumeracaoResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NFCEService_NFCEServiceSoap_fnCancelar(ByVal request As fnCancelarRequest) As fnCancelarResponse Implements NFCEServiceSoap.fnCancelar
            Return MyBase.Channel.fnCancelar(request)
        End Function
        
        ''' <summary>
        ''' Same steps for the cancel operation; each call builds new request objects, so nothing is
        ''' shared between calls.
        ''' </summary>
        Public Function fnCancelar(ByVal p_strEntrada As String) As String
            Dim inValue As fnCancelarRequest = New fnCancelarRequest()
            inValue.Body = New fnCancelarRequestBody()
            inValue.Body.p_strEntrada = p_strEntrada
            Dim retVal As fnCancelarResponse = CType(Me,NFCEServiceSoap).fnCancelar(inValue)
            Return retVal.Body.fnCancelarResult
        End Function
    End Class
End Namespace
