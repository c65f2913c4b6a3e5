Namespace NFCEService

    ''' <summary>
    ''' The body of the fnInutilizarNumeracao response: the one text the service takes or gives back.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://calterix.com.br/")>
    Public Class fnInutilizarNumeracaoResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnInutilizarNumeracaoResult As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal fnInutilizarNumeracaoResult As String)
            Me.fnInutilizarNumeracaoResult = fnInutilizarNumeracaoResult
        End Sub

    End Class

End Namespace
