' Defines the request body data contracts that WCF serializes into messages for the ISS entry web
' service. Each class is a set of public fields carrying credentials, a municipality code and an
' operation-specific payload, ordered explicitly for the serializer. The constructors fill every
' field at once.
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace IssNetWebServiceEntrada
    
    ''' <summary>
    ''' Belongs to the service's nfd XML namespace. Changing that namespace would stop the service
    ''' from recognizing the elements.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://www.issnetonline.com.br/webservice/nfd")>  _
    Public Class NfdEntradaRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue set to False, a field left as Nothing is omitted from the message
        ''' instead of being sent as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>  _
        Public CpfUsuario As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>  _
        Public HashSenha As String
        
        ''' <summary>
        ''' This Integer keeps the default emit setting, so it is always written, including a value
        ''' of 0 when left unset.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public CodigoMunicipio As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=3)>  _
        Public Nfd As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the arguments to the fields of the same names.
        ''' </summary>
        Public Sub New(ByVal CpfUsuario As String, ByVal HashSenha As String, ByVal CodigoMunicipio As Integer, ByVal Nfd As String)
            MyBase.New
            Me.CpfUsuario = CpfUsuario
            Me.HashSenha = HashSenha
            Me.CodigoMunicipio = CodigoMunicipio
            Me.Nfd = Nfd
        End Sub
    End Class
    
    ''' <summary>
    ''' Its credentials and municipality fields use the same serialization rules as
    ''' NfdEntradaRequestBody, with InscricaoMunicipal in third position.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute(Namespace:="http://www.issnetonline.com.br/webservice/nfd")>  _
    Public Class ConsultarAtividadesRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>  _
        Public CpfUsuario As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>  _
        Public HashSenha As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>  _
        Public InscricaoMunicipal As String
        
        ''' <summary>
        ''' The Order values 0 to 3 fix the element sequence that the service expects.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public CodigoMunicipio As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills all four fields from its arguments.
        ''' </summary>
        Public Sub New(ByVal CpfUsuario As String, ByVal HashSenha As String, ByVal InscricaoMunicipal As String, ByVal CodigoMunicipio As Integer)
            MyBase.New
            Me.CpfUsuario = CpfUsuario
            Me.HashSenha = HashSenha
            Me.InscricaoMunicipal = InscricaoMunicipal
            Me.CodigoMunicipio = CodigoMunicipio
        End Sub
    End Class
End Namespace
