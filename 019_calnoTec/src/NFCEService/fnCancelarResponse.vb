Namespace NFCEService

    ''' <summary>
    ''' The SOAP message of fnCancelar (response): its body is the element fnCancelarResponse of the service's namespace.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnCancelarResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnCancelarResponse", [Namespace]:="http://calterix.com.br/", Order:=0)>
        Public Body As fnCancelarResponseBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnCancelarResponseBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
