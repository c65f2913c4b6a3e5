Imports System.Xml.Linq 						'Biblioteca do XML

''' <Summary>
'''  Dados do DAMDFE Classe 
''' </Summary>
Public Class basDadosDAMDFE

	''' <Summary>
	'''  Dinimensionamento das variáveis da classe
	''' </Summary>
	Private strPlaca As String
	Private strRNTRCItem As String
	Private strCPF As String
	Private strNome As String

	''' <Summary>
	''' Construtor da Classe
	''' </Summary>
	Public Sub New()
		Try

			' Empty strings rather than Nothing, so a fresh object serialises to four empty
			' elements.
			strPlaca = ""
			strRNTRCItem = ""
			strCPF = ""
			strNome = ""

		Catch ex As System.Exception
			Throw ex
		End Try

	End Sub

	''' <Summary>
	''' Construtor da Classe com parâmetro de entrada em XML
	''' </Summary>
	Public Sub New(ByVal p_xmlEntrada As XDocument)
		Try
			' Fields are not preset, so an element missing from the input leaves its field as
			' Nothing.
			Call sbMontaPorXml(p_xmlEntrada)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub

	''' <Summary>
	''' Sub que receb um código XML para atribuir nos atributos da classe
	''' </Summary>
	Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
		Try

			' The root must be named "Dado" and child names must match exactly; only the first
			' child of each name is read.
			strPlaca = p_xmlEntrada.Elements("Dado").Elements("Placa").Value
			strRNTRCItem = p_xmlEntrada.Elements("Dado").Elements("RNTRCItem").Value
			strCPF = p_xmlEntrada.Elements("Dado").Elements("CPF").Value
			strNome = p_xmlEntrada.Elements("Dado").Elements("Nome").Value

		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub

	''' <Summary>
	''' Função que retorna XML com as informações da classe
	''' </Summary>
	Public Function fnToXml() As XDocument
		Try
			' These names must match those read in sbMontaPorXml, or Clone drops the field.
			Dim docXml As New XDocument(New XElement("Dado", ""))

			docXml.Elements("Dado").First.Add(New XElement("Placa", strPlaca))
			docXml.Elements("Dado").First.Add(New XElement("RNTRCItem", strRNTRCItem))
			docXml.Elements("Dado").First.Add(New XElement("CPF", strCPF))
			docXml.Elements("Dado").First.Add(New XElement("Nome", strNome))

			Return docXml

		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	''' <Summary>
	''' Função que retorna um clone do objeto de Dados do DAMDFE
	''' </Summary>
	Public Function Clone() As basDadosDAMDFE
		Try
			' A Nothing field comes back as "" in the clone, because it is written as an empty
			' element.
			Return New basDadosDAMDFE(fnToXml)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	''' <Summary>
	'''  Propriedades da classe
	''' </Summary>
	Public Property Placa() As String
		Get
			Return strPlaca
		End Get
		Set(ByVal value As String)
			strPlaca = value
		End Set
	End Property
	Public Property RNTRCItem() As String
		Get
			Return strRNTRCItem
		End Get
		Set(ByVal value As String)
			strRNTRCItem = value
		End Set
	End Property
	Public Property CPF() As String
		Get
			Return strCPF
		End Get
		Set(ByVal value As String)
			strCPF = value
		End Set
	End Property
	Public Property Nome() As String
		Get
			Return strNome
		End Get
		Set(ByVal value As String)
			strNome = value
		End Set
	End Property
	''' <Summary>
	''' Fim das Propriedades da classe
	''' </Summary>

End Class
