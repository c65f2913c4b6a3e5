' Provides a WCF client for the WsSaidaSoap service, built on ClientBase, with one operation,
' NfdSaida, in two forms. The simple form fills a new request body from its four strings. It then
' sends the request through the interface to the message form, which uses the base class channel,
' and returns only the result string.
Namespace IssNetWebServiceSaida
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class WsSaidaSoapClient
        Inherits System.ServiceModel.ClientBase(Of NFE.IssNetWebServiceSaida.WsSaidaSoap)
        Implements NFE.IssNetWebServiceSaida.WsSaidaSoap
        
        ''' <summary>
        ''' The constructors match those of the input client and choose the endpoint from
        ''' configuration, by name, or from an explicit binding and address.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function NfdSaida(ByVal request As NFE.IssNetWebServiceSaida.NfdSaidaRequest) As NFE.IssNetWebServiceSaida.NfdSaidaResponse Implements NFE.IssNetWebServiceSaida.WsSaidaSoap.NfdSaida
            Return MyBase.Channel.NfdSaida(request)
        End Function
        
        ''' <summary>
        ''' The body fields here use lowercase names, unlike the input client. Any code that builds
        ''' NfdSaidaRequestBody directly must use these names.
        ''' </summary>
        Public Function NfdSaida(ByVal cpfUsuario As String, ByVal hashSenha As String, ByVal inscricaoMunicipal As String, ByVal recibo As String) As String
            Dim inValue As NFE.IssNetWebServiceSaida.NfdSaidaRequest = New NFE.IssNetWebServiceSaida.NfdSaidaRequest()
            inValue.Body = New NFE.IssNetWebServiceSaida.NfdSaidaRequestBody()
            inValue.Body.cpfUsuario = cpfUsuario
            inValue.Body.hashSenha = hashSenha
            inValue.Body.inscricaoMunicipal = inscricaoMunicipal
            inValue.Body.recibo = recibo
            ' Routing through the interface cast keeps one send path; the caller gets only the
            ' result string from the response body.
            Dim retVal As NFE.IssNetWebServiceSaida.NfdSaidaResponse = CType(Me,NFE.IssNetWebServiceSaida.WsSaidaSoap).NfdSaida(inValue)
            Return retVal.Body.NfdSaidaResult
        End Function
    End Class
End Namespace
