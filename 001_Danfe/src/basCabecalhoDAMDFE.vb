' Holds the header data of a DAMDFE as plain strings and converts it to and from an XDocument
' whose root is Cabecalho, with one child element per field. Data comes in either through the
' properties, starting from the parameterless constructor, or through the XML constructor, which
' fills every field by way of sbMontaPorXml. fnToXml writes the fields back out in a fixed order
' under the same element names. Clone chains the two by building a new object from fnToXml. No
' field is validated or parsed, so the text that goes in is the text that comes out.
Imports System.Xml.Linq 						'Biblioteca do XML

''' <Summary>
'''  Cabeçalho DAMDFE Classe 
''' </Summary>
Public Class basCabecalhoDAMDFE

	''' <Summary>
	'''  Dinimensionamento das variáveis da classe
	''' </Summary>
	Private strNomeEmpresa As String
	''' <summary>
	''' Every value, counts and weight included, is kept as text, so a QtdCte of "3" or a Peso of
	''' "1.250,00" is stored and written back exactly as given, with no number format applied.
	''' </summary>
	Private strEndereco1 As String
	Private strEndereco2 As String
	Private strCNPJ As String
	Private strIE As String
	Private strRNTRC As String
	Private strSerie As String
	Private strNumero As String
	Private strFolha As String
	Private strDatahoraEmissao As String
	Private strUFCarreg As String
	Private strUFDEscarreg As String
	Private strTipo As String
	Private strQtdCte As String
	Private strQtdNFe As String
	Private strPeso As String
	Private strProtocolo As String
	Private strChave As String
	Private strObservacoes As String
	Private strResponsavel As String
	Private strFornecedor As String
	Private strComprovante As String
	Private strCodigoDeBarras As String
	Private strQRCode As String
	Private strImagem As String

	''' <Summary>
	''' Construtor da Classe
	''' </Summary>
	Public Sub New()
		Try

			' Setting every field to an empty string here means that fnToXml on a new object gives
			' one empty child element per field.
			strNomeEmpresa = ""
			strEndereco1 = ""
			strEndereco2 = ""
			strCNPJ = ""
			strIE = ""
			strRNTRC = ""
			strSerie = ""
			strNumero = ""
			strFolha = ""
			strDatahoraEmissao = ""
			strUFCarreg = ""
			strUFDEscarreg = ""
			strTipo = ""
			strQtdCte = ""
			strQtdNFe = ""
			strPeso = ""
			strProtocolo = ""
			strChave = ""
			strObservacoes = ""
			strResponsavel = ""
			strFornecedor = ""
			strComprovante = ""
			strCodigoDeBarras = ""
			strQRCode = ""
			strImagem = ""

		Catch ex As System.Exception
			Throw ex
		End Try

	End Sub

	''' <Summary>
	''' Construtor da Classe com parâmetro de entrada em XML
	''' </Summary>
	Public Sub New(ByVal p_xmlEntrada As XDocument)
		' This constructor does not run the defaults of the parameterless one, so every field
		' takes exactly what sbMontaPorXml reads, and that can be Nothing instead of an empty
		' string.
		Try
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

			' Elements("Cabecalho") on the document yields the root only when the root has that
			' name. The VB Value property then returns the text of the first matching child, or
			' Nothing when there is none. So a root with another name leaves Nothing in every
			' field without raising an error, and when a child such as NomeEmpresa appears twice,
			' only the first one is kept.
			strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
			strEndereco1 = p_xmlEntrada.Elements("Cabecalho").Elements("Endereco1").Value
			strEndereco2 = p_xmlEntrada.Elements("Cabecalho").Elements("Endereco2").Value
			strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value
			strIE = p_xmlEntrada.Elements("Cabecalho").Elements("IE").Value
			strRNTRC = p_xmlEntrada.Elements("Cabecalho").Elements("RNTRC").Value
			strSerie = p_xmlEntrada.Elements("Cabecalho").Elements("Serie").Value
			strNumero = p_xmlEntrada.Elements("Cabecalho").Elements("Numero").Value
			strFolha = p_xmlEntrada.Elements("Cabecalho").Elements("Folha").Value
			strDatahoraEmissao = p_xmlEntrada.Elements("Cabecalho").Elements("DatahoraEmissao").Value
			strUFCarreg = p_xmlEntrada.Elements("Cabecalho").Elements("UFCarreg").Value
			strUFDEscarreg = p_xmlEntrada.Elements("Cabecalho").Elements("UFDEscarreg").Value
			strTipo = p_xmlEntrada.Elements("Cabecalho").Elements("Tipo").Value
			strQtdCte = p_xmlEntrada.Elements("Cabecalho").Elements("QtdCte").Value
			strQtdNFe = p_xmlEntrada.Elements("Cabecalho").Elements("QtdNFe").Value
			strPeso = p_xmlEntrada.Elements("Cabecalho").Elements("Peso").Value
			strProtocolo = p_xmlEntrada.Elements("Cabecalho").Elements("Protocolo").Value
			strChave = p_xmlEntrada.Elements("Cabecalho").Elements("Chave").Value
			strObservacoes = p_xmlEntrada.Elements("Cabecalho").Elements("Observacoes").Value
			strResponsavel = p_xmlEntrada.Elements("Cabecalho").Elements("Responsavel").Value
			strFornecedor = p_xmlEntrada.Elements("Cabecalho").Elements("Fornecedor").Value
			strComprovante = p_xmlEntrada.Elements("Cabecalho").Elements("Comprovante").Value
			strCodigoDeBarras = p_xmlEntrada.Elements("Cabecalho").Elements("CodigoDeBarras").Value
			strQRCode = p_xmlEntrada.Elements("Cabecalho").Elements("QRCode").Value
			strImagem = p_xmlEntrada.Elements("Cabecalho").Elements("Imagem").Value

		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub

	''' <Summary>
	''' Função que retorna XML com as informações da classe
	''' </Summary>
	Public Function fnToXml() As XDocument
		Try
			' The root name here must stay the same as the one sbMontaPorXml looks for, because
			' Clone feeds this document straight into that method.
			Dim docXml As New XDocument(New XElement("Cabecalho", ""))

			' Each child is appended at the end of the root, so the output order follows these
			' lines. Every element name must match its counterpart in sbMontaPorXml, or that field
			' would come back as Nothing in a clone. A field holding Nothing is written as an
			' empty element with no text.
			docXml.Elements("Cabecalho").First.Add(New XElement("NomeEmpresa", strNomeEmpresa))
			docXml.Elements("Cabecalho").First.Add(New XElement("Endereco1", strEndereco1))
			docXml.Elements("Cabecalho").First.Add(New XElement("Endereco2", strEndereco2))
			docXml.Elements("Cabecalho").First.Add(New XElement("CNPJ", strCNPJ))
			docXml.Elements("Cabecalho").First.Add(New XElement("IE", strIE))
			docXml.Elements("Cabecalho").First.Add(New XElement("RNTRC", strRNTRC))
			docXml.Elements("Cabecalho").First.Add(New XElement("Serie", strSerie))
			docXml.Elements("Cabecalho").First.Add(New XElement("Numero", strNumero))
			docXml.Elements("Cabecalho").First.Add(New XElement("Folha", strFolha))
			docXml.Elements("Cabecalho").First.Add(New XElement("DatahoraEmissao", strDatahoraEmissao))
			docXml.Elements("Cabecalho").First.Add(New XElement("UFCarreg", strUFCarreg))
			docXml.Elements("Cabecalho").First.Add(New XElement("UFDEscarreg", strUFDEscarreg))
			docXml.Elements("Cabecalho").First.Add(New XElement("Tipo", strTipo))
			docXml.Elements("Cabecalho").First.Add(New XElement("QtdCte", strQtdCte))
			docXml.Elements("Cabecalho").First.Add(New XElement("QtdNFe", strQtdNFe))
			docXml.Elements("Cabecalho").First.Add(New XElement("Peso", strPeso))
			docXml.Elements("Cabecalho").First.Add(New XElement("Protocolo", strProtocolo))
			docXml.Elements("Cabecalho").First.Add(New XElement("Chave", strChave))
			docXml.Elements("Cabecalho").First.Add(New XElement("Observacoes", strObservacoes))
			docXml.Elements("Cabecalho").First.Add(New XElement("Responsavel", strResponsavel))
			docXml.Elements("Cabecalho").First.Add(New XElement("Fornecedor", strFornecedor))
			docXml.Elements("Cabecalho").First.Add(New XElement("Comprovante", strComprovante))
			docXml.Elements("Cabecalho").First.Add(New XElement("CodigoDeBarras", strCodigoDeBarras))
			docXml.Elements("Cabecalho").First.Add(New XElement("QRCode", strQRCode))
			docXml.Elements("Cabecalho").First.Add(New XElement("Imagem", strImagem))

			' A new document is built on each call, so changing the returned document afterwards
			' does not touch this object's fields.
			Return docXml

		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	''' <Summary>
	''' Função que retorna um clone do objeto de Cabeçalho DAMDFE
	''' </Summary>
	Public Function Clone() As basCabecalhoDAMDFE
		Try
			' Copies by a round trip through fnToXml and the XML constructor, so the copy is
			' independent of this object. A field that is Nothing comes back as an empty string,
			' because the empty element written for it has an empty Value.
			Return New basCabecalhoDAMDFE(fnToXml)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	''' <Summary>
	'''  Propriedades da classe
	''' </Summary>
	Public Property NomeEmpresa() As String
		Get
			Return strNomeEmpresa
		End Get
		Set(ByVal value As String)
			' Setters store the value as given, with no check; Nothing is accepted and fnToXml
			' later writes it as an empty element.
			strNomeEmpresa = value
		End Set
	End Property
	Public Property Endereco1() As String
		Get
			Return strEndereco1
		End Get
		Set(ByVal value As String)
			strEndereco1 = value
		End Set
	End Property
	Public Property Endereco2() As String
		Get
			Return strEndereco2
		End Get
		Set(ByVal value As String)
			strEndereco2 = value
		End Set
	End Property
	Public Property CNPJ() As String
		Get
			Return strCNPJ
		End Get
		Set(ByVal value As String)
			strCNPJ = value
		End Set
	End Property
	Public Property IE() As String
		Get
			Return strIE
		End Get
		Set(ByVal value As String)
			strIE = value
		End Set
	End Property
	Public Property RNTRC() As String
		Get
			Return strRNTRC
		End Get
		Set(ByVal value As String)
			strRNTRC = value
		End Set
	End Property
	Public Property Serie() As String
		Get
			Return strSerie
		End Get
		Set(ByVal value As String)
			strSerie = value
		End Set
	End Property
	Public Property Numero() As String
		Get
			Return strNumero
		End Get
		Set(ByVal value As String)
			strNumero = value
		End Set
	End Property
	Public Property Folha() As String
		Get
			Return strFolha
		End Get
		Set(ByVal value As String)
			strFolha = value
		End Set
	End Property
	''' <summary>
	''' There is no date parsing, so the date and time text read from the XML or set here is written
	''' back in the same format.
	''' </summary>
	Public Property DatahoraEmissao() As String
		Get
			Return strDatahoraEmissao
		End Get
		Set(ByVal value As String)
			strDatahoraEmissao = value
		End Set
	End Property
	Public Property UFCarreg() As String
		Get
			Return strUFCarreg
		End Get
		Set(ByVal value As String)
			strUFCarreg = value
		End Set
	End Property
	Public Property UFDEscarreg() As String
		Get
			Return strUFDEscarreg
		End Get
		Set(ByVal value As String)
			strUFDEscarreg = value
		End Set
	End Property
	Public Property Tipo() As String
		Get
			Return strTipo
		End Get
		Set(ByVal value As String)
			strTipo = value
		End Set
	End Property
	Public Property QtdCte() As String
		Get
			Return strQtdCte
		End Get
		Set(ByVal value As String)
			strQtdCte = value
		End Set
	End Property
	Public Property QtdNFe() As String
		Get
			Return strQtdNFe
		End Get
		Set(ByVal value As String)
			strQtdNFe = value
		End Set
	End Property
	Public Property Peso() As String
		Get
			Return strPeso
		End Get
		Set(ByVal value As String)
			strPeso = value
		End Set
	End Property
	Public Property Protocolo() As String
		Get
			Return strProtocolo
		End Get
		Set(ByVal value As String)
			strProtocolo = value
		End Set
	End Property
	Public Property Chave() As String
		Get
			Return strChave
		End Get
		Set(ByVal value As String)
			strChave = value
		End Set
	End Property
	Public Property Observacoes() As String
		Get
			Return strObservacoes
		End Get
		Set(ByVal value As String)
			strObservacoes = value
		End Set
	End Property
	Public Property Responsavel() As String
		Get
			Return strResponsavel
		End Get
		Set(ByVal value As String)
			strResponsavel = value
		End Set
	End Property
	Public Property Fornecedor() As String
		Get
			Return strFornecedor
		End Get
		Set(ByVal value As String)
			strFornecedor = value
		End Set
	End Property
	Public Property Comprovante() As String
		Get
			Return strComprovante
		End Get
		Set(ByVal value As String)
			strComprovante = value
		End Set
	End Property
	Public Property CodigoDeBarras() As String
		Get
			Return strCodigoDeBarras
		End Get
		Set(ByVal value As String)
			strCodigoDeBarras = value
		End Set
	End Property
	''' <summary>
	''' Only the text handed in is stored; nothing in this class builds or checks a barcode or QR
	''' code from it.
	''' </summary>
	Public Property QRCode() As String
		Get
			Return strQRCode
		End Get
		Set(ByVal value As String)
			strQRCode = value
		End Set
	End Property
	Public Property Imagem() As String
		Get
			Return strImagem
		End Get
		Set(ByVal value As String)
			' Adding a property takes a field, its default in the parameterless constructor, a
			' read in sbMontaPorXml and a write in fnToXml under the same element name; leaving
			' out either XML step makes Clone lose that value.
			strImagem = value
		End Set
	End Property
	''' <Summary>
	''' Fim das Propriedades da classe
	''' </Summary>

End Class
