Namespace sa_cad_webservice

    ''' <summary>Parameters of fnConsultarFornecedor, as the service names them.</summary>
    <Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnConsultarFornecedorRequestBody
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_strCPFCNPJ As String
    End Class

End Namespace
