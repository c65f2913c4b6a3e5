Namespace sa_cad_webservice

    ''' <summary>SOAP request message of fnPersistirFornecedor (document/literal, wrapped in an element named after the operation).</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnPersistirFornecedorRequest
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnPersistirFornecedor", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnPersistirFornecedorRequestBody
    End Class

End Namespace
