' Holds the 27 fields of one TBDOCCF record as protected state for derived classes, and converts
' that state to and from an XDocument whose root is TBDOCCF with one child element per field.
' fnToXml writes the children in a fixed order. The XDocument constructor passes the document to
' sbMontaPorXml, which reads each child back by the same element name, so a document made by
' fnToXml can rebuild an object with the same values. Numeric children are parsed through fnToDbl
' and text children are copied as they are. A shared list of field names is exposed through
' Definicoes.
Imports System.Xml
Imports System.Collections.Generic
Imports sa_glo_FuncoesGlobais.Globais

Public MustInherit Class absTBDOCCF

#Region "Atributos"
	
	Protected intEmpresa As Integer 
	Protected intNumpdv As Integer 
	Protected strDataabert As String 
	Protected intNumcupom As Integer 
	Protected intNumparcela As Integer 
	Protected intSitparcela As Integer 
	Protected intCodtrans As Integer 
	Protected strTppagrec As String 
	Protected intNcupomimp As Integer 
	Protected intTpdup As Integer 
	Protected strTpcodigo As String 
	Protected intCodigo As Integer 
	Protected strNumdup As String 
	Protected strDtemiss As String 
	Protected dblValor As Double 
	Protected intSeq As Integer 
	Protected intStatus As Integer 
	Protected intStatuscnv As Integer 
	Protected intStatusdoc As Integer 
	Protected strDtinc As String 
	Protected strHrinc As String 
	Protected strDtatu As String 
	Protected strHratu As String 
	Protected intStatussel As Integer 
	Protected intIdtitulosub As Integer 
	Protected intSeqtrans As Integer 
	Protected intIdtitulo As Integer 
	''' <summary>
	''' Field names in the same order as the children fnToXml writes, shared by every instance.
	''' Several entries differ in capitalization from the element names (NumPDV here, Numpdv in the
	''' XML), and XML element names are case-sensitive, so an entry from this list does not always
	''' equal the matching element name.
	''' </summary>
	Private	Shared	strDefinicoes	As	List(Of String)	=	New	String(){ _
		"Empresa", _
		"NumPDV", _
		"DataAbert", _
		"NumCupom", _
		"NumParcela", _
		"SitParcela", _
		"CodTrans", _
		"TpPagRec", _
		"NCupomImp", _
		"TpDup", _
		"TpCodigo", _
		"Codigo", _
		"NumDup", _
		"DtEmiss", _
		"Valor", _
		"Seq", _
		"Status", _
		"StatusCnv", _
		"StatusDoc", _
		"DtInc", _
		"HrInc", _
		"DtAtu", _
		"HrAtu", _
		"StatusSel", _
		"IdTituloSub", _
		"SeqTrans", _
		"IdTitulo"}.ToList()
#End Region

#Region "Construtor"
	''' <summary>
	''' Construtor	Padrão
	''' </summary>
	Public Sub New()
		' Integers and Valor start at 0 and strings start at an empty string rather than Nothing.
		' As a result, fnToXml on a fresh object writes "0" or an empty element for every field,
		' and that document reads back to the same values.
		Try	
			
			intEmpresa =	0
			
			intNumpdv =	0
			
			strDataabert =	""
			
			intNumcupom =	0
			
			intNumparcela =	0
			
			intSitparcela =	0
			
			intCodtrans =	0
			
			strTppagrec =	""
			
			intNcupomimp =	0
			
			intTpdup =	0
			
			strTpcodigo =	""
			
			intCodigo =	0
			
			strNumdup =	""
			
			strDtemiss =	""
			
			dblValor =	0
			
			intSeq =	0
			
			intStatus =	0
			
			intStatuscnv =	0
			
			intStatusdoc =	0
			
			strDtinc =	""
			
			strHrinc =	""
			
			strDtatu =	""
			
			strHratu =	""
			
			intStatussel =	0
			
			intIdtitulosub =	0
			
			intSeqtrans =	0
			
			intIdtitulo =	0
		Catch ex As Exception
			Throw ex
		End Try
	End Sub	

    	''' <summary>
	''' Construtor para Criar Objeto a Partir de um XML
	''' </summary>
	''' <param name="p_xmlEntrada">Objeto XDocument</param>
	Public Sub New(ByVal p_xmlEntrada As XDocument)
		Try
			' Every field value comes from the document, so a field whose element is missing takes
			' whatever sbMontaPorXml derives from a missing value.
			sbMontaPorXml(p_xmlEntrada)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	
	''' <summary>
	''' Serializes the current field values into a new document on each call, so changing the
	''' returned XDocument does not touch this object. Element order follows the field declarations,
	''' but sbMontaPorXml looks children up by name, not position.
	''' </summary>
	Public Function fnToXml() As XDocument
		Try			
			' The XML literal gives the document its single root element TBDOCCF, and every child
			' below is appended to it.
			Dim	arrDados()	as Object	=	{ _
			    <TBDOCCF></TBDOCCF> _
			}
			Dim	arrXml	as	XDocument	=	New	XDocument(arrDados)
		
			'------------------------------------------------------------------------------------------------------------
		    Dim	Empresa	As	XElement	=	New	XElement("Empresa",	intEmpresa)
		    ' Each Add finds the root again through Elements("TBDOCCF").First(), which relies on
		    ' the document having the one root created above.
		    arrXml.Elements("TBDOCCF").First().Add(Empresa)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Numpdv	As	XElement	=	New	XElement("Numpdv",	intNumpdv)
		    arrXml.Elements("TBDOCCF").First().Add(Numpdv)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Dataabert	As	XElement	=	New	XElement("Dataabert",	strDataabert)
		    arrXml.Elements("TBDOCCF").First().Add(Dataabert)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Numcupom	As	XElement	=	New	XElement("Numcupom",	intNumcupom)
		    arrXml.Elements("TBDOCCF").First().Add(Numcupom)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Numparcela	As	XElement	=	New	XElement("Numparcela",	intNumparcela)
		    arrXml.Elements("TBDOCCF").First().Add(Numparcela)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Sitparcela	As	XElement	=	New	XElement("Sitparcela",	intSitparcela)
		    arrXml.Elements("TBDOCCF").First().Add(Sitparcela)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Codtrans	As	XElement	=	New	XElement("Codtrans",	intCodtrans)
		    arrXml.Elements("TBDOCCF").First().Add(Codtrans)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Tppagrec	As	XElement	=	New	XElement("Tppagrec",	strTppagrec)
		    arrXml.Elements("TBDOCCF").First().Add(Tppagrec)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Ncupomimp	As	XElement	=	New	XElement("Ncupomimp",	intNcupomimp)
		    arrXml.Elements("TBDOCCF").First().Add(Ncupomimp)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Tpdup	As	XElement	=	New	XElement("Tpdup",	intTpdup)
		    arrXml.Elements("TBDOCCF").First().Add(Tpdup)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Tpcodigo	As	XElement	=	New	XElement("Tpcodigo",	strTpcodigo)
		    arrXml.Elements("TBDOCCF").First().Add(Tpcodigo)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Codigo	As	XElement	=	New	XElement("Codigo",	intCodigo)
		    arrXml.Elements("TBDOCCF").First().Add(Codigo)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Numdup	As	XElement	=	New	XElement("Numdup",	strNumdup)
		    arrXml.Elements("TBDOCCF").First().Add(Numdup)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Dtemiss	As	XElement	=	New	XElement("Dtemiss",	strDtemiss)
		    arrXml.Elements("TBDOCCF").First().Add(Dtemiss)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Valor	As	XElement	=	New	XElement("Valor",	dblValor)
		    ' XElement turns the Double into text through XmlConvert, which gives a
		    ' culture-independent form with a period as decimal separator, for example 12.5.
		    arrXml.Elements("TBDOCCF").First().Add(Valor)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Seq	As	XElement	=	New	XElement("Seq",	intSeq)
		    arrXml.Elements("TBDOCCF").First().Add(Seq)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Status	As	XElement	=	New	XElement("Status",	intStatus)
		    arrXml.Elements("TBDOCCF").First().Add(Status)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Statuscnv	As	XElement	=	New	XElement("Statuscnv",	intStatuscnv)
		    arrXml.Elements("TBDOCCF").First().Add(Statuscnv)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Statusdoc	As	XElement	=	New	XElement("Statusdoc",	intStatusdoc)
		    arrXml.Elements("TBDOCCF").First().Add(Statusdoc)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Dtinc	As	XElement	=	New	XElement("Dtinc",	strDtinc)
		    arrXml.Elements("TBDOCCF").First().Add(Dtinc)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Hrinc	As	XElement	=	New	XElement("Hrinc",	strHrinc)
		    arrXml.Elements("TBDOCCF").First().Add(Hrinc)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Dtatu	As	XElement	=	New	XElement("Dtatu",	strDtatu)
		    arrXml.Elements("TBDOCCF").First().Add(Dtatu)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Hratu	As	XElement	=	New	XElement("Hratu",	strHratu)
		    arrXml.Elements("TBDOCCF").First().Add(Hratu)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Statussel	As	XElement	=	New	XElement("Statussel",	intStatussel)
		    arrXml.Elements("TBDOCCF").First().Add(Statussel)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Idtitulosub	As	XElement	=	New	XElement("Idtitulosub",	intIdtitulosub)
		    arrXml.Elements("TBDOCCF").First().Add(Idtitulosub)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Seqtrans	As	XElement	=	New	XElement("Seqtrans",	intSeqtrans)
		    arrXml.Elements("TBDOCCF").First().Add(Seqtrans)			
			
'------------------------------------------------------------------------------------------------------------
		    Dim	Idtitulo	As	XElement	=	New	XElement("Idtitulo",	intIdtitulo)
		    arrXml.Elements("TBDOCCF").First().Add(Idtitulo)			
					
			Return	arrXml
		Catch	ex	as	Exception
			Throw	ex
		End Try
	End Function

	''' <summary>
	''' Reads each field from the child of the TBDOCCF root that has the matching name. The root
	''' name and child names are case-sensitive and must be spelled as fnToXml writes them. If
	''' several children share a name, the axis Value property returns the first one's text.
	''' </summary>
	Private Sub sbMontaPorXml(ByVal p_xmlEntrada as XDocument)
	Try
		
			' Numeric fields go through fnToDbl. If it yields a Double, assigning it to an Integer
			' field rounds to the nearest even integer (2.5 gives 2, 3.5 gives 4), and a value
			' outside the Integer range raises OverflowException.
			intEmpresa = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Empresa>.Value)
			
			intNumpdv = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Numpdv>.Value)
			
			' Text fields are copied without the length limits the derived setters apply. When the
			' element is absent, the axis Value returns Nothing, so the field becomes Nothing
			' instead of an empty string.
			strDataabert = p_xmlEntrada.<TBDOCCF>.<Dataabert>.Value
			
			intNumcupom = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Numcupom>.Value)
			
			intNumparcela = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Numparcela>.Value)
			
			intSitparcela = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Sitparcela>.Value)
			
			intCodtrans = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Codtrans>.Value)
			
			strTppagrec = p_xmlEntrada.<TBDOCCF>.<Tppagrec>.Value
			
			intNcupomimp = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Ncupomimp>.Value)
			
			intTpdup = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Tpdup>.Value)
			
			strTpcodigo = p_xmlEntrada.<TBDOCCF>.<Tpcodigo>.Value
			
			intCodigo = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Codigo>.Value)
			
			strNumdup = p_xmlEntrada.<TBDOCCF>.<Numdup>.Value
			
			strDtemiss = p_xmlEntrada.<TBDOCCF>.<Dtemiss>.Value
			
			' Valor is the only field kept as a Double, so it is stored without rounding.
			dblValor = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Valor>.Value)
			
			intSeq = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Seq>.Value)
			
			intStatus = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Status>.Value)
			
			intStatuscnv = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Statuscnv>.Value)
			
			intStatusdoc = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Statusdoc>.Value)
			
			strDtinc = p_xmlEntrada.<TBDOCCF>.<Dtinc>.Value
			
			strHrinc = p_xmlEntrada.<TBDOCCF>.<Hrinc>.Value
			
			strDtatu = p_xmlEntrada.<TBDOCCF>.<Dtatu>.Value
			
			strHratu = p_xmlEntrada.<TBDOCCF>.<Hratu>.Value
			
			intStatussel = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Statussel>.Value)
			
			intIdtitulosub = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Idtitulosub>.Value)
			
			intSeqtrans = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Seqtrans>.Value)
			
			intIdtitulo = fnToDbl(p_xmlEntrada.<TBDOCCF>.<Idtitulo>.Value)
			
		Catch	ex	As	Exception
			Throw ex
		End Try
	End Sub

#End Region

    	''' <summary>
	''' Retorna	a	lista	com todas as definições
	''' </summary>
	Public	Shared	ReadOnly	Property	Definicoes() as List(Of String)
		Get
			' Returns the same shared List instance on every call, so an Add or Remove by any
			' caller changes the list that all other callers see.
			Return	strDefinicoes
		End Get
	End	Property

End Class
