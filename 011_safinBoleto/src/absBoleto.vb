' Holds one boleto's fields in protected members that derived classes share, and moves them to and
' from XML. fnToXml writes all seventeen fields as children of a new root. sbMontaPorXml is
' private and is reached only through the XDocument constructor, and it reads the same element
' names back. Reading goes by element name, so the order of the children does not matter, but the
' names must match exactly. Numeric text passes through Globais.fnToDbl, and the two integer
' fields are then converted with CInt.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Base comum do boleto (tabela SATBFIN_BOLETO), no molde de absRemessa: guarda os campos e
''' converte o registro de e para um documento XML cuja raiz é "Boleto", de modo que basBoleto e
''' basBoletoResumo se constroem um a partir do XML do outro.
''' </summary>
Public MustInherit Class absBoleto
#Region "Propriedades"
#Region "Atributos"
    ''' <summary>
    ''' Each field maps to one XML element named after it without the type prefix; for example,
    ''' strCodbco maps to Codbco.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected strCodbco As String
    Protected strCodage As String
    Protected strCodcta As String
    Protected intTpcodigo As Integer
    Protected strNumdup As String
    Protected strDtemiss As String
    Protected strDtvenc As String
    Protected dblValor As Double
    Protected dblValorliquido As Double
    Protected strSitboleto As String
    Protected strUsuario As String
    Protected strDtimpressao As String
    Protected strHrimpressao As String
    Protected strNossonum As String
    Protected strLinhadig As String
    Protected strCodbarra As String
#End Region

#Region "Contrutores"
    ''' <summary>
    ''' Strings start as empty rather than Nothing, and numbers start at zero, so fnToXml on a fresh
    ''' object writes every element with empty or zero content.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            strCodbco = ""
            strCodage = ""
            strCodcta = ""
            intTpcodigo = 0
            strNumdup = ""
            strDtemiss = ""
            strDtvenc = ""
            dblValor = 0.0
            dblValorliquido = 0.0
            strSitboleto = ""
            strUsuario = ""
            strDtimpressao = ""
            strHrimpressao = ""
            strNossonum = ""
            strLinhadig = ""
            strCodbarra = ""

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' If an element is absent, or the root is not named Boleto, the matching string field becomes
    ''' Nothing, because Value of an empty element sequence is Nothing.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

#End Region

#Region "Métodos Públicos"
    Public Function fnToXml() As XDocument
        Try
            ' The root starts with empty text content, and each field is then appended in the
            ' order below; every Add looks the root up again through Elements("Boleto").First.
            Dim docTemp As New XDocument( _
                            New XElement("Boleto", "") _
                        )
            docTemp.Elements("Boleto").First.Add(New XElement("Empresa", intEmpresa))
            docTemp.Elements("Boleto").First.Add(New XElement("Codbco", strCodbco))
            docTemp.Elements("Boleto").First.Add(New XElement("Codage", strCodage))
            docTemp.Elements("Boleto").First.Add(New XElement("Codcta", strCodcta))
            docTemp.Elements("Boleto").First.Add(New XElement("Tpcodigo", intTpcodigo))
            docTemp.Elements("Boleto").First.Add(New XElement("Numdup", strNumdup))
            docTemp.Elements("Boleto").First.Add(New XElement("Dtemiss", strDtemiss))
            docTemp.Elements("Boleto").First.Add(New XElement("Dtvenc", strDtvenc))
            ' LINQ to XML writes Double content through XmlConvert, so the text uses a period as
            ' decimal separator whatever the current culture; how it is read back depends on
            ' fnToDbl.
            docTemp.Elements("Boleto").First.Add(New XElement("Valor", dblValor))
            docTemp.Elements("Boleto").First.Add(New XElement("Valorliquido", dblValorliquido))
            docTemp.Elements("Boleto").First.Add(New XElement("Sitboleto", strSitboleto))
            docTemp.Elements("Boleto").First.Add(New XElement("Usuario", strUsuario))
            docTemp.Elements("Boleto").First.Add(New XElement("Dtimpressao", strDtimpressao))
            docTemp.Elements("Boleto").First.Add(New XElement("Hrimpressao", strHrimpressao))
            docTemp.Elements("Boleto").First.Add(New XElement("Nossonum", strNossonum))
            docTemp.Elements("Boleto").First.Add(New XElement("Linhadig", strLinhadig))
            docTemp.Elements("Boleto").First.Add(New XElement("Codbarra", strCodbarra))
            Return docTemp
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Métodos Privados"
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' CInt rounds half to even, so a parsed 2.5 stores 2 and 3.5 stores 4; a value beyond
            ' Integer range makes CInt throw OverflowException.
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Boleto").Elements("Empresa").Value))
            strCodbco = p_xmlEntrada.Elements("Boleto").Elements("Codbco").Value
            strCodage = p_xmlEntrada.Elements("Boleto").Elements("Codage").Value
            strCodcta = p_xmlEntrada.Elements("Boleto").Elements("Codcta").Value
            intTpcodigo = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Boleto").Elements("Tpcodigo").Value))
            strNumdup = p_xmlEntrada.Elements("Boleto").Elements("Numdup").Value
            strDtemiss = p_xmlEntrada.Elements("Boleto").Elements("Dtemiss").Value
            strDtvenc = p_xmlEntrada.Elements("Boleto").Elements("Dtvenc").Value
            ' The amounts keep the Double that fnToDbl returns, with no rounding.
            dblValor = Globais.fnToDbl(p_xmlEntrada.Elements("Boleto").Elements("Valor").Value)
            dblValorliquido = Globais.fnToDbl(p_xmlEntrada.Elements("Boleto").Elements("Valorliquido").Value)
            strSitboleto = p_xmlEntrada.Elements("Boleto").Elements("Sitboleto").Value
            strUsuario = p_xmlEntrada.Elements("Boleto").Elements("Usuario").Value
            strDtimpressao = p_xmlEntrada.Elements("Boleto").Elements("Dtimpressao").Value
            strHrimpressao = p_xmlEntrada.Elements("Boleto").Elements("Hrimpressao").Value
            strNossonum = p_xmlEntrada.Elements("Boleto").Elements("Nossonum").Value
            strLinhadig = p_xmlEntrada.Elements("Boleto").Elements("Linhadig").Value
            strCodbarra = p_xmlEntrada.Elements("Boleto").Elements("Codbarra").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

End Class
