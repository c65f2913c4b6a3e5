Namespace sa_cad_webservice

    ''' <summary>Result of fnConsultarFornecedor: the XML text the service returns (RETORNO with SITUACAO, DADOS, MENSAGEM).</summary>
    <Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnConsultarFornecedorResponseBody
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnConsultarFornecedorResult As String
    End Class

End Namespace
