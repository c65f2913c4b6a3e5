' Provides a WCF client for the WsEntradaSoap service, built on ClientBase, with two operations,
' NfdEntrada and ConsultarAtividades, each in two forms. The simple form copies its plain
' arguments into a new request body. It then calls the message form through the interface, and
' that form passes the request to the base class channel. The simple form returns only the result
' string taken from the response body. No state is kept between calls beyond what ClientBase holds
' for its channel.
Namespace IssNetWebServiceEntrada
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class WsEntradaSoapClient
        Inherits System.ServiceModel.ClientBase(Of NFE.IssNetWebServiceEntrada.WsEntradaSoap)
        Implements NFE.IssNetWebServiceEntrada.WsEntradaSoap
        
        ''' <summary>
        ''' With no arguments, ClientBase reads this contract's endpoint from the application
        ''' configuration. The other constructors name an endpoint, replace its address, or give
        ''' binding and address directly without configuration.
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
        Public Function NfdEntrada(ByVal request As NFE.IssNetWebServiceEntrada.NfdEntradaRequest) As NFE.IssNetWebServiceEntrada.NfdEntradaResponse Implements NFE.IssNetWebServiceEntrada.WsEntradaSoap.NfdEntrada
            ' The request goes out as built; service faults and communication errors reach the
            ' caller unchanged.
            Return MyBase.Channel.NfdEntrada(request)
        End Function
        
        ''' <summary>
        ''' Each argument goes into the body field of the same name, so the service receives exactly
        ''' the strings passed, including Nothing.
        ''' </summary>
        Public Function NfdEntrada(ByVal CpfUsuario As String, ByVal HashSenha As String, ByVal CodigoMunicipio As Integer, ByVal Nfd As String) As String
            Dim inValue As NFE.IssNetWebServiceEntrada.NfdEntradaRequest = New NFE.IssNetWebServiceEntrada.NfdEntradaRequest()
            inValue.Body = New NFE.IssNetWebServiceEntrada.NfdEntradaRequestBody()
            inValue.Body.CpfUsuario = CpfUsuario
            inValue.Body.HashSenha = HashSenha
            inValue.Body.CodigoMunicipio = CodigoMunicipio
            inValue.Body.Nfd = Nfd
            ' Casting Me to the interface sends the call through the message overload above, so
            ' both forms share one send path.
            Dim retVal As NFE.IssNetWebServiceEntrada.NfdEntradaResponse = CType(Me,NFE.IssNetWebServiceEntrada.WsEntradaSoap).NfdEntrada(inValue)
            Return retVal.Body.NfdEntradaResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ConsultarAtividades(ByVal request As NFE.IssNetWebServiceEntrada.ConsultarAtividadesRequest) As NFE.IssNetWebServiceEntrada.ConsultarAtividadesResponse Implements NFE.IssNetWebServiceEntrada.WsEntradaSoap.ConsultarAtividades
            Return MyBase.Channel.ConsultarAtividades(request)
        End Function
        
        ''' <summary>
        ''' The argument order differs from NfdEntrada: the municipal inscription comes before the
        ''' municipality code here, so swapping them still compiles only when the inscription is
        ''' numeric text passed by name.
        ''' </summary>
        Public Function ConsultarAtividades(ByVal CpfUsuario As String, ByVal HashSenha As String, ByVal InscricaoMunicipal As String, ByVal CodigoMunicipio As Integer) As String
            Dim inValue As NFE.IssNetWebServiceEntrada.ConsultarAtividadesRequest = New NFE.IssNetWebServiceEntrada.ConsultarAtividadesRequest()
            inValue.Body = New NFE.IssNetWebServiceEntrada.ConsultarAtividadesRequestBody()
            inValue.Body.CpfUsuario = CpfUsuario
            inValue.Body.HashSenha = HashSenha
            inValue.Body.InscricaoMunicipal = InscricaoMunicipal
            inValue.Body.CodigoMunicipio = CodigoMunicipio
            Dim retVal As NFE.IssNetWebServiceEntrada.ConsultarAtividadesResponse = CType(Me,NFE.IssNetWebServiceEntrada.WsEntradaSoap).ConsultarAtividades(inValue)
            Return retVal.Body.ConsultarAtividadesResult
        End Function
    End Class
End Namespace
