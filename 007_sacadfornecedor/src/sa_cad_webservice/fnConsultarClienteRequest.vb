Namespace sa_cad_webservice

    ''' <summary>SOAP message of the central register service (WebServiceCadastro.asmx), as its client in Reference.vb sends and reads it.</summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnConsultarClienteRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnConsultarCliente", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnConsultarClienteRequestBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnConsultarClienteRequestBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
