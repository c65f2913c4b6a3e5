' Holds one report row made of a code, a supplier name and a value. The fields sit in an abstract
' base class, and two classes inherit from it: one writable and one read-only summary. The base
' writes the fields to an XML document rooted at RelatorioMelhoresPorVenda and rebuilds them from
' one. Every Clone and every conversion between the two classes passes through that XML round
' trip. Definicoes exposes the column names.
Imports System.Data.SqlClient
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes.Componentes
Imports BancoDados.clsBancoDados

Imports System.Xml.Serialization


Public MustInherit Class absRelatorioMelhoresPorVenda
	Protected intCodigo As Integer
	Protected strFornecedor As String
	Protected dblValor As Double
	''' <summary>
	''' Built once for the type, and Definicoes hands this same list instance to every caller.
	''' </summary>
	Private Shared strDefinicoes As List(Of String) = New List(Of String) From {
		"codigo",
		"Fornecedor",
		"Valor"
	}


	Public Sub New()
		Try
			intCodigo = 0
			strFornecedor = ""
			dblValor = 0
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
	''' Adds one child per field, named Codigo, Fornecedor and Valor, which are the exact names
	''' sbMontaPorXml reads back, so a rename here needs the same change there.
	''' </summary>
	Public Function fnToXml() As XDocument
		Try
			Dim xml As New XDocument(New XElement("RelatorioMelhoresPorVenda", ""))

			xml.Elements("RelatorioMelhoresPorVenda").First().Add(New XElement("Codigo", intCodigo))
			xml.Elements("RelatorioMelhoresPorVenda").First().Add(New XElement("Fornecedor", strFornecedor))
			xml.Elements("RelatorioMelhoresPorVenda").First().Add(New XElement("Valor", dblValor))


			Return xml
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
		Try
			' CInt rounds half to even, so text that fnToDbl turns into 2.5 gives a code of 2, and
			' 3.5 gives 4.
			intCodigo = CInt(fnToDbl(p_xmlEntrada.Elements("RelatorioMelhoresPorVenda").Elements("Codigo").Value))
			' Assigned directly, so XML input skips the 200-character cut that the Fornecedor
			' setter applies.
			strFornecedor = p_xmlEntrada.Elements("RelatorioMelhoresPorVenda").Elements("Fornecedor").Value
			dblValor = fnToDbl(p_xmlEntrada.Elements("RelatorioMelhoresPorVenda").Elements("Valor").Value)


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
Public Class basRelatorioMelhoresPorVenda
	Inherits absRelatorioMelhoresPorVenda
	Public Sub New
		MyBase.New()

	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)

	End Sub

	Public Sub New(p_objRelatorioMelhoresPorVendaResumo As basRelatorioMelhoresPorVendaResumo)
		' Both classes use the same root element name, so every field of the summary carries over.
		MyBase.New(p_objRelatorioMelhoresPorVendaResumo.fnToXml)

	End Sub

	Public Shadows Function Clone() As basRelatorioMelhoresPorVenda
		Try
			' Serialises and rebuilds, so the copy shares no state with this object.
			Return New basRelatorioMelhoresPorVenda(fnToXml)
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
			' The value must not be Nothing because its Length is read, and a 250-character name
			' keeps only its first 200 characters.
			If value.Length > 200 Then
				strFornecedor = value.Substring(0, 200)
			Else
				strFornecedor = value
			End If
		End Set
	End Property

	Public Property Valor As Double
		Get
			Return dblValor
		End Get
		Set
			dblValor = value
		End Set
	End Property


End Class

Public Class basRelatorioMelhoresPorVendaResumo
	Inherits absRelatorioMelhoresPorVenda
	Public Sub New
		MyBase.New()

	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)

	End Sub

	Public Sub New(p_objRelatorioMelhoresPorVenda As basRelatorioMelhoresPorVenda)
		MyBase.New(p_objRelatorioMelhoresPorVenda.fnToXml)

	End Sub

	Public Shadows Function Clone() As basRelatorioMelhoresPorVendaResumo
		Try
			Return New basRelatorioMelhoresPorVendaResumo(fnToXml)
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

	Public ReadOnly Property Valor As Double
		Get
			Return dblValor
		End Get
	End Property


End Class
