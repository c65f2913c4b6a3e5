Namespace sa_cad_webservice

    ''' <summary>SOAP message of the central register service (WebServiceCadastro.asmx), as its client in Reference.vb sends and reads it.</summary>
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class fnPersistirFornecedorResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="fnPersistirFornecedorResponse", [Namespace]:="http://tempuri.org/", Order:=0)>
        Public Body As fnPersistirFornecedorResponseBody

        Public Sub New()
        End Sub

        Public Sub New(ByVal Body As fnPersistirFornecedorResponseBody)
            Me.Body = Body
        End Sub

    End Class

End Namespace
