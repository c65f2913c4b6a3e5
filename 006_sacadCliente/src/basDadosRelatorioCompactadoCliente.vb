' Represents one client row of the compacted report as nineteen string fields and converts it to
' and from an XML document whose root is a Dado element with one child per field. The
' parameterless constructor starts every field as the empty string, the XML constructor fills them
' through sbMontaPorXml, and fnToXml writes them back. Clone depends on both directions using the
' same element names, so renaming an element in one method and not the other silently drops that
' value from copies.
Option Strict Off
Option Explicit On

Friend Class basDadosRelatorioCompactadoCliente

	''' <summary>
	''' Every value, including txtCodigo, txtCPFCNPJ and txtLimiteCred, is kept as raw text; nothing
	''' here parses, formats or validates it, so callers see exactly what the XML or the setters
	''' supplied.
	''' </summary>
	Private strtxtCodigo As String
	Private strtxtRazaoSocial As String
	Private strtxtContato As String
	Private strtxtCodVendedor As String
	Private strtxtFormaPag As String
	Private strtxtObs As String
	Private strtxtNomeFantasia As String
	Private strtxtComplemento As String
	Private strtxtEndereco1 As String
	Private strtxtFoneRamalFax As String
	Private strtxtCodRepComercial As String
	Private strtxtCondicaoPag As String
	Private strtxtAtividade As String
	Private strtxtCPFCNPJ As String
	Private strtxtInscEstadual As String
	Private strtxtLimiteCred As String
	Private strtxtEndereco As String
	Private strtxtObs2 As String
	Private strtxtObs3 As String

	''' <summary>
	''' Starts every field at the empty string, so getters on a row built in code return "" rather
	''' than Nothing.
	''' </summary>
	Public Sub New()
		Try
			strtxtCodigo = ""
			strtxtRazaoSocial = ""
			strtxtContato = ""
			strtxtCodVendedor = ""
			strtxtFormaPag = ""
			strtxtObs = ""
			strtxtNomeFantasia = ""
			strtxtComplemento = ""
			strtxtEndereco1 = ""
			strtxtFoneRamalFax = ""
			strtxtCodRepComercial = ""
			strtxtCondicaoPag = ""
			strtxtAtividade = ""
			strtxtCPFCNPJ = ""
			strtxtInscEstadual = ""
			strtxtLimiteCred = ""
			strtxtEndereco = ""
			strtxtObs2 = ""
			strtxtObs3 = ""

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Builds a row from a document shaped like the output of fnToXml, and only reads that
	''' document. Clone and the report class both use it, the report class once for each Dado
	''' element it finds.
	''' </summary>
	Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

		Try
			sbMontaPorXml(p_xmlEntrada)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Each line queries the root Dado element and takes the text of the first child with the given
	''' name, so children after the first with a repeated name are ignored and their order in the
	''' input does not matter. A missing child leaves its field Nothing, and if the root has any
	''' name other than Dado, every field ends up Nothing.
	''' </summary>
	Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

		Try
			strtxtCodigo = p_xmlEntrada.Elements("Dado").Elements("txtCodigo").Value
			strtxtRazaoSocial = p_xmlEntrada.Elements("Dado").Elements("txtRazaoSocial").Value
			strtxtContato = p_xmlEntrada.Elements("Dado").Elements("txtContato").Value
			strtxtCodVendedor = p_xmlEntrada.Elements("Dado").Elements("txtCodVendedor").Value
			strtxtFormaPag = p_xmlEntrada.Elements("Dado").Elements("txtFormaPag").Value
			strtxtObs = p_xmlEntrada.Elements("Dado").Elements("txtObs").Value
			strtxtNomeFantasia = p_xmlEntrada.Elements("Dado").Elements("txtNomeFantasia").Value
			strtxtComplemento = p_xmlEntrada.Elements("Dado").Elements("txtComplemento").Value
			strtxtEndereco1 = p_xmlEntrada.Elements("Dado").Elements("txtEndereco1").Value
			strtxtFoneRamalFax = p_xmlEntrada.Elements("Dado").Elements("txtFoneRamalFax").Value
			strtxtCodRepComercial = p_xmlEntrada.Elements("Dado").Elements("txtCodRepComercial").Value
			strtxtCondicaoPag = p_xmlEntrada.Elements("Dado").Elements("txtCondicaoPag").Value
			strtxtAtividade = p_xmlEntrada.Elements("Dado").Elements("txtAtividade").Value
			strtxtCPFCNPJ = p_xmlEntrada.Elements("Dado").Elements("txtCPFCNPJ").Value
			strtxtInscEstadual = p_xmlEntrada.Elements("Dado").Elements("txtInscEstadual").Value
			strtxtLimiteCred = p_xmlEntrada.Elements("Dado").Elements("txtLimiteCred").Value
			strtxtEndereco = p_xmlEntrada.Elements("Dado").Elements("txtEndereco").Value
			strtxtObs2 = p_xmlEntrada.Elements("Dado").Elements("txtObs2").Value
			strtxtObs3 = p_xmlEntrada.Elements("Dado").Elements("txtObs3").Value
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Builds a new document on each call, so callers can change or re-parent the result without
	''' touching this row.
	''' </summary>
	Public Function fnToXml() As System.Xml.Linq.XDocument

		Try

			' The root is created with empty content, and the nineteen children are then appended
			' in declaration order. This fixes the element order that the report serializer emits.
			' A field holding Nothing yields an empty element that reads back as the empty string:
			' a row whose txtObs3 was set to Nothing comes back from Clone with txtObs3 equal to
			' "".
			fnToXml = New Xml.Linq.XDocument(New Xml.Linq.XElement("Dado", ""))

			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtCodigo", strtxtCodigo))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtRazaoSocial", strtxtRazaoSocial))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtContato", strtxtContato))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtCodVendedor", strtxtCodVendedor))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtFormaPag", strtxtFormaPag))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtObs", strtxtObs))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtNomeFantasia", strtxtNomeFantasia))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtComplemento", strtxtComplemento))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtEndereco1", strtxtEndereco1))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtFoneRamalFax", strtxtFoneRamalFax))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtCodRepComercial", strtxtCodRepComercial))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtCondicaoPag", strtxtCondicaoPag))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtAtividade", strtxtAtividade))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtCPFCNPJ", strtxtCPFCNPJ))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtInscEstadual", strtxtInscEstadual))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtLimiteCred", strtxtLimiteCred))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtEndereco", strtxtEndereco))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtObs2", strtxtObs2))
			fnToXml.Elements("Dado").First.Add(New Xml.Linq.XElement("txtObs3", strtxtObs3))

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' Copies the row by writing it to XML and parsing the result again, so the clone has its own
	''' fields and later changes to either object do not affect the other.
	''' </summary>
	Public Function Clone() As basDadosRelatorioCompactadoCliente

		Try
			Clone = New basDadosRelatorioCompactadoCliente(Me.fnToXml)
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' These accessors store and return values unchanged, with no trimming or checks. Any string,
	''' including the empty string or Nothing, is accepted and is later serialized as is.
	''' </summary>
	Public Property txtCodigo() As String
		Get
			Return strtxtCodigo
		End Get
		Set(ByVal value As String)
			strtxtCodigo = value
		End Set
	End Property

	Public Property txtRazaoSocial() As String
		Get
			Return strtxtRazaoSocial
		End Get
		Set(ByVal value As String)
			strtxtRazaoSocial = value
		End Set
	End Property

	Public Property txtContato() As String
		Get
			Return strtxtContato
		End Get
		Set(ByVal value As String)
			strtxtContato = value
		End Set
	End Property

	Public Property txtCodVendedor() As String
		Get
			Return strtxtCodVendedor
		End Get
		Set(ByVal value As String)
			strtxtCodVendedor = value
		End Set
	End Property

	Public Property txtFormaPag() As String
		Get
			Return strtxtFormaPag
		End Get
		Set(ByVal value As String)
			strtxtFormaPag = value
		End Set
	End Property

	Public Property txtObs() As String
		Get
			Return strtxtObs
		End Get
		Set(ByVal value As String)
			strtxtObs = value
		End Set
	End Property

	Public Property txtNomeFantasia() As String
		Get
			Return strtxtNomeFantasia
		End Get
		Set(ByVal value As String)
			strtxtNomeFantasia = value
		End Set
	End Property

	Public Property txtComplemento() As String
		Get
			Return strtxtComplemento
		End Get
		Set(ByVal value As String)
			strtxtComplemento = value
		End Set
	End Property

	Public Property txtEndereco1() As String
		Get
			Return strtxtEndereco1
		End Get
		Set(ByVal value As String)
			strtxtEndereco1 = value
		End Set
	End Property

	Public Property txtFoneRamalFax() As String
		Get
			Return strtxtFoneRamalFax
		End Get
		Set(ByVal value As String)
			strtxtFoneRamalFax = value
		End Set
	End Property

	Public Property txtCodRepComercial() As String
		Get
			Return strtxtCodRepComercial
		End Get
		Set(ByVal value As String)
			strtxtCodRepComercial = value
		End Set
	End Property

	Public Property txtCondicaoPag() As String
		Get
			Return strtxtCondicaoPag
		End Get
		Set(ByVal value As String)
			strtxtCondicaoPag = value
		End Set
	End Property

	Public Property txtAtividade() As String
		Get
			Return strtxtAtividade
		End Get
		Set(ByVal value As String)
			strtxtAtividade = value
		End Set
	End Property

	Public Property txtCPFCNPJ() As String
		Get
			Return strtxtCPFCNPJ
		End Get
		Set(ByVal value As String)
			strtxtCPFCNPJ = value
		End Set
	End Property

	Public Property txtInscEstadual() As String
		Get
			Return strtxtInscEstadual
		End Get
		Set(ByVal value As String)
			strtxtInscEstadual = value
		End Set
	End Property

	Public Property txtLimiteCred() As String
		Get
			Return strtxtLimiteCred
		End Get
		Set(ByVal value As String)
			strtxtLimiteCred = value
		End Set
	End Property

	Public Property txtEndereco() As String
		Get
			Return strtxtEndereco
		End Get
		Set(ByVal value As String)
			strtxtEndereco = value
		End Set
	End Property

	Public Property txtObs2() As String
		Get
			Return strtxtObs2
		End Get
		Set(ByVal value As String)
			strtxtObs2 = value
		End Set
	End Property

	Public Property txtObs3() As String
		Get
			Return strtxtObs3
		End Get
		Set(ByVal value As String)
			strtxtObs3 = value
		End Set
	End Property

End Class
