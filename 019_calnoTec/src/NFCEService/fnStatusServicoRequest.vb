Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnStatusServico (request): its body is the element fnStatusServico of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnStatusServicoRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnStatusServico", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnStatusServicoRequestBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnStatusServicoRequestBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
