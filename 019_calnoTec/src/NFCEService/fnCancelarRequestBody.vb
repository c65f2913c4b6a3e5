Namespace NFCEService

    ''' <summary>
    ''' The body of the fnCancelar request: the one text the service takes or gives back.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://calterix.com.br/")>
    Public Class fnCancelarRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_strEntrada As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_strEntrada As String)
            Me.p_strEntrada = p_strEntrada
        End Sub

    End Class

End Namespace
