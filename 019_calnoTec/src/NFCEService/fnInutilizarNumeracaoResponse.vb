Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnInutilizarNumeracao (response): its body is the element fnInutilizarNumeracaoResponse of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnInutilizarNumeracaoResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnInutilizarNumeracaoResponse", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnInutilizarNumeracaoResponseBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnInutilizarNumeracaoResponseBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
