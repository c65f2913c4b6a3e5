' Holds one grouped-product item as protected fields and converts it to and from an XML document
' whose root is ProdutoAgrupado, with one child element per field. fnToXml writes the fields in a
' fixed order, and the XDocument constructor reads them back through sbMontaPorXml using the same
' element names, so an object survives a round trip through the two. Numeric elements are read as
' text, passed through fnToDbl and then cast, while text elements are copied as they are.
' Definicoes is a separate shared list of upper-case column names that neither XML method reads.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Being MustInherit, it is only built through a derived class, whose code reads and writes these
''' protected fields directly rather than through properties.
''' </summary>
Public MustInherit Class absProdutoAgrupado
        Protected intEmpresa As Integer
        Protected strCodigo As String
        Protected strNome As String
        Protected intItem As Integer
        Protected strCoditem As String
        Protected strDscitem As String
        Protected strCodequiv As String
        ''' <summary>
        ''' Quantities, value and the two Campo fields are doubles and keep their full precision in
        ''' the XML text.
        ''' </summary>
        Protected dblQtd As Double
        Protected strUnditem As String
        Protected dblQtdund As Double
        Protected dblValor As Double
        Protected dblCampo1 As Double
        Protected dblCampo2 As Double
        Protected intSttr As Integer
        Protected intCodforn As Integer
        Protected strRazfornec As String
        ''' <summary>
        ''' Inclusion and update dates and times are kept as plain strings, written to XML and read
        ''' back with no parsing or format check.
        ''' </summary>
        Protected strDtinc As String
        Protected strHrinc As String
        Protected strDtatu As String
        Protected strHratu As String
        Protected strObservacao As String
        Protected intTipo As Integer

        ''' <summary>
        ''' Listed in the same order as the fields above, but with their own capitalisation, which
        ''' does not match the XML element names.
        ''' </summary>
        Private Shared strDefinicoes As List(Of String) = (New String() _
            {"EMPRESA", "CODIGO", "NOME", "ITEM", "CODITEM",
             "DSCITEM", "CODEQUIV", "QTD", "UNDITEM", "QTDUND",
             "VALOR", "CAMPO1", "CAMPO2", "STTR", "CODFORN",
             "RAZFORNEC", "DtInc", "HrInc", "DtAtu", "HrAtu",
             "Observacao", "TIPO"}).ToList

#Region " Construtores "

        ''' <summary>
        ''' Starts every string empty and every number at zero, so a new object can be exported by
        ''' fnToXml or trimmed by derived code without any field being Nothing.
        ''' </summary>
        Public Sub New()

            Try
                intEmpresa = 0
                strCodigo = ""
                strNome = ""
                intItem = 0
                strCoditem = ""
                strDscitem = ""
                strCodequiv = ""
                dblQtd = 0
                strUnditem = ""
                dblQtdund = 0
                dblValor = 0
                dblCampo1 = 0
                dblCampo2 = 0
                intSttr = 0
                intCodforn = 0
                strRazfornec = ""
                strDtinc = ""
                strHrinc = ""
                strDtatu = ""
                strHratu = ""
                strObservacao = ""
                intTipo = 0

            Catch ex As Exception

                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' Fields are filled only from the XML, with no defaults set first, so an element missing
        ''' from the document leaves its string field as Nothing.
        ''' </summary>
        Public Sub New(ByVal p_xmlEntrada As XDocument)

            Try
                sbMontaPorXml(p_xmlEntrada)

            Catch ex As Exception

                Throw ex
            End Try

        End Sub

#End Region

#Region " Propriedades de Exportação "

#End Region

#Region " Metodos de Exportação "

        ''' <summary>
        ''' Element names here must match those read in sbMontaPorXml exactly, including case,
        ''' because LINQ to XML names are case sensitive; renaming one side alone makes that field
        ''' come back empty after a round trip.
        ''' </summary>
        Public Function fnToXml() As XDocument

            Try
                Return New XDocument(
                    New XElement("ProdutoAgrupado", "",
                        New XElement(XName.Get("Empresa"), intEmpresa),
                        New XElement(XName.Get("Codigo"), strCodigo),
                        New XElement(XName.Get("Nome"), strNome),
                        New XElement(XName.Get("Item"), intItem),
                        New XElement(XName.Get("Coditem"), strCoditem),
                        New XElement(XName.Get("Dscitem"), strDscitem),
                        New XElement(XName.Get("Codequiv"), strCodequiv),
                        New XElement(XName.Get("Qtd"), dblQtd),
                        New XElement(XName.Get("Unditem"), strUnditem),
                        New XElement(XName.Get("Qtdund"), dblQtdund),
                        New XElement(XName.Get("Valor"), dblValor),
                        New XElement(XName.Get("Campo1"), dblCampo1),
                        New XElement(XName.Get("Campo2"), dblCampo2),
                        New XElement(XName.Get("Sttr"), intSttr),
                        New XElement(XName.Get("Codforn"), intCodforn),
                        New XElement(XName.Get("Razfornec"), strRazfornec),
                        New XElement(XName.Get("Dtinc"), strDtinc),
                        New XElement(XName.Get("Hrinc"), strHrinc),
                        New XElement(XName.Get("Dtatu"), strDtatu),
                        New XElement(XName.Get("Hratu"), strHratu),
                        New XElement(XName.Get("Observacao"), strObservacao),
                        New XElement(XName.Get("Tipo"), intTipo)
                     )
                )

            Catch ex As Exception

                Throw ex
            End Try

        End Function

        Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

            Try
                ' The VB Value extension on a sequence returns the text of its first matching
                ' element, or Nothing when there is none. CInt then rounds to the nearest integer
                ' with halves going to the even neighbour, so a converted 2.5 gives 2 and 3.5
                ' gives 4.
                intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Empresa")).Value))
                strCodigo = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Codigo")).Value
                strNome = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Nome")).Value
                intItem = CInt(fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Item")).Value))
                strCoditem = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Coditem")).Value
                strDscitem = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Dscitem")).Value
                strCodequiv = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Codequiv")).Value
                ' Double fields take the fnToDbl result unchanged, with no rounding.
                dblQtd = fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Qtd")).Value)
                strUnditem = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Unditem")).Value
                dblQtdund = fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Qtdund")).Value)
                dblValor = fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Valor")).Value)
                dblCampo1 = fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Campo1")).Value)
                dblCampo2 = fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Campo2")).Value)
                intSttr = CInt(fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Sttr")).Value))
                intCodforn = CInt(fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Codforn")).Value))
                strRazfornec = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Razfornec")).Value
                strDtinc = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Dtinc")).Value
                strHrinc = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Hrinc")).Value
                strDtatu = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Dtatu")).Value
                strHratu = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Hratu")).Value
                strObservacao = p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Observacao")).Value
                intTipo = CInt(fnToDbl(p_xmlEntrada.Elements("ProdutoAgrupado").Elements(XName.Get("Tipo")).Value))

            Catch ex As Exception

                Throw ex
            End Try

        End Sub

#End Region

#Region " Metodos Compartilhados "

        ''' <summary>
        ''' Returns the shared list itself rather than a copy, so a caller that adds or removes
        ''' entries changes it for every later caller.
        ''' </summary>
        Public Shared ReadOnly Property Definicoes() As List(Of String)
            Get
                Return strDefinicoes
            End Get
        End Property

#End Region

    End Class
