Namespace sa_cad_webservice

    ''' <summary>SOAP request message of fnPersistirCliente (document/literal, wrapped in an element named after the operation).</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnPersistirClienteRequest
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnPersistirCliente", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnPersistirClienteRequestBody
    End Class

End Namespace
