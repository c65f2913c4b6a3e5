' Gives callers a string-in, string-out interface to the LoteRps SOAP contract on top of a WCF
' channel. Each operation exists in two forms. A hidden interface implementation passes a typed
' request message to the channel. A public overload puts the caller's XML text into that request
' type, calls through the interface and returns the single field of the reply. The constructors
' decide which endpoint is used. ClientBase creates and opens the channel on first use, and errors
' from the transport or SOAP faults are not caught here.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ISSDigitalSaoLuis
    
    ''' <summary>
    ''' Channel lifetime comes from ClientBase. A caller should Close the client when finished, or
    ''' Abort it after a failed call, because a faulted channel cannot carry further calls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LoteRpsClient
        Inherits System.ServiceModel.ClientBase(Of NFE.ISSDigitalSaoLuis.LoteRps)
        Implements NFE.ISSDigitalSaoLuis.LoteRps
        
        ''' <summary>
        ''' Takes binding and address from the application configuration, which must hold a single
        ''' endpoint for the LoteRps contract for this constructor to pick one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects one named endpoint element from configuration. This is the form to use when
        ''' several endpoints for the same contract are configured.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the binding and behaviours of the named endpoint but sends calls to the given URI
        ''' string instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but the address arrives as an EndpointAddress, so it may
        ''' also carry identity or headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, with no configuration entry needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Explicit implementation hidden from IntelliSense. It hands the request object unchanged
        ''' to the channel proxy, which serializes it, sends it and blocks until the reply or a
        ''' fault arrives.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_consultarSequencialRps(ByVal request As NFE.ISSDigitalSaoLuis.consultarSequencialRpsRequest) As NFE.ISSDigitalSaoLuis.consultarSequencialRpsResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.consultarSequencialRps
            Return MyBase.Channel.consultarSequencialRps(request)
        End Function
        
        ''' <summary>
        ''' The XML message travels as opaque text. Nothing here parses or validates it on the way
        ''' out or on the way back.
        ''' </summary>
        Public Function consultarSequencialRps(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.consultarSequencialRpsRequest = New NFE.ISSDigitalSaoLuis.consultarSequencialRpsRequest
            ' The argument is stored as given, so Nothing or an empty string reaches the service
            ' without a local check.
            inValue.mensagemXml = mensagemXml
            ' Casting Me to the contract interface dispatches to the explicit implementation
            ' above, so both entry points share one channel call.
            Dim retVal As NFE.ISSDigitalSaoLuis.consultarSequencialRpsResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).consultarSequencialRps(inValue)
            ' Only the reply's return field is handed back, and the wrapper object is discarded.
            Return retVal.consultarSequencialRpsReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_enviarSincrono(ByVal request As NFE.ISSDigitalSaoLuis.enviarSincronoRequest) As NFE.ISSDigitalSaoLuis.enviarSincronoResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.enviarSincrono
            Return MyBase.Channel.enviarSincrono(request)
        End Function
        
        ''' <summary>
        ''' Uses the same wrap, dispatch and unwrap steps. The call does not return until the
        ''' service answers.
        ''' </summary>
        Public Function enviarSincrono(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.enviarSincronoRequest = New NFE.ISSDigitalSaoLuis.enviarSincronoRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.enviarSincronoResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).enviarSincrono(inValue)
            Return retVal.enviarSincronoReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_enviar(ByVal request As NFE.ISSDigitalSaoLuis.enviarRequest) As NFE.ISSDigitalSaoLuis.enviarResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.enviar
            Return MyBase.Channel.enviar(request)
        End Function
        
        ''' <summary>
        ''' Same pattern. A SOAP fault raised by the service surfaces as an exception to the caller
        ''' instead of a return string.
        ''' </summary>
        Public Function enviar(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.enviarRequest = New NFE.ISSDigitalSaoLuis.enviarRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.enviarResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).enviar(inValue)
            Return retVal.enviarReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_testeEnviar(ByVal request As NFE.ISSDigitalSaoLuis.testeEnviarRequest) As NFE.ISSDigitalSaoLuis.testeEnviarResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.testeEnviar
            Return MyBase.Channel.testeEnviar(request)
        End Function
        
        ''' <summary>
        ''' Same pattern, with its own request and response message types for the contract
        ''' operation.
        ''' </summary>
        Public Function testeEnviar(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.testeEnviarRequest = New NFE.ISSDigitalSaoLuis.testeEnviarRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.testeEnviarResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).testeEnviar(inValue)
            Return retVal.testeEnviarReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_consultarLote(ByVal request As NFE.ISSDigitalSaoLuis.consultarLoteRequest) As NFE.ISSDigitalSaoLuis.consultarLoteResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.consultarLote
            Return MyBase.Channel.consultarLote(request)
        End Function
        
        ''' <summary>
        ''' Same pattern. The returned XML is the service's answer text, left for the caller to
        ''' interpret.
        ''' </summary>
        Public Function consultarLote(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.consultarLoteRequest = New NFE.ISSDigitalSaoLuis.consultarLoteRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.consultarLoteResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).consultarLote(inValue)
            Return retVal.consultarLoteReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_consultarNota(ByVal request As NFE.ISSDigitalSaoLuis.consultarNotaRequest) As NFE.ISSDigitalSaoLuis.consultarNotaResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.consultarNota
            Return MyBase.Channel.consultarNota(request)
        End Function
        
        ''' <summary>
        ''' Same pattern. One round trip is made per call, and nothing is cached between calls.
        ''' </summary>
        Public Function consultarNota(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.consultarNotaRequest = New NFE.ISSDigitalSaoLuis.consultarNotaRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.consultarNotaResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).consultarNota(inValue)
            Return retVal.consultarNotaReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_cancelar(ByVal request As NFE.ISSDigitalSaoLuis.cancelarRequest) As NFE.ISSDigitalSaoLuis.cancelarResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.cancelar
            Return MyBase.Channel.cancelar(request)
        End Function
        
        ''' <summary>
        ''' Same pattern, through the channel shared by all operations of this client instance.
        ''' </summary>
        Public Function cancelar(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.cancelarRequest = New NFE.ISSDigitalSaoLuis.cancelarRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.cancelarResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).cancelar(inValue)
            Return retVal.cancelarReturn
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ISSDigitalSaoLuis_LoteRps_consultarNFSeRps(ByVal request As NFE.ISSDigitalSaoLuis.consultarNFSeRpsRequest) As NFE.ISSDigitalSaoLuis.consultarNFSeRpsResponse Implements NFE.ISSDigitalSaoLuis.LoteRps.consultarNFSeRps
            Return MyBase.Channel.consultarNFSeRps(request)
        End Function
        
        ''' <summary>
        ''' Same pattern for the final operation of the contract.
        ''' </summary>
        Public Function consultarNFSeRps(ByVal mensagemXml As String) As String
            Dim inValue As NFE.ISSDigitalSaoLuis.consultarNFSeRpsRequest = New NFE.ISSDigitalSaoLuis.consultarNFSeRpsRequest
            inValue.mensagemXml = mensagemXml
            Dim retVal As NFE.ISSDigitalSaoLuis.consultarNFSeRpsResponse = CType(Me,NFE.ISSDigitalSaoLuis.LoteRps).consultarNFSeRps(inValue)
            Return retVal.consultarNFSeRpsReturn
        End Function
    End Class
End Namespace
