' Carries three strings for fnPersistirCliente, written in the sequence their Order values give
' (p_objCliente, p_objClienteCAD, then p_objClienteCB); any one left Nothing is omitted, since
' each sets EmitDefaultValue False.
Namespace sa_cad_webservice

    ''' <summary>Body of the SOAP message fnPersistirClienteRequest.</summary>
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnPersistirClienteRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_objCliente As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public p_objClienteCAD As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public p_objClienteCB As String

    End Class

End Namespace
