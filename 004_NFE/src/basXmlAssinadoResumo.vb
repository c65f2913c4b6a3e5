''' <summary>
''' Read-only form of the same signed-XML record. Values enter only through its constructors, either
''' from an XDocument or from a basXmlAssinado copied through fnToXml, and its properties return the
''' base fields.
''' </summary>
Public Class basXmlAssinadoResumo
    Inherits absXmlAssinado

    '************************************************************
    '* Métodos de Construtor da Classe
    '************************************************************
    '
    Public Sub New()
        ' Leaves Campo_xml Nothing with no way to set it, so fnToXml and Clone on such an instance
        ' throw.
        MyBase.New()
    End Sub
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    Public Sub New(p_objXmlAssinado As basXmlAssinado)
        MyBase.New(p_objXmlAssinado.fnToXml)
    End Sub
    '
    Public Function Clone() As basXmlAssinadoResumo
        Try
            Return New basXmlAssinadoResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    '************************************************************
    '* Métodos de Alteração e Consulta de Dados
    '************************************************************
    '
	Public ReadOnly Property Chavenfe() As String
		Get
			Return strChavenfe
		End Get
	End Property
	Public ReadOnly Property Nlote() As Double
		Get
			Return dblNlote
		End Get
	End Property
	Public ReadOnly Property Campo_xml() As Xml.Linq.XDocument
		Get
			' Returns the stored document itself, so a caller can still change its content.
			Return xmlCampo_xml
		End Get
	End Property
	Public ReadOnly Property Usuario() As String
		Get
			Return strUsuario
		End Get
	End Property
	Public ReadOnly Property Dtinc() As String
		Get
			Return strDtinc
		End Get
	End Property
	Public ReadOnly Property Hrinc() As String
		Get
			Return strHrinc
		End Get
	End Property
	'
End Class
