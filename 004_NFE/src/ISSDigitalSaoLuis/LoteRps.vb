'------------------------------------------------------------------------------
' Service contract of the city NFS-e service LoteRps (ISS Digital), as the Service Reference generates it:
' every operation takes the message XML as one string and answers one string.
'------------------------------------------------------------------------------

Imports System.ServiceModel

Namespace ISSDigitalSaoLuis

    ''' <summary>
    ''' Client endpoints in the application configuration must name this contract by its
    ''' ConfigurationName. The namespace here is repeated as the WrapperNamespace of every request
    ''' and response class below, so the three must change together.
    ''' </summary>
    <ServiceContractAttribute([Namespace]:="http://proces.wsnfe2.dsfnet.com.br", ConfigurationName:="ISSDigitalSaoLuis.LoteRps")> _
    Public Interface LoteRps

        ''' <summary>
        ''' An empty Action leaves the SOAPAction without an operation name, and ReplyAction *
        ''' accepts whatever action the reply carries. With RPC style and encoded use, the
        ''' XmlSerializer writes each request inside an element named by its class's WrapperName, so
        ''' that name is what identifies the call.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function consultarSequencialRps(ByVal request As consultarSequencialRpsRequest) As consultarSequencialRpsResponse

        ''' <summary>
        ''' enviarSincrono and enviar carry the same attributes and message shape, so the
        ''' WrapperName of enviarSincronoRequest is the only thing separating the two calls on the
        ''' wire.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function enviarSincrono(ByVal request As enviarSincronoRequest) As enviarSincronoResponse

        ''' <summary>
        ''' Wrapped as enviar in the request and enviarResponse in the reply, the pattern every
        ''' operation keeps: the reply wrapper is the operation name with Response appended.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function enviar(ByVal request As enviarRequest) As enviarResponse

        ''' <summary>
        ''' testeEnviar has the same request and reply shape as enviar under its own wrapper names.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function testeEnviar(ByVal request As testeEnviarRequest) As testeEnviarResponse

        ''' <summary>
        ''' consultarLote takes the same single-string request, and its answer is read from
        ''' consultarLoteReturn.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function consultarLote(ByVal request As consultarLoteRequest) As consultarLoteResponse

        ''' <summary>
        ''' consultarNota has no parameter besides mensagemXml, so any query criteria travel inside
        ''' that string.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function consultarNota(ByVal request As consultarNotaRequest) As consultarNotaResponse

        ''' <summary>
        ''' SupportFaults True has SOAP faults read through the XmlSerializer as well, here and in
        ''' every other operation.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function cancelar(ByVal request As cancelarRequest) As cancelarResponse

        ''' <summary>
        ''' Adding an operation needs both a request and a response class whose wrapper names match
        ''' it.
        ''' </summary>
        <OperationContractAttribute(Action:="", ReplyAction:="*"), _
         XmlSerializerFormatAttribute(Style:=OperationFormatStyle.Rpc, SupportFaults:=True, Use:=OperationFormatUse.Encoded)> _
        Function consultarNFSeRps(ByVal request As consultarNFSeRpsRequest) As consultarNFSeRpsResponse

    End Interface

    <MessageContractAttribute(WrapperName:="consultarSequencialRps", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarSequencialRpsRequest

        ''' <summary>
        ''' An empty Namespace leaves the mensagemXml element unqualified inside the qualified
        ''' wrapper. With no Name given, the field name is the element name, so renaming the field
        ''' changes the message the service receives.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarSequencialRpsResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarSequencialRpsResponse

        ''' <summary>
        ''' The reply element must be named consultarSequencialRpsReturn for this field to be
        ''' filled; a reply without it leaves the field Nothing.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public consultarSequencialRpsReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="enviarSincrono", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class enviarSincronoRequest

        ''' <summary>
        ''' Same single unqualified part as every request; Order 0 makes it the first and only part.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="enviarSincronoResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class enviarSincronoResponse

        ''' <summary>
        ''' Filled from the enviarSincronoReturn element of the reply.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public enviarSincronoReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="enviar", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class enviarRequest

        ''' <summary>
        ''' The field name is the request element name, so it stays mensagemXml.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="enviarResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class enviarResponse

        ''' <summary>
        ''' The reply part is read by its field name, enviarReturn.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public enviarReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="testeEnviar", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class testeEnviarRequest

        ''' <summary>
        ''' Unqualified like the other request parts.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="testeEnviarResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class testeEnviarResponse

        ''' <summary>
        ''' Read from testeEnviarReturn under the testeEnviarResponse wrapper.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public testeEnviarReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarLote", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarLoteRequest

        ''' <summary>
        ''' Same request part as the other operations.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarLoteResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarLoteResponse

        ''' <summary>
        ''' Filled from consultarLoteReturn, or left Nothing if the reply lacks it.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public consultarLoteReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarNota", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarNotaRequest

        ''' <summary>
        ''' Unqualified request part, like the rest.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarNotaResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarNotaResponse

        ''' <summary>
        ''' Filled from consultarNotaReturn.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public consultarNotaReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="cancelar", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class cancelarRequest

        ''' <summary>
        ''' The cancellation request is also one unqualified string.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="cancelarResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class cancelarResponse

        ''' <summary>
        ''' Filled from cancelarReturn.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public cancelarReturn As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarNFSeRps", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarNFSeRpsRequest

        ''' <summary>
        ''' Same single request part.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public mensagemXml As String

    End Class

    <MessageContractAttribute(WrapperName:="consultarNFSeRpsResponse", WrapperNamespace:="http://proces.wsnfe2.dsfnet.com.br", IsWrapped:=True)> _
    Partial Public Class consultarNFSeRpsResponse

        ''' <summary>
        ''' Filled from consultarNFSeRpsReturn under its Response wrapper.
        ''' </summary>
        <MessageBodyMemberAttribute([Namespace]:="", Order:=0)> _
        Public consultarNFSeRpsReturn As String

    End Class

End Namespace
