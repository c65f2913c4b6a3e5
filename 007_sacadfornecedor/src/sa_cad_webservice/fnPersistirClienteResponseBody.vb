' Holds the string returned by fnPersistirCliente; a reply without fnPersistirClienteResult leaves
' the field at its default, Nothing.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnPersistirClienteResponse.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnPersistirClienteResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public fnPersistirClienteResult As String

    End Class

End Namespace
