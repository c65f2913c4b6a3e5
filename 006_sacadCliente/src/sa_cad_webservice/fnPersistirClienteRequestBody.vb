' Data contract holding the three string parameters sent to fnPersistirCliente.
Namespace sa_cad_webservice

    ''' <summary>Parameters of fnPersistirCliente, as the service names them.</summary>
    <Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://tempuri.org/")>
    Public Class fnPersistirClienteRequestBody
        ''' <summary>
        ''' Order fixes the serialized sequence 0, 1, 2. EmitDefaultValue False leaves a member that
        ''' is Nothing out of the message.
        ''' </summary>
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public p_objCliente As String
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public p_objClienteCAD As String
        <Global.System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public p_objClienteCB As String
    End Class

End Namespace
