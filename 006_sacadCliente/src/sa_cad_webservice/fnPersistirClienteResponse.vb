' Carries the unwrapped fnPersistirCliente reply as one body member.
Namespace sa_cad_webservice

    ''' <summary>SOAP response message of fnPersistirCliente.</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnPersistirClienteResponse
        ''' <summary>
        ''' The element name and namespace must match the service's reply element.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnPersistirClienteResponse", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnPersistirClienteResponseBody
    End Class

End Namespace
