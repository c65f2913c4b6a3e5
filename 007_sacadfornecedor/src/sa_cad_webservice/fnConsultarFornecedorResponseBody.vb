' Holds the string returned by fnConsultarFornecedor; if the reply lacks the
' fnConsultarFornecedorResult element, the field keeps its default, Nothing.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnConsultarFornecedorResponse.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnConsultarFornecedorResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnConsultarFornecedorResult As String

    End Class

End Namespace
