Namespace sa_cad_webservice

    ''' <summary>SOAP request message of fnConsultarFornecedor (document/literal, wrapped in an element named after the operation).</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnConsultarFornecedorRequest
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnConsultarFornecedor", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnConsultarFornecedorRequestBody
    End Class

End Namespace
