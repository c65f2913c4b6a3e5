' Keeps one document's header data (company, register, shift, status, series, number, key, dates,
' totals, operator and screen status) as protected fields for subclasses, and converts it to and
' from an XDocument whose root is NFCE with one child element per field. A subclass starts from
' either the parameterless constructor, which sets every field to zero, empty or Aberto, or the
' XDocument constructor, which fills the fields through sbMontaPorXml. fnToXml and sbMontaPorXml
' use the same element names, so the output of one can be read back by the other. dblValorBruto is
' neither written nor read.
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Xml.Linq
''' <summary>
''' MustInherit, so it can only be built through a subclass, which reaches these fields directly
''' because they are Protected.
''' </summary>
Public MustInherit Class absNFCE

    '/******************** Atributos Principais ********************/\\
    Protected intEmpresa As Integer
    Protected intId As Integer
    Protected intNumeropdv As Integer
    Protected intTurno As Integer
    ''' <summary>
    ''' Stored in XML as the enum's integer value, not its name, so renumbering enm_StatusNFCE
    ''' changes the meaning of XML that was saved earlier.
    ''' </summary>
    Protected enmStatus As enm_StatusNFCE
    Protected intTipomovimento As Integer
    Protected intSeqdoc As Integer
    Protected strSerienfce As String
    Protected strNumnfce As String
    Protected strChavenfce As String
    Protected strModelo As String
    Protected intVendedor As Integer
    Protected intCliente As Integer
    ''' <summary>
    ''' Dates and times are kept as plain text in both directions, with no parsing or format check,
    ''' so they come back exactly as written.
    ''' </summary>
    Protected strData As String
    Protected strHora As String
    Protected strDatainicio As String
    Protected strHorainicio As String
    Protected dblValorprodutos As Double
    Protected dblValordesconto As Double
    Protected dblValoracrescimo As Double
    Protected dblValortotal As Double
    Protected strCartaofidelidade As String
    Protected strCartaodesconto As String
    Protected intId_caixa As Integer
    Protected strOperador As String
    Protected strStatusvertis As String
    Protected strStatuscalces As String
    Protected strTipo As String
    Protected strCpfCnpj As String
    Protected strContigencia As String
    ''' <summary>
    ''' Same enum type as enmStatus but independent of it; it is the only enum that may be missing
    ''' from the input XML.
    ''' </summary>
    Protected enmStatusTela As enm_StatusNFCE
    Protected strMensagem As String

    '/******************** Campos p/ manutenir ********************/\\
    Protected dblValorBruto As Double

    '/******************** Construtores ********************/\\
    Public Sub New()
        MyBase.New()
        Try
            '/******************** Atributos Principais ********************/\\
            intEmpresa = 0
            intId = 0
            intNumeropdv = 0
            intTurno = 0
            enmStatus = enm_StatusNFCE.Aberto
            intTipomovimento = 0
            intSeqdoc = 0
            strSerienfce = ""
            strNumnfce = ""
            strChavenfce = ""
            strModelo = ""
            intVendedor = 0
            intCliente = 0
            strData = ""
            strHora = ""
            strDatainicio = ""
            strHorainicio = ""
            dblValorprodutos = 0.0#
            dblValordesconto = 0.0#
            dblValoracrescimo = 0.0#
            dblValortotal = 0.0#
            strCartaofidelidade = ""
            strCartaodesconto = ""
            intId_caixa = 0
            strOperador = ""
            strStatusvertis = ""
            strStatuscalces = ""
            strContigencia = ""
            enmStatusTela = enm_StatusNFCE.Aberto
            strMensagem = ""

            '/******************** Campos p/ manutenir ********************/\\
            dblValorBruto = 0.0#
            strCpfCnpj = ""
            strTipo = ""

        Catch pEx As Exception
            Throw pEx
        End Try
    End Sub

    ''' <summary>
    ''' Does not run the parameterless constructor, so every field that sbMontaPorXml reads takes
    ''' whatever the input gives, including Nothing for absent string elements. Any exception raised
    ''' while reading is thrown on to the caller, and no object is created.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch pEx As Exception
            Throw pEx
        End Try
    End Sub

    '/******************** Funções e sub-rotinas ********************/\\
    Public Function fnToXml() As XDocument
        Try
            ' The empty-string content gives a root element with no children yet. Each line below
            ' looks up that same root again and appends to it, so children appear in the order of
            ' these calls. The reader finds elements by name, so this order does not matter to it.
            Dim objRetorno As New XDocument(New XElement(XName.Get("NFCE", ""), ""))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Empresa", ""), intEmpresa))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Id", ""), intId))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Numeropdv", ""), intNumeropdv))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Turno", ""), intTurno))
            ' CInt writes the numeric value of the enum, for example a status of value 2 is
            ' written as <Status>2</Status>, which sbMontaPorXml turns back into the same member.
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Status", ""), CInt(enmStatus)))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Tipomovimento", ""), intTipomovimento))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Seqdoc", ""), intSeqdoc))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Serienfce", ""), strSerienfce))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Numnfce", ""), strNumnfce))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Chavenfce", ""), strChavenfce))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Modelo", ""), strModelo))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Vendedor", ""), intVendedor))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Cliente", ""), intCliente))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Data", ""), strData))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Hora", ""), strHora))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Datainicio", ""), strDatainicio))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Horainicio", ""), strHorainicio))
            ' LINQ to XML writes Double content with invariant formatting, so the decimal
            ' separator is always a dot whatever the machine's culture; reading it back depends on
            ' fnToDbl accepting that form.
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Valorprodutos", ""), dblValorprodutos))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Valordesconto", ""), dblValordesconto))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Valoracrescimo", ""), dblValoracrescimo))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Valortotal", ""), dblValortotal))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Cartaofidelidade", ""), strCartaofidelidade))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Cartaodesconto", ""), strCartaodesconto))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Id_caixa", ""), intId_caixa))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Operador", ""), strOperador))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Statusvertis", ""), strStatusvertis))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Statuscalces", ""), strStatuscalces))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Tipo", ""), strTipo))
            ' These two names are upper case while the rest are mixed case; XML names are case
            ' sensitive, so the reader must use exactly the same spelling.
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("CPFCNPJ", ""), strCpfCnpj))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("CONTINGENCIA", ""), strContigencia))
            ' Written every time, even though the reader treats this element and Mensagem as
            ' optional.
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("StatusTela", ""), CInt(enmStatusTela)))
            objRetorno.Elements(XName.Get("NFCE", "")).First().Add(New XElement(XName.Get("Mensagem", ""), strMensagem))

            Return objRetorno
        Catch pEx As Exception
            Throw pEx
        End Try
    End Function

    ''' <summary>
    ''' Reads every field from the child elements of the NFCE root. The Value used on an element
    ''' collection returns the first match's text, or Nothing when there is no match. So a missing
    ''' element or a root with another name leaves strings as Nothing rather than empty.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Numeric text goes through fnToDbl first and then CInt. CInt rounds half to even, so
            ' a converted value of 2.5 becomes 2 and 3.5 becomes 4.
            intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Empresa", "")).Value))
            intId = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Id", "")).Value))
            intNumeropdv = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Numeropdv", "")).Value))
            intTurno = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Turno", "")).Value))
            ' Unlike the other integers, Status is converted with CInt straight from the text,
            ' without fnToDbl. It must hold an integer that fits the enum; CType does not check
            ' that the value is a defined member.
            enmStatus = CType(CInt(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Status", "")).Value), enm_StatusNFCE)
            intTipomovimento = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Tipomovimento", "")).Value))
            intSeqdoc = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Seqdoc", "")).Value))
            ' Strings are copied as they are, so an element present but empty gives "", while an
            ' absent one gives Nothing.
            strSerienfce = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Serienfce", "")).Value
            strNumnfce = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Numnfce", "")).Value
            strChavenfce = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Chavenfce", "")).Value
            strModelo = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Modelo", "")).Value
            intVendedor = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Vendedor", "")).Value))
            intCliente = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Cliente", "")).Value))
            strData = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Data", "")).Value
            strHora = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Hora", "")).Value
            strDatainicio = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Datainicio", "")).Value
            strHorainicio = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Horainicio", "")).Value
            ' Money values keep the full Double from fnToDbl with no rounding, so totals read here
            ' are exactly what the XML held after conversion.
            dblValorprodutos = fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Valorprodutos", "")).Value)
            dblValordesconto = fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Valordesconto", "")).Value)
            dblValoracrescimo = fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Valoracrescimo", "")).Value)
            dblValortotal = fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Valortotal", "")).Value)
            strCartaofidelidade = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Cartaofidelidade", "")).Value
            strCartaodesconto = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Cartaodesconto", "")).Value
            intId_caixa = CInt(fnToDbl(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Id_caixa", "")).Value))
            strOperador = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Operador", "")).Value
            strStatusvertis = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Statusvertis", "")).Value
            strStatuscalces = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Statuscalces", "")).Value
            strTipo = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Tipo", "")).Value
            strCpfCnpj = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("CPFCNPJ", "")).Value
            strContigencia = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("CONTINGENCIA", "")).Value
            ' Only a missing StatusTela element gives Nothing. An element that is present but
            ' empty still reaches CInt, which fails on empty text.
            If p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("StatusTela", "")).Value IsNot Nothing Then
                enmStatusTela = CType(CInt(p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("StatusTela", "")).Value), enm_StatusNFCE)
            Else
                ' Missing StatusTela falls back to Aberto, the same value the parameterless
                ' constructor uses, so XML from before this element existed still loads.
                enmStatusTela = enm_StatusNFCE.Aberto
            End If

            ' A missing Mensagem becomes "" instead of Nothing, unlike the other string fields, so
            ' code using strMensagem never sees Nothing from this path.
            If p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Mensagem", "")).Value IsNot Nothing Then
                strMensagem = p_xmlEntrada.Elements(XName.Get("NFCE", "")).Elements(XName.Get("Mensagem", "")).Value
            Else
                strMensagem = ""
            End If


        Catch pEx As Exception
            Throw pEx
        End Try
    End Sub

End Class
