'------------------------------------------------------------------------------
' Service contract of the city NFS-e service WsEntradaSoap (ISS.net), as the Service Reference generates it.
'------------------------------------------------------------------------------

Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace IssNetWebServiceEntrada

    ''' <summary>
    ''' Each operation here carries a full SOAPAction URI, so the action header, not a wrapper name,
    ''' tells the calls apart.
    ''' </summary>
    <ServiceContractAttribute([Namespace]:="http://www.issnetonline.com.br/webservice/nfd", ConfigurationName:="IssNetWebServiceEntrada.WsEntradaSoap")> _
    Public Interface WsEntradaSoap

        ''' <summary>
        ''' No XmlSerializerFormat is set, so the message contracts below are serialized with the
        ''' data contract serializer; ReplyAction * accepts any reply action.
        ''' </summary>
        <OperationContractAttribute(Action:="http://www.issnetonline.com.br/webservice/nfd/NfdEntrada", ReplyAction:="*")> _
        Function NfdEntrada(ByVal request As NfdEntradaRequest) As NfdEntradaResponse

        ''' <summary>
        ''' ConsultarAtividades follows the same request, reply and body pattern as NfdEntrada.
        ''' </summary>
        <OperationContractAttribute(Action:="http://www.issnetonline.com.br/webservice/nfd/ConsultarAtividades", ReplyAction:="*")> _
        Function ConsultarAtividades(ByVal request As ConsultarAtividadesRequest) As ConsultarAtividadesResponse

    End Interface

    <MessageContractAttribute(IsWrapped:=False)> _
    Partial Public Class NfdEntradaRequest

        ''' <summary>
        ''' With IsWrapped False, the Body object itself is written as the NfdEntrada element in the
        ''' service namespace, named by Name rather than by the field.
        ''' </summary>
        <MessageBodyMemberAttribute(Name:="NfdEntrada", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd", Order:=0)> _
        Public Body As NfdEntradaRequestBody

    End Class

    <MessageContractAttribute(IsWrapped:=False)> _
    Partial Public Class NfdEntradaResponse

        ''' <summary>
        ''' The reply body is read from the NfdEntradaResponse element.
        ''' </summary>
        <MessageBodyMemberAttribute(Name:="NfdEntradaResponse", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd", Order:=0)> _
        Public Body As NfdEntradaResponseBody

    End Class

    <DataContractAttribute([Namespace]:="http://www.issnetonline.com.br/webservice/nfd")> _
    Partial Public Class NfdEntradaResponseBody

        ''' <summary>
        ''' EmitDefaultValue False leaves the element out when the value is Nothing; a reply without
        ''' it leaves the field Nothing.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public NfdEntradaResult As String

    End Class

    <MessageContractAttribute(IsWrapped:=False)> _
    Partial Public Class ConsultarAtividadesRequest

        <MessageBodyMemberAttribute(Name:="ConsultarAtividades", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd", Order:=0)> _
        Public Body As ConsultarAtividadesRequestBody

    End Class

    <MessageContractAttribute(IsWrapped:=False)> _
    Partial Public Class ConsultarAtividadesResponse

        <MessageBodyMemberAttribute(Name:="ConsultarAtividadesResponse", [Namespace]:="http://www.issnetonline.com.br/webservice/nfd", Order:=0)> _
        Public Body As ConsultarAtividadesResponseBody

    End Class

    <DataContractAttribute([Namespace]:="http://www.issnetonline.com.br/webservice/nfd")> _
    Partial Public Class ConsultarAtividadesResponseBody

        ''' <summary>
        ''' The reply's only member, one string.
        ''' </summary>
        <DataMemberAttribute(EmitDefaultValue:=False, Order:=0)> _
        Public ConsultarAtividadesResult As String

    End Class

End Namespace
