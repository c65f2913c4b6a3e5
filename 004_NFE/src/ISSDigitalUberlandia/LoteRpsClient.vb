' Exposes the LoteRps SOAP contract of the ISSDigitalUberlandia service reference as plain string
' methods over a WCF ClientBase channel. For every contract operation, a typed implementation
' hidden from IntelliSense forwards a request message object to the channel. Beside it, a public
' method accepts raw XML, wraps it, invokes that implementation through the interface and extracts
' the reply text. The endpoint is fixed when the client is constructed, and no exceptions are
' handled, so communication failures and service faults propagate unchanged.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ISSDigitalUberlandia
    
    ''' <summary>
    ''' The client owns a single channel for its lifetime. When finished, callers close it, or abort
    ''' it once it has faulted, using the members inherited from ClientBase.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LoteRpsClient
        Inherits System.ServiceModel.ClientBase(Of NFE.ISSDigitalUberlandia.LoteRps)
        Implements NFE.ISSDigitalUberlandia.LoteRps
        
        ''' <summary>
        ''' Reads the endpoint for the LoteRps contract from the application configuration.
        ''' Construction fails when no unambiguous endpoint for the contract is found there.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Chooses the endpoint by its configured name, which removes ambiguity when more than one
        ''' is defined.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The configured binding is kept while the target address is replaced by the given string,
        ''' for example to reach a test server with the same settings.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Overrides the configured address with a ready EndpointAddress instead of a string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because the binding and address are both supplied by the
        ''' caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Hidden contract implementation. The channel proxy serializes the request, performs the
        ''' synchronous round trip and deserializes the matching response type.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_consultarSequencialRps(ByVal request As NFE.ISSDigitalUberlandia.consultarSequencialRpsRequest) As NFE.ISSDigitalUberlandia.consultarSequencialRpsResponse Implements NFE.ISSDigitalUberlandia.LoteRps.consultarSequencialRps
            Return MyBase.Channel.consultarSequencialRps(request)
        End Function
        
        ''' <summary>
        ''' Raw-XML entry point. The text is neither parsed nor checked on either side of the call.
        ''' </summary>
        Public Function consultarSequencialRps(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.consultarSequencialRpsRequest = New NFE.ISSDigitalUberlandia.consultarSequencialRpsRequest
            ' No null or empty check is made, so whatever string the caller passes is what the
            ' service receives.
            inValue.mensagemXml = mensagemXml
            ' The call goes through the interface rather than the channel directly, so it runs the
            ' explicit implementation above and keeps a single path to the service.
            Dim retVal As NFE.ISSDigitalUberlandia.consultarSequencialRpsResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).consultarSequencialRps(inValue)
            ' The caller receives just the reply's return field.
            Return retVal.consultarSequencialRpsReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_enviarSincrono(ByVal request As NFE.ISSDigitalUberlandia.enviarSincronoRequest) As NFE.ISSDigitalUberlandia.enviarSincronoResponse Implements NFE.ISSDigitalUberlandia.LoteRps.enviarSincrono
            Return MyBase.Channel.enviarSincrono(request)
        End Function
        
        ''' <summary>
        ''' Same wrap, dispatch and unwrap sequence, blocking the calling thread until the service
        ''' responds.
        ''' </summary>
        Public Function enviarSincrono(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.enviarSincronoRequest = New NFE.ISSDigitalUberlandia.enviarSincronoRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.enviarSincronoResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).enviarSincrono(inValue)
            Return retVal.enviarSincronoReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_testeEnviar(ByVal request As NFE.ISSDigitalUberlandia.testeEnviarRequest) As NFE.ISSDigitalUberlandia.testeEnviarResponse Implements NFE.ISSDigitalUberlandia.LoteRps.testeEnviar
            Return MyBase.Channel.testeEnviar(request)
        End Function
        
        ''' <summary>
        ''' Same sequence. A fault returned by the service is raised as an exception here rather
        ''' than returned as text.
        ''' </summary>
        Public Function testeEnviar(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.testeEnviarRequest = New NFE.ISSDigitalUberlandia.testeEnviarRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.testeEnviarResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).testeEnviar(inValue)
            Return retVal.testeEnviarReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_enviar(ByVal request As NFE.ISSDigitalUberlandia.enviarRequest) As NFE.ISSDigitalUberlandia.enviarResponse Implements NFE.ISSDigitalUberlandia.LoteRps.enviar
            Return MyBase.Channel.enviar(request)
        End Function
        
        ''' <summary>
        ''' Same sequence, using the request and response message types specific to this operation.
        ''' </summary>
        Public Function enviar(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.enviarRequest = New NFE.ISSDigitalUberlandia.enviarRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.enviarResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).enviar(inValue)
            Return retVal.enviarReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_consultarLote(ByVal request As NFE.ISSDigitalUberlandia.consultarLoteRequest) As NFE.ISSDigitalUberlandia.consultarLoteResponse Implements NFE.ISSDigitalUberlandia.LoteRps.consultarLote
            Return MyBase.Channel.consultarLote(request)
        End Function
        
        ''' <summary>
        ''' Same sequence. Interpreting the returned XML is left entirely to the caller.
        ''' </summary>
        Public Function consultarLote(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.consultarLoteRequest = New NFE.ISSDigitalUberlandia.consultarLoteRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.consultarLoteResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).consultarLote(inValue)
            Return retVal.consultarLoteReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_consultarNota(ByVal request As NFE.ISSDigitalUberlandia.consultarNotaRequest) As NFE.ISSDigitalUberlandia.consultarNotaResponse Implements NFE.ISSDigitalUberlandia.LoteRps.consultarNota
            Return MyBase.Channel.consultarNota(request)
        End Function
        
        ''' <summary>
        ''' Same sequence. Each call is a fresh round trip with no caching.
        ''' </summary>
        Public Function consultarNota(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.consultarNotaRequest = New NFE.ISSDigitalUberlandia.consultarNotaRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.consultarNotaResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).consultarNota(inValue)
            Return retVal.consultarNotaReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_cancelar(ByVal request As NFE.ISSDigitalUberlandia.cancelarRequest) As NFE.ISSDigitalUberlandia.cancelarResponse Implements NFE.ISSDigitalUberlandia.LoteRps.cancelar
            Return MyBase.Channel.cancelar(request)
        End Function
        
        ''' <summary>
        ''' Same sequence over the channel that this client instance shares across all its
        ''' operations.
        ''' </summary>
        Public Function cancelar(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.cancelarRequest = New NFE.ISSDigitalUberlandia.cancelarRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.cancelarResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).cancelar(inValue)
            Return retVal.cancelarReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalUberlandia_LoteRps_consultarNFSeRps(ByVal request As NFE.ISSDigitalUberlandia.consultarNFSeRpsRequest) As NFE.ISSDigitalUberlandia.consultarNFSeRpsResponse Implements NFE.ISSDigitalUberlandia.LoteRps.consultarNFSeRps
            Return MyBase.Channel.consultarNFSeRps(request)
        End Function
        
        ''' <summary>
        ''' Same sequence for the last operation of the contract.
        ''' </summary>
        Public Function consultarNFSeRps(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalUberlandia.consultarNFSeRpsRequest = New NFE.ISSDigitalUberlandia.consultarNFSeRpsRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalUberlandia.consultarNFSeRpsResponse = CType(Me,NFE.ISSDigitalUberlandia.LoteRps).consultarNFSeRps(inValue)
            Return retVal.consultarNFSeRpsReturn
        End Function
    End Class
End Namespace
