Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnCancelar (request): its body is the element fnCancelar of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnCancelarRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnCancelar", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnCancelarRequestBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnCancelarRequestBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
