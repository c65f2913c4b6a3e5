Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnEnviar (request): its body is the element fnEnviar of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnEnviarRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnEnviar", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnEnviarRequestBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnEnviarRequestBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
