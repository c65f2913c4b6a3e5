' Two abstract bases hold the fields of a production peripheral record and of an undistributed
' production record. Each base offers a default constructor, a constructor from XML, a constructor
' that converts from the other record kind, and fnToXml. fnToXml writes one child element per
' field under a root named after the record, and sbMontaPorXml reads those same names back.
' Because of that, an XML round trip rebuilds an equal object, and the derived classes rely on
' this for Clone and for converting between full and summary forms.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Adds Iditem and Serie to the fields the undistributed record holds. The default constructor
''' starts string fields as empty text, not Nothing.
''' </summary>
Public MustInherit Class absProducaoPeriferico
	Protected intEmpresa As Integer
	Protected intIdlote As Integer
	Protected intIditem As Integer
	Protected intIdperiferico As Integer
	Protected strCodmat As String
	Protected strDescricao As String
	Protected strSerie As String
	Protected strSerializa As String
	
	Public Sub New()
		Try
			intEmpresa = 0
			intIdlote = 0
			intIditem = 0
			intIdperiferico = 0
			strCodmat = ""
			strDescricao = ""
			strSerie = ""
			strSerializa = ""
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
	
	Public Sub New(p_objNaoDistribuido As basProducaoNaoDistribuidos, p_intIdItem As Integer)
		Try
			 sbConverteNaoDistribuido(p_objNaoDistribuido, p_intIdItem)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
	
	''' <summary>
	''' Element names here must match those read in sbMontaPorXml, or Clone and the XML-based
	''' derived constructors lose data. Integers are written as text, e.g. Idlote 7 becomes
	''' &lt;Idlote&gt;7&lt;/Idlote&gt;.
	''' </summary>
	Public Function fnToXml() As XDocument
		Try
			Dim xmlSaida As New XDocument(<ProducaoPeriferico></ProducaoPeriferico>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Empresa><%= intEmpresa %></Empresa>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Idlote><%= intIdlote %></Idlote>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Iditem><%= intIditem %></Iditem>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Idperiferico><%= intIdperiferico %></Idperiferico>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Codmat><%= strCodmat %></Codmat>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Descricao><%= strDescricao %></Descricao>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Serie><%= strSerie %></Serie>)
			xmlSaida.Elements("ProducaoPeriferico").First.Add(<Serializa><%= strSerializa %></Serializa>)
			Return xmlSaida
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Each lookup takes the first matching child under the ProducaoPeriferico root. For an absent
	''' element the Value axis property yields Nothing, so a missing Codmat leaves strCodmat as
	''' Nothing. Fields are assigned directly, bypassing the length caps of the derived setters.
	''' </summary>
	Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
		Try
			Me.intEmpresa = fnToDbl(p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Empresa").Value)
			Me.intIdlote = fnToDbl(p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Idlote").Value)
			Me.intIditem = fnToDbl(p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Iditem").Value)
			Me.intIdperiferico = fnToDbl(p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Idperiferico").Value)
			Me.strCodmat = p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Codmat").Value
			Me.strDescricao = p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Descricao").Value
			Me.strSerie = p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Serie").Value
			Me.strSerializa = p_xmlEntrada.Elements("ProducaoPeriferico").Elements("Serializa").Value
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Copies the shared fields and takes the item id from the caller. Idperiferico becomes 0 and
	''' Serie empty whatever the source holds. E.g. source Empresa 1, Idlote 5 with p_intIdItem 3
	''' gives Empresa 1, Idlote 5, Iditem 3, Idperiferico 0.
	''' </summary>
	Private Sub sbConverteNaoDistribuido(p_objNaoDistribuido As basProducaoNaoDistribuidos, p_intIdItem As Integer)
		Try
			Me.intEmpresa = p_objNaoDistribuido.Empresa
			Me.intIdlote = p_objNaoDistribuido.Idlote
			Me.intIditem = p_intIdItem
			Me.intIdperiferico = 0
			Me.strCodmat = p_objNaoDistribuido.Codmat
			Me.strDescricao = p_objNaoDistribuido.Descricao
			Me.strSerie = ""
			Me.strSerializa = p_objNaoDistribuido.Serializa
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

End Class

''' <summary>
''' Same fields without Iditem and Serie. The root element name ProducaoNaoDistribuidos is shared by
''' both derived classes, which is what lets them convert to each other through XML.
''' </summary>
Public MustInherit Class absProducaoNaoDistribuidos
	Protected intEmpresa As Integer
	Protected intIdlote As Integer
	Protected intIdperiferico As Integer
	Protected strCodmat As String
	Protected strDescricao As String
	Protected strSerializa As String
	
	Public Sub New()
		Try
			intEmpresa = 0
			intIdlote = 0
			intIdperiferico = 0
			strCodmat = ""
			strDescricao = ""
			strSerializa = ""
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
	
	Public Sub New(p_objPeriferico As basProducaoPeriferico)
		Try
			sbConverterPeriferico(p_objPeriferico)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
	
	Public Function fnToXml() As XDocument
		Try
			Dim xmlSaida As New XDocument(<ProducaoNaoDistribuidos></ProducaoNaoDistribuidos>)
			xmlSaida.Elements("ProducaoNaoDistribuidos").First.Add(<Empresa><%= intEmpresa %></Empresa>)
			xmlSaida.Elements("ProducaoNaoDistribuidos").First.Add(<Idlote><%= intIdlote %></Idlote>)
			xmlSaida.Elements("ProducaoNaoDistribuidos").First.Add(<Idperiferico><%= intIdperiferico %></Idperiferico>)
			xmlSaida.Elements("ProducaoNaoDistribuidos").First.Add(<Codmat><%= strCodmat %></Codmat>)
			xmlSaida.Elements("ProducaoNaoDistribuidos").First.Add(<Descricao><%= strDescricao %></Descricao>)
			xmlSaida.Elements("ProducaoNaoDistribuidos").First.Add(<Serializa><%= strSerializa %></Serializa>)
			Return xmlSaida
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
		Try
			Me.intEmpresa = fnToDbl(p_xmlEntrada.Elements("ProducaoNaoDistribuidos").Elements("Empresa").Value)
			Me.intIdlote = fnToDbl(p_xmlEntrada.Elements("ProducaoNaoDistribuidos").Elements("Idlote").Value)
			Me.intIdperiferico = fnToDbl(p_xmlEntrada.Elements("ProducaoNaoDistribuidos").Elements("Idperiferico").Value)
			Me.strCodmat = p_xmlEntrada.Elements("ProducaoNaoDistribuidos").Elements("Codmat").Value
			Me.strDescricao = p_xmlEntrada.Elements("ProducaoNaoDistribuidos").Elements("Descricao").Value
			Me.strSerializa = p_xmlEntrada.Elements("ProducaoNaoDistribuidos").Elements("Serializa").Value
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Drops the peripheral's Iditem and Serie, and resets Idperiferico to 0 instead of copying it.
	''' </summary>
	Private Sub sbConverterPeriferico(p_objPeriferico As basProducaoPeriferico)
		Try
			Me.intEmpresa = p_objPeriferico.Empresa
			Me.intIdlote = p_objPeriferico.Idlote
			Me.intIdperiferico = 0
			Me.strCodmat = p_objPeriferico.Codmat
			Me.strDescricao = p_objPeriferico.Descricao
			Me.strSerializa = p_objPeriferico.Serializa
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

End Class
