Namespace sa_cad_webservice

    ''' <summary>SOAP message of the central register service (WebServiceCadastro.asmx), as its client in Reference.vb sends and reads it.</summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnPersistirClienteResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnPersistirClienteResponse", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnPersistirClienteResponseBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnPersistirClienteResponseBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
