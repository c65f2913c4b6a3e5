Namespace NFCEService

    ''' <summary>
    ''' The body of the fnCancelar response: the one text the service takes or gives back.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://calterix.com.br/")>
    Public Class fnCancelarResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnCancelarResult As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal fnCancelarResult As String)
            Me.fnCancelarResult = fnCancelarResult
        End Sub

    End Class

End Namespace
