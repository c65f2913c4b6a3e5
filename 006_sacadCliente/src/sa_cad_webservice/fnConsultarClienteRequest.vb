Namespace sa_cad_webservice

    ''' <summary>SOAP request message of fnConsultarCliente (document/literal, wrapped in an element named after the operation).</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnConsultarClienteRequest
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnConsultarCliente", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnConsultarClienteRequestBody
    End Class

End Namespace
