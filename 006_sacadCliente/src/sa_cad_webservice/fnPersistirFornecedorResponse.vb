' Makes the result body the whole SOAP message body, since the message is not wrapped.
Namespace sa_cad_webservice

    ''' <summary>SOAP response message of fnPersistirFornecedor.</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnPersistirFornecedorResponse
        ''' <summary>
        ''' Name sets the element name instead of the field name Body.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnPersistirFornecedorResponse", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnPersistirFornecedorResponseBody
    End Class

End Namespace
