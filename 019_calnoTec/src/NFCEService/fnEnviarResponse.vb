Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnEnviar (response): its body is the element fnEnviarResponse of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnEnviarResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnEnviarResponse", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnEnviarResponseBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnEnviarResponseBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
