' Holds the financial record of one customer as sixteen protected fields and moves it to and from
' an XML document whose root is FichaFinanceira, with one child element per field. The default
' constructor zeroes the numbers and empties the strings. The XDocument constructor instead hands
' the document to sbMontaPorXml, which assigns every field. fnToXml writes the same element names
' that sbMontaPorXml reads, so feeding its result back to the XML constructor rebuilds the record.
' The derived classes rely on this round trip for cloning and for converting between each other.
Imports System.Xml
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' -----------------------------------------------------------------------------
''' Project	 : sa_cad_Cliente
''' Class	 : absFichaFinanceira
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Classe abstrata referente a Ficha Financeira do cliente
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class absFichaFinanceira
    ''' <summary>
    ''' Numbers are held as Integer or Double and dates as plain strings, and derived classes expose
    ''' them through properties. A new field must also be added to the default constructor, fnToXml
    ''' and sbMontaPorXml, or the XML round trip will drop it.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intCodcliente As Integer
    Protected dblMaiorcompra As Double
    Protected dblMenorcompra As Double
    Protected dblCompramedia As Double
    Protected intMaioratraso As Integer
    Protected intMenoratraso As Integer
    Protected intAtrasomedio As Integer
    Protected dblLimitedecredito As Double
    Protected dblLimitedisponivel As Double
    Protected dblTitulosabertos As Double
    Protected strDataprimeiracompra As String
    Protected strDataultimacompra As String
    Protected dblValorultimacompra As Double
    Protected strSituacaocliente As String
    Protected strDataatualizacao As String

    ' Construtor padrão
    Public Sub New()
        Try
            intEmpresa = 0
            intCodcliente = 0
            dblMaiorcompra = 0
            dblMenorcompra = 0
            dblCompramedia = 0
            intMaioratraso = 0
            intMenoratraso = 0
            intAtrasomedio = 0
            dblLimitedecredito = 0
            dblLimitedisponivel = 0
            dblTitulosabertos = 0
            strDataprimeiracompra = ""
            strDataultimacompra = ""
            dblValorultimacompra = 0
            strSituacaocliente = ""
            strDataatualizacao = ""
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ' Construtor a partir de XML
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            ' No zeroing happens on this path; it relies on sbMontaPorXml assigning all sixteen
            ' fields.
            Call sbMontaPorXml(p_xmlEntrada)
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ' Gera XML para atualização de registro
    Public Function fnToXml() As XDocument
        Try
            Dim xmlRetorno As XDocument
            ' The root is created with empty text so the child elements can be appended beneath
            ' it; they follow the field declaration order.
            xmlRetorno = New XDocument(New XElement("FichaFinanceira", ""))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Empresa", intEmpresa))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Codcliente", intCodcliente))
            ' XElement writes Double content through XmlConvert, so decimals use the invariant
            ' culture with a dot as separator whatever the machine's locale.
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Maiorcompra", dblMaiorcompra))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Menorcompra", dblMenorcompra))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Compramedia", dblCompramedia))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Maioratraso", intMaioratraso))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Menoratraso", intMenoratraso))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Atrasomedio", intAtrasomedio))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Limitedecredito", dblLimitedecredito))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Limitedisponivel", dblLimitedisponivel))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Titulosabertos", dblTitulosabertos))
            ' Date strings are written exactly as stored, with no formatting or validation.
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Dataprimeiracompra", strDataprimeiracompra))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Dataultimacompra", strDataultimacompra))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Valorultimacompra", dblValorultimacompra))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Situacaocliente", strSituacaocliente))
            xmlRetorno.Element("FichaFinanceira").Add(New XElement("Dataatualizacao", strDataatualizacao))
            Return xmlRetorno
        Catch e As Exception
            Throw e
        End Try
    End Function

    ' Popula propriedades a partir de objeto XML
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Integer fields are read through Globais.fnToDbl first and then narrowed with CInt.
            ' CInt rounds to the nearest whole number with ties going to the even one, so 7.5
            ' becomes 8 and 6.5 becomes 6.
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Empresa>.Value))
            intCodcliente = CInt(Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Codcliente>.Value))
            dblMaiorcompra = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Maiorcompra>.Value)
            dblMenorcompra = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Menorcompra>.Value)
            dblCompramedia = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Compramedia>.Value)
            intMaioratraso = CInt(Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Maioratraso>.Value))
            intMenoratraso = CInt(Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Menoratraso>.Value))
            intAtrasomedio = CInt(Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Atrasomedio>.Value))
            dblLimitedecredito = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Limitedecredito>.Value)
            dblLimitedisponivel = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Limitedisponivel>.Value)
            dblTitulosabertos = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Titulosabertos>.Value)
            ' String fields take the element text unchanged, and the Value of an XML axis gives
            ' Nothing when the element is absent. No length limit is applied here, unlike the
            ' setters in basFichaFinanceira.
            strDataprimeiracompra = p_xmlEntrada.<FichaFinanceira>.<Dataprimeiracompra>.Value
            strDataultimacompra = p_xmlEntrada.<FichaFinanceira>.<Dataultimacompra>.Value
            dblValorultimacompra = Globais.fnToDbl(p_xmlEntrada.<FichaFinanceira>.<Valorultimacompra>.Value)
            strSituacaocliente = p_xmlEntrada.<FichaFinanceira>.<Situacaocliente>.Value
            strDataatualizacao = p_xmlEntrada.<FichaFinanceira>.<Dataatualizacao>.Value
        Catch e As Exception
            Throw e
        End Try
    End Sub
End Class
