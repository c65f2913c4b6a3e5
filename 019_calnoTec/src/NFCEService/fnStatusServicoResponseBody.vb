Namespace NFCEService

    ''' <summary>
    ''' The body of the fnStatusServico response: the one text the service takes or gives back.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://calterix.com.br/")>
    Public Class fnStatusServicoResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnStatusServicoResult As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal fnStatusServicoResult As String)
            Me.fnStatusServicoResult = fnStatusServicoResult
        End Sub

    End Class

End Namespace
