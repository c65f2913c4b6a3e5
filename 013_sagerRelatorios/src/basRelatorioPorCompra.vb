' Holds one report row per supplier: a code, a supplier name, a note count, a total value and
' RazSocial. The fields sit in an abstract base class that a writable class and a read-only
' summary class both inherit. The base writes the fields to an XML document rooted at
' basRelatorioPorCompra and rebuilds them from that document. Cloning and conversion between the
' two classes always go through this round trip, so the root and child names must match on both
' sides. Definicoes returns the list of the five column names.
Imports System.Data.SqlClient
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes.Componentes
Imports BancoDados.clsBancoDados

Imports System.Xml.Serialization


Public MustInherit Class absbasRelatorioPorCompra
	Protected intCodigo As Integer
	Protected strFornecedor As String
	Protected intQtdnotas As Integer
	Protected dblValortotal As Double
	Protected strRazSocial As String
	Private Shared strDefinicoes As List(Of String) = New List(Of String) From {
		"codigo",
		"Fornecedor",
		"QtdNotas",
		"ValorTotal",
		"RazSocial"
	}


	Public Sub New()
		Try
			intCodigo = 0
			strFornecedor = ""
			intQtdnotas = 0
			dblValortotal = 0
			strRazSocial = ""
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		Try
			sbMontaPorXml(p_xmlEntrada)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Child names Codigo, Fornecedor, Qtdnotas, Valortotal and RazSocial, with their exact
	''' spelling and lower-case letters, are the ones sbMontaPorXml looks up.
	''' </summary>
	Public Function fnToXml() As XDocument
		Try
			Dim xml As New XDocument(New XElement("basRelatorioPorCompra", ""))

			xml.Elements("basRelatorioPorCompra").First().Add(New XElement("Codigo", intCodigo))
			xml.Elements("basRelatorioPorCompra").First().Add(New XElement("Fornecedor", strFornecedor))
			xml.Elements("basRelatorioPorCompra").First().Add(New XElement("Qtdnotas", intQtdnotas))
			xml.Elements("basRelatorioPorCompra").First().Add(New XElement("Valortotal", dblValortotal))
			xml.Elements("basRelatorioPorCompra").First().Add(New XElement("RazSocial", strRazSocial))


			Return xml
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
		Try
			' Codigo and Qtdnotas pass through fnToDbl and then CInt. CInt rounds half to even, so
			' 7.5 gives 8. A value beyond Integer range makes CInt throw, and the catch passes
			' that exception on to the caller.
			intCodigo = CInt(fnToDbl(p_xmlEntrada.Elements("basRelatorioPorCompra").Elements("Codigo").Value))
			strFornecedor = p_xmlEntrada.Elements("basRelatorioPorCompra").Elements("Fornecedor").Value
			intQtdnotas = CInt(fnToDbl(p_xmlEntrada.Elements("basRelatorioPorCompra").Elements("Qtdnotas").Value))
			dblValortotal = fnToDbl(p_xmlEntrada.Elements("basRelatorioPorCompra").Elements("Valortotal").Value)
			' All fields are set directly, so XML input is not held to the 200-character limit of
			' the Fornecedor and RazSocial setters.
			strRazSocial = p_xmlEntrada.Elements("basRelatorioPorCompra").Elements("RazSocial").Value


		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Shared ReadOnly Property Definicoes As List(Of String)
		Get
			Return strDefinicoes
		End Get
	End Property


End Class
Public Class basRelatorioPorCompra
	Inherits absbasRelatorioPorCompra
	Public Sub New
		MyBase.New()

	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)

	End Sub

	Public Sub New(p_objbasRelatorioPorCompraResumo As basbasRelatorioPorCompraResumo)
		' The summary class has no RazSocial property, but its field is still written to XML, so
		' RazSocial survives this conversion.
		MyBase.New(p_objbasRelatorioPorCompraResumo.fnToXml)

	End Sub

	Public Shadows Function Clone() As basRelatorioPorCompra
		Try
			Return New basRelatorioPorCompra(fnToXml)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Property Codigo As Integer
		Get
			Return intCodigo
		End Get
		Set
			intCodigo = value
		End Set
	End Property

	Public Property Fornecedor As String
		Get
			Return strFornecedor
		End Get
		Set(value As String)
			' The value must not be Nothing because its Length is read, and longer text keeps only
			' its first 200 characters.
			If value.Length > 200 Then
				strFornecedor = value.Substring(0, 200)
			Else
				strFornecedor = value
			End If
		End Set
	End Property

	Public Property Qtdnotas As Integer
		Get
			Return intQtdnotas
		End Get
		Set
			intQtdnotas = value
		End Set
	End Property

	Public Property Valortotal As Double
		Get
			Return dblValortotal
		End Get
		Set
			dblValortotal = value
		End Set
	End Property

	Public Property RazSocial As String
		Get
			Return strRazSocial
		End Get
		Set(value As String)
			' Same cut as Fornecedor: a 230-character value keeps its first 200 characters.
			If value.Length > 200 Then
				strRazSocial = value.Substring(0, 200)
			Else
				strRazSocial = value
			End If
		End Set
	End Property


End Class

''' <summary>
''' Only four fields are readable here. RazSocial is still held and serialised but has no property,
''' so it stays reachable only by converting back to basRelatorioPorCompra.
''' </summary>
Public Class basbasRelatorioPorCompraResumo
	Inherits absbasRelatorioPorCompra
	Public Sub New
		MyBase.New()

	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)

	End Sub

	Public Sub New(p_objbasRelatorioPorCompra As basRelatorioPorCompra)
		MyBase.New(p_objbasRelatorioPorCompra.fnToXml)

	End Sub

	Public Shadows Function Clone() As basbasRelatorioPorCompraResumo
		Try
			Return New basbasRelatorioPorCompraResumo(fnToXml)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public ReadOnly Property Codigo As Integer
		Get
			Return intCodigo
		End Get
	End Property

	Public ReadOnly Property Fornecedor As String
		Get
			Return strFornecedor
		End Get
	End Property

	Public ReadOnly Property Qtdnotas As Integer
		Get
			Return intQtdnotas
		End Get
	End Property

	Public ReadOnly Property Valortotal As Double
		Get
			Return dblValortotal
		End Get
	End Property


End Class
