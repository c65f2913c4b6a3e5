' Carries the single string argument of fnPersistirFornecedor, serialized as a data contract in
' the service namespace.
Namespace sa_cad_webservice

    ''' <summary>Parameters of fnPersistirFornecedor, as the service names them.</summary>
    <Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnPersistirFornecedorRequestBody
        ''' <summary>
        ''' A Nothing value is left out of the message.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_objTBFORExtendido As String
    End Class

End Namespace
