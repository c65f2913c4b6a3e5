Namespace NFCEService

    ''' <summary>
    ''' The body of the fnEnviar response: the one text the service takes or gives back.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://calterix.com.br/")>
    Public Class fnEnviarResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnEnviarResult As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal fnEnviarResult As String)
            Me.fnEnviarResult = fnEnviarResult
        End Sub

    End Class

End Namespace
