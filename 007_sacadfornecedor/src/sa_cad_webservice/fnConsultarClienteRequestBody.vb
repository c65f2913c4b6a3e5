' Carries the single string p_strCPFCNPJ in the fnConsultarCliente request; with EmitDefaultValue
' False, a Nothing value is left out of the message.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnConsultarClienteRequest.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnConsultarClienteRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_strCPFCNPJ As String

    End Class

End Namespace
