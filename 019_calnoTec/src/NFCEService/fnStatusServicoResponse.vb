Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnStatusServico (response): its body is the element fnStatusServicoResponse of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnStatusServicoResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnStatusServicoResponse", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnStatusServicoResponseBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnStatusServicoResponseBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
