' Holds the string returned by fnPersistirFornecedor; a reply missing fnPersistirFornecedorResult
' leaves the field at its default, Nothing.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnPersistirFornecedorResponse.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnPersistirFornecedorResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnPersistirFornecedorResult As String

    End Class

End Namespace
