' Carries the single string p_objTBFORExtendido for fnPersistirFornecedor; with EmitDefaultValue
' False, a Nothing value is not written to the message.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnPersistirFornecedorRequest.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnPersistirFornecedorRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_objTBFORExtendido As String

    End Class

End Namespace
