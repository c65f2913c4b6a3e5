Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnInutilizarNumeracao (request): its body is the element fnInutilizarNumeracao of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnInutilizarNumeracaoRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnInutilizarNumeracao", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnInutilizarNumeracaoRequestBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnInutilizarNumeracaoRequestBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
