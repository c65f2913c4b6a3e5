' Carries the unwrapped fnConsultarFornecedor reply as a single body member for the SOAP client.
Namespace sa_cad_webservice

    ''' <summary>SOAP response message of fnConsultarFornecedor.</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnConsultarFornecedorResponse
        ''' <summary>
        ''' The name and namespace must match the service's reply element.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnConsultarFornecedorResponse", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnConsultarFornecedorResponseBody
    End Class

End Namespace
