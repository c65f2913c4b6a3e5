' Keeps a production item's six values in protected fields and writes them to, or reads them from,
' an XDocument whose root ProducaoItem has one child element per field. fnToXml and the XDocument
' constructor use the same element names, so a document produced by fnToXml rebuilds an equal
' item, and renaming an element in only one of the two places breaks that round trip.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Shared state of the three item forms (basProducaoItem, basProducaoItemExtendido, basProducaoItemResumo), plus the
''' XML round trip that their conversions and clones rely on.
''' </summary>
Public MustInherit Class absProducaoItem
	''' <summary>
	''' Protected so the derived item classes read and set these fields directly.
	''' </summary>
	Protected intEmpresa As Integer
	Protected intIdlote As Integer
	Protected intIditem As Integer
	Protected strEtiqueta As String
	Protected strStatus As String
	Protected strMotcancelamento As String

	Public Sub New()
		Try
			intEmpresa = 0
			intIdlote = 0
			intIditem = 0
			strEtiqueta = ""
			strStatus = ""
			strMotcancelamento = ""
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

	Public Function fnToXml() As XDocument
		Try
			' Each Add below appends to the single root, so the children appear in field order,
			' Empresa first and Motcancelamento last.
			Dim xmlSaida As New XDocument(<ProducaoItem></ProducaoItem>)
			xmlSaida.Elements("ProducaoItem").First.Add(<Empresa><%= intEmpresa %></Empresa>)
			xmlSaida.Elements("ProducaoItem").First.Add(<Idlote><%= intIdlote %></Idlote>)
			xmlSaida.Elements("ProducaoItem").First.Add(<Iditem><%= intIditem %></Iditem>)
			xmlSaida.Elements("ProducaoItem").First.Add(<Etiqueta><%= strEtiqueta %></Etiqueta>)
			xmlSaida.Elements("ProducaoItem").First.Add(<Status><%= strStatus %></Status>)
			xmlSaida.Elements("ProducaoItem").First.Add(<Motcancelamento><%= strMotcancelamento %></Motcancelamento>)
			Return xmlSaida
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
		Try
			' Elements(...).Value yields the first matching element's text, or Nothing when the
			' element is absent, in which case the string fields below stay Nothing.
			Me.intEmpresa = fnToDbl(p_xmlEntrada.Elements("ProducaoItem").Elements("Empresa").Value)
			Me.intIdlote = fnToDbl(p_xmlEntrada.Elements("ProducaoItem").Elements("Idlote").Value)
			Me.intIditem = fnToDbl(p_xmlEntrada.Elements("ProducaoItem").Elements("Iditem").Value)
			Me.strEtiqueta = p_xmlEntrada.Elements("ProducaoItem").Elements("Etiqueta").Value
			Me.strStatus = p_xmlEntrada.Elements("ProducaoItem").Elements("Status").Value
			Me.strMotcancelamento = p_xmlEntrada.Elements("ProducaoItem").Elements("Motcancelamento").Value
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

End Class
