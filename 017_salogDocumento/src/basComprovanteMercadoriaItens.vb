' Holds nine values of one record and converts them to and from an XDocument whose root element is
' BasTabelaImprimir, with one child element per field named like the matching property. fnToXml
' writes the values, and the XDocument constructor reads them back through sbMontaPorXml. Clone
' chains the two, so an element added or renamed in one of those methods must be mirrored in the
' other for a round trip to keep it.
Imports System.Xml.Linq

Public Class basComprovanteMercadoriaItens
#Region " Atributos Privados "
    Private intEmpresa As Integer
    Private intSeq As Integer
    Private strNumnf As String
    Private strNumdup As String
    Private dblValdup As Double
    Private strDtemiss As String
    Private strDtvencto As String
    Private strNossonum As String
    Private strNombco As String
#End Region
#Region "Construtores"
    ''' <summary>
    ''' Starts every string at "" rather than Nothing, so fnToXml can call Trim on a freshly built
    ''' instance without a null reference.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intSeq = 0
            strNumnf = ""
            strNumdup = ""
            dblValdup = 0
            strDtemiss = ""
            strDtvencto = ""
            strNossonum = ""
            strNombco = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects a BasTabelaImprimir root. A missing string element leaves its field Nothing, because
    ''' Value on an empty element sequence returns Nothing, and a later fnToXml call then fails on
    ''' Trim.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            'Carrega Propriedades
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Metodos Publicos"

    Public Function fnToXml() As XDocument
        Try
            'Declara Documento
            Dim objDocumento As XDocument = New XDocument(New Object() {
                                      New XElement("BasTabelaImprimir", "")})

            'Adiciona Propriedades
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Empresa", intEmpresa))
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Seq", intSeq))
            ' Strings are trimmed on output but not on input, so a Clone of an instance with
            ' padded text comes back trimmed.
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Numnf", strNumnf.Trim))
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Numdup", strNumdup.Trim))
            ' Replacing commas with dots gives a point decimal separator even where the current
            ' culture writes a comma. For example, a value that the culture renders as 1234,5 is
            ' written as 1234.5.
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Valdup", dblValdup.ToString.Replace(",", ".")))
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Dtemiss", strDtemiss.Trim))
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Dtvencto", strDtvencto.Trim))
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Nossonum", strNossonum.Trim))
            objDocumento.Elements("BasTabelaImprimir").First.Add(New XElement("Nombco", strNombco.Trim))


            'Retorna Documento
            Return objDocumento
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
#Region " Metodos Privados "
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            intEmpresa = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Empresa").Value)
            ' Seq is assigned straight from the element text by implicit conversion to Integer, so
            ' text such as "" or "abc" throws InvalidCastException. Empresa and Valdup, by
            ' contrast, go through fnToDbl first.
            intSeq = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Seq").Value
            strNumnf = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Numnf").Value
            strNumdup = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Numdup").Value
            dblValdup = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Valdup").Value)
            strDtemiss = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Dtemiss").Value
            strDtvencto = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Dtvencto").Value
            strNossonum = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Nossonum").Value
            strNombco = p_xmlEntrada.Elements("BasTabelaImprimir").Elements("Nombco").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies by serializing with fnToXml and reading the result back through the XDocument
    ''' constructor. The copy therefore gets trimmed strings, and Valdup is rebuilt from its
    ''' dot-separated text by fnToDbl.
    ''' </summary>
    Public Function Clone() As basComprovanteMercadoriaItens
        Try
            Return New basComprovanteMercadoriaItens(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Propriedades Publicas "
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property
    Public Property Seq() As Integer
        Get
            Return intSeq
        End Get
        Set(ByVal value As Integer)
            intSeq = value
        End Set
    End Property
    Public Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(ByVal value As String)
            strNumnf = value
        End Set
    End Property
    Public Property Numdup() As String
        Get
            Return strNumdup
        End Get
        Set(ByVal value As String)
            strNumdup = value
        End Set
    End Property
    Public Property Valdup() As Double
        Get
            Return dblValdup
        End Get
        Set(ByVal value As Double)
            dblValdup = value
        End Set
    End Property
    Public Property Dtemiss() As String
        Get
            Return strDtemiss
        End Get
        Set(ByVal value As String)
            strDtemiss = value
        End Set
    End Property
    Public Property Dtvencto() As String
        Get
            Return strDtvencto
        End Get
        Set(ByVal value As String)
            strDtvencto = value
        End Set
    End Property
    Public Property Nossonum() As String
        Get
            Return strNossonum
        End Get
        Set(ByVal value As String)
            strNossonum = value
        End Set
    End Property
    Public Property Nombco() As String
        Get
            Return strNombco
        End Get
        Set(ByVal value As String)
            strNombco = value
        End Set
    End Property

#End Region

End Class
