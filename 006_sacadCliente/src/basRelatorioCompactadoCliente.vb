' Combines one header and a list of rows into a single compacted client report and converts it to
' and from XML shaped as RelatorioCompactadoCliente, containing Cabecalho and a Dados element of
' Dado children. Loading passes each part to its own class's XML constructor. fnToXml grafts the
' root element of each part's document into place, and Clone round-trips through both.
Option Strict Off
Option Explicit On

Friend Class basRelatorioCompactadoCliente

	Private objCabecalho As basCabecalhoRelatorioCompactadoCliente
	Private objDados As List(Of basDadosRelatorioCompactadoCliente)

	Public Sub New()
		Try
			objCabecalho = New basCabecalhoRelatorioCompactadoCliente
			objDados = New List(Of basDadosRelatorioCompactadoCliente)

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

	Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

		Try
			' Wrapping the selected element in a new XDocument copies it, so the input document
			' keeps its nodes. If Cabecalho is missing, the header's fields are all Nothing.
			objCabecalho = New basCabecalhoRelatorioCompactadoCliente(New System.Xml.Linq.XDocument(p_xmlEntrada.Elements("RelatorioCompactadoCliente").Elements("Cabecalho")))
			objDados = New List(Of basDadosRelatorioCompactadoCliente)

			objCabecalho = New basCabecalhoRelatorioCompactadoCliente(New System.Xml.Linq.XDocument(p_xmlEntrada.Elements("RelatorioCompactadoCliente").Elements("Cabecalho")))
			' Rows are added in document order; with no Dado elements, the list stays empty.
			For intIndice As Integer = 0 To p_xmlEntrada.Elements("RelatorioCompactadoCliente").Elements("Dados").Elements("Dado").Count - 1
				objDados.Add(New basDadosRelatorioCompactadoCliente(New System.Xml.Linq.XDocument(p_xmlEntrada.Elements("RelatorioCompactadoCliente").Elements("Dados").Elements("Dado")(intIndice))))
			Next

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	Public Function fnToXml() As System.Xml.Linq.XDocument

		Try

			fnToXml = New Xml.Linq.XDocument(New Xml.Linq.XElement("RelatorioCompactadoCliente", ""))

			fnToXml.Elements("RelatorioCompactadoCliente").First.Add(objCabecalho.fnToXml.Elements)

			With fnToXml.Elements("RelatorioCompactadoCliente").First
				.Add(New Xml.Linq.XElement("Dados", ""))
			End With

			' An empty list still writes an empty Dados element, which reads back as zero rows.
			For intIndice As Integer = 0 To objDados.Count - 1
				fnToXml.Elements("RelatorioCompactadoCliente").Elements("Dados").First.Add(objDados(intIndice).fnToXml.Elements)
			Next

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Function Clone() As basRelatorioCompactadoCliente

		Try
			Clone = New basRelatorioCompactadoCliente(Me.fnToXml)
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Property Cabecalho() As basCabecalhoRelatorioCompactadoCliente
		Get
			Return objCabecalho
		End Get
		Set(ByVal value As basCabecalhoRelatorioCompactadoCliente)
			objCabecalho = value
		End Set
	End Property

	''' <summary>
	''' Returns the live list, so adding or removing items through it changes what fnToXml writes.
	''' </summary>
	Public Property Dados() As List(Of basDadosRelatorioCompactadoCliente)
		Get
			Return objDados
		End Get
		Set(ByVal value As List(Of basDadosRelatorioCompactadoCliente))
			objDados = value
		End Set
	End Property

End Class
