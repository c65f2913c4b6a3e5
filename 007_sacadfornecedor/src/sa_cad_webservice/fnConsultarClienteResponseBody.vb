' Holds the one string the service returns for fnConsultarCliente; when the reply omits that
' element, fnConsultarClienteResult stays Nothing.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnConsultarClienteResponse.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnConsultarClienteResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnConsultarClienteResult As String

    End Class

End Namespace
