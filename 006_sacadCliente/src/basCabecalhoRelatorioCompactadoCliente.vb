' Holds the four header strings of the compacted client report and converts them to and from an
' XML document whose root is a Cabecalho element with one child per field. The XML constructor
' reads the children by name, fnToXml writes them back in a fixed order, and Clone chains the two,
' so a copy shares no state with the original.
Option Strict Off
Option Explicit On

Friend Class basCabecalhoRelatorioCompactadoCliente

	Private strtxtEmpresa As String
	Private strtxtData As String
	Private strtxtHora As String
	Private strtxtPagina As String

	Public Sub New()
		Try
			strtxtEmpresa = ""
			strtxtData = ""
			strtxtHora = ""
			strtxtPagina = ""

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

		Try
			sbMontaPorXml(p_xmlEntrada)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Each line takes the text of the first child with the given name. A missing child leaves the
	''' field Nothing, not the empty string that the parameterless constructor sets, and a root not
	''' named Cabecalho leaves all four fields Nothing.
	''' </summary>
	Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

		Try
			strtxtEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("txtEmpresa").Value
			strtxtData = p_xmlEntrada.Elements("Cabecalho").Elements("txtData").Value
			strtxtHora = p_xmlEntrada.Elements("Cabecalho").Elements("txtHora").Value
			strtxtPagina = p_xmlEntrada.Elements("Cabecalho").Elements("txtPagina").Value
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	Public Function fnToXml() As System.Xml.Linq.XDocument

		Try

			' A field holding Nothing is written as an empty element, so after Clone it reads back
			' as the empty string.
			fnToXml = New Xml.Linq.XDocument(New Xml.Linq.XElement("Cabecalho", ""))

			fnToXml.Elements("Cabecalho").First.Add(New Xml.Linq.XElement("txtEmpresa", strtxtEmpresa))
			fnToXml.Elements("Cabecalho").First.Add(New Xml.Linq.XElement("txtData", strtxtData))
			fnToXml.Elements("Cabecalho").First.Add(New Xml.Linq.XElement("txtHora", strtxtHora))
			fnToXml.Elements("Cabecalho").First.Add(New Xml.Linq.XElement("txtPagina", strtxtPagina))

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Function Clone() As basCabecalhoRelatorioCompactadoCliente

		Try
			Clone = New basCabecalhoRelatorioCompactadoCliente(Me.fnToXml)
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Property txtEmpresa() As String
		Get
			Return strtxtEmpresa
		End Get
		Set(ByVal value As String)
			strtxtEmpresa = value
		End Set
	End Property

	Public Property txtData() As String
		Get
			Return strtxtData
		End Get
		Set(ByVal value As String)
			strtxtData = value
		End Set
	End Property

	Public Property txtHora() As String
		Get
			Return strtxtHora
		End Get
		Set(ByVal value As String)
			strtxtHora = value
		End Set
	End Property

	Public Property txtPagina() As String
		Get
			Return strtxtPagina
		End Get
		Set(ByVal value As String)
			strtxtPagina = value
		End Set
	End Property

End Class
