'------------------------------------------------------------------------------
' Service contract of the city NFS-e service WsSaidaSoap (ISS.net), as the Service Reference generates it.
'------------------------------------------------------------------------------

Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace IssNetWebServiceSaida

    ''' <summary>
    ''' Same document style as WsEntradaSoap, with the one operation NfdSaida addressed by its
    ''' SOAPAction URI.
    ''' </summary>
    <ServiceContractAttribute([Namespace]:="http://www.issnetonline.com.br/webservice/nfd", ConfigurationName:="IssNetWebServiceSaida.WsSaidaSoap")> _
    Public Interface WsSaidaSoap

        <OperationContractAttribute(Action:="http://www.issnetonline.com.br/webservice/nfd/NfdSaida", ReplyAction:="*")> _
        Function NfdSaida(ByVal request As NfdSaidaRequest) As NfdSaidaResponse

    End Interface

    <MessageContractAttribute(IsWrapped:=False)> _
    Partial Public Class NfdSaidaRequest

        ''' <summary>
        ''' The request body goes out as the unwrapped NfdSaida element, holding the four members of
        ''' NfdSaidaRequestBody.
        ''' </summary>
        <MessageBodyMemberAttribute(Name:="NfdSaida", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd", Order:=0)> _
        Public Body As NfdSaidaRequestBody

    End Class

    <MessageContractAttribute(IsWrapped:=False)> _
    Partial Public Class NfdSaidaResponse

        <MessageBodyMemberAttribute(Name:="NfdSaidaResponse", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd", Order:=0)> _
        Public Body As NfdSaidaResponseBody

    End Class

    <DataContractAttribute([Namespace]:="http://www.issnetonline.com.br/webservice/nfd")> _
    Partial Public Class NfdSaidaRequestBody

        ''' <summary>
        ''' Order 0 to 3 fixes the element sequence cpfUsuario, hashSenha, inscricaoMunicipal,
        ''' recibo. With EmitDefaultValue False, any member left Nothing is not sent at all.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public cpfUsuario As String

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=1)> _
        Public hashSenha As String

        <DataMemberAttribute(EmitDefaultValue:=False, Order:=2)> _
        Public inscricaoMunicipal As String

        ''' <summary>
        ''' Last element of the body; a Nothing value omits it rather than sending it empty.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=3)> _
        Public recibo As String

    End Class

    <DataContractAttribute([Namespace]:="http://www.issnetonline.com.br/webservice/nfd")> _
    Partial Public Class NfdSaidaResponseBody

        ''' <summary>
        ''' The service's answer arrives as this one string.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public NfdSaidaResult As String

    End Class

End Namespace
