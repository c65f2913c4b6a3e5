Namespace sa_cad_webservice

    ''' <summary>Result of fnConsultarCliente: the XML text the service returns (RETORNO with SITUACAO, DADOS, MENSAGEM).</summary>
    <Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnConsultarClienteResponseBody
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnConsultarClienteResult As String
    End Class

End Namespace
