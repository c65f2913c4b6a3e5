' Carries the unwrapped fnConsultarCliente reply as one body member.
Namespace sa_cad_webservice

    ''' <summary>SOAP response message of fnConsultarCliente.</summary>
    <Global.System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnConsultarClienteResponse
        ''' <summary>
        ''' The element name and namespace must match what the service sends.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute(Name:="fnConsultarClienteResponse", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnConsultarClienteResponseBody
    End Class

End Namespace
