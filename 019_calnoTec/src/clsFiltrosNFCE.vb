' Holds the criteria used to look up notes and converts them to and from an XML document rooted at
' FiltrosNFCE. The criteria are a key, number, series, sequence, customer, seller, point of sale,
' company, an optional text date range, a set of status flags and a note type. fnToXml writes
' every field as a child element, the XML constructor fills them back through sbMontaPorXml, and
' Clone joins the two to produce a separate copy. Flags travel as the text TRUE or FALSE, numbers
' as plain numerals and strings trimmed, so element names and formats on both sides must stay in
' step.
Imports sa_glo_FuncoesGlobais.Globais

Public Class clsFiltrosNFCE
    Private strChaveNFCE As String
    'Nota
    Private lngNumNFCE As Long
    Private lngSerieNFCE As Long

    Private lngSeq As Long
    Private lngCliente As Long
    Private lngVendedor As Long
    Private intPDV As Integer

    'Data opcional
    Private strDataInicial As String
    Private strDataFinal As String

    'Status da nota
    Private blnStatusOk As Boolean
    Private blnStatusCancelado As Boolean
    Private blnStatusErro As Boolean
    Private blnStatusOutros As Boolean
    Private blnAberto As Boolean
    Private blnContigencia As Boolean
    Private blnStatusAguardandoPagamento As Boolean
    Private blnStatusPagamentoConfirmado As Boolean

    Private intEmpresa As Integer
    Private blnStatusDevolucao As Boolean
    Private blnStatusOlive As Boolean

    Private strTipoNota As String

    Public Sub New()
        Try
            ' Strings start empty rather than Nothing because fnToXml calls Trim on them. Numbers
            ' start at zero and every flag at False, so a fresh filter serialises as zeros, empty
            ' text and FALSE throughout.
            strChaveNFCE = ""
            lngNumNFCE = 0
            lngSerieNFCE = 0

            lngSeq = 0
            lngCliente = 0
            lngVendedor = 0
            intPDV = 0

            strDataInicial = ""
            strDataFinal = ""
            blnStatusOk = False
            blnStatusCancelado = False
            blnStatusErro = False
            blnStatusOutros = False
            blnAberto = False
            blnContigencia = False

            blnStatusAguardandoPagamento = False
            blnStatusPagamentoConfirmado = False

            intEmpresa = 0
            blnStatusDevolucao = False
            blnStatusOlive = False
            strTipoNota = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function fnToXml() As XDocument

        Try
            ' Each field becomes one child of the root in a fixed order. sbMontaPorXml finds
            ' elements by name, so the order itself does not affect the round trip.
            Dim xmlSaida As New XDocument(New XElement("FiltrosNFCE", ""))

            '------------------------------------------------------------------------------------------------------------------------------------
            'Filtros para consultar a Nota --> Numero nota, Serie e seq.
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("ChaveNFCE", strChaveNFCE.Trim))

            ' Numeric fields are passed as numbers and XElement formats them itself, so no
            ' culture-dependent ToString or separator replacement is needed here.
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("NumNFCE", lngNumNFCE))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("SerieNFCE", lngSerieNFCE))

            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("Seq", lngSeq))
            '------------------------------------------------------------------------------------------------------------------------------------

            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("Cliente", lngCliente))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("Vendedor", lngVendedor))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("PDV", intPDV))

            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("DataInicial", strDataInicial.Trim))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("DataFinal", strDataFinal.Trim))
            ' Boolean.ToString gives True or False, and ToUpper turns that into TRUE or FALSE, the
            ' exact text sbMontaPorXml compares against.
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusOk", blnStatusOk.ToString.Trim.ToUpper))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusCancelado", blnStatusCancelado.ToString.Trim.ToUpper))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusErro", blnStatusErro.ToString.Trim.ToUpper))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusOutros", blnStatusOutros.ToString.Trim.ToUpper))

            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusAguardandoPagamento", blnStatusAguardandoPagamento.ToString.Trim.ToUpper))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusPagamentoConfirmado", blnStatusPagamentoConfirmado.ToString.Trim.ToUpper))

            ' These element names, StatusAberto and StatusContigencia, differ from the backing
            ' fields blnAberto and blnContigencia. sbMontaPorXml reads them by these XML names.
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusAberto", blnAberto.ToString.Trim.ToUpper))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusContigencia", blnContigencia.ToString.Trim.ToUpper))


            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("Empresa", intEmpresa))

            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusDevolucao", blnStatusDevolucao.ToString.Trim.ToUpper))
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("StatusOlive", blnStatusOlive.ToString.Trim.ToUpper))
            ' TipoNota is the only string that is uppercased on output. Calling ToString on a
            ' String returns the same text.
            xmlSaida.Elements("FiltrosNFCE").First().Add(New XElement("TipoNota", strTipoNota.ToString.Trim.ToUpper))

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' ChaveNFCE is assigned to the field directly, while the rest go through property
            ' setters; because those setters only store the value, the effect is the same. Each
            ' Value reads the text of the first matching child and is Nothing when that element is
            ' absent.
            strChaveNFCE = p_xmlEntrada.Elements("FiltrosNFCE").Elements("ChaveNFCE").Value

            ' The Double returned by fnToDbl is narrowed to the Long or Integer type of the target
            ' property on assignment. A fractional value such as 2.5 would be rounded to the even
            ' neighbour, 2.
            Me.NumNFCE = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("NumNFCE").Value)
            Me.SerieNFCE = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("SerieNFCE").Value)
            Me.Seq = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("Seq").Value)
            Me.Cliente = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("Cliente").Value)
            Me.Vendedor = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("Vendedor").Value)
            Me.PDV = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("PDV").Value)
            ' Dates are kept as text exactly as in the XML, with no parsing or format check here.
            ' fnToXml trims them on the way out.
            Me.DataInicial = p_xmlEntrada.Elements("FiltrosNFCE").Elements("DataInicial").Value
            Me.DataFinal = p_xmlEntrada.Elements("FiltrosNFCE").Elements("DataFinal").Value

            ' A flag is True only when its trimmed, uppercased text equals TRUE, so true or " True
            ' " also give True, while 1, yes or an empty element give False. If the element is
            ' missing, Value is Nothing and Trim raises an exception, which the Catch rethrows.
            Me.StatusOk = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusOk").Value.Trim.ToUpper = "TRUE", True, False)
            Me.StatusCancelado = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusCancelado").Value.Trim.ToUpper = "TRUE", True, False)
            Me.StatusErro = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusErro").Value.Trim.ToUpper = "TRUE", True, False)
            Me.StatusOutros = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusOutros").Value.Trim.ToUpper = "TRUE", True, False)

            ' Empresa is read among the flags, but because every lookup is by name, its position
            ' here does not matter.
            Me.Empresa = fnToDbl(p_xmlEntrada.Elements("FiltrosNFCE").Elements("Empresa").Value)

            Me.StatusAguardandoPagamento = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusAguardandoPagamento").Value.Trim.ToUpper = "TRUE", True, False)
            Me.StatusPagamentoConfirmado = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusPagamentoConfirmado").Value.Trim.ToUpper = "TRUE", True, False)

            Me.StatusAberto = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusAberto").Value.Trim.ToUpper = "TRUE", True, False)
            Me.StatusContigencia = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusContigencia").Value.Trim.ToUpper = "TRUE", True, False)

            Me.StatusDevolucao = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusDevolucao").Value.Trim.ToUpper = "TRUE", True, False)
            Me.StatusOlive = IIf(p_xmlEntrada.Elements("FiltrosNFCE").Elements("StatusOlive").Value.Trim.ToUpper = "TRUE", True, False)
            ' This value is read back uppercased but not trimmed, unlike fnToXml, which trims as
            ' well, so any surrounding spaces in the XML text are kept.
            Me.TipoNota = p_xmlEntrada.Elements("FiltrosNFCE").Elements("TipoNota").Value.ToUpper

        Catch ex As Exception

            Throw ex
        End Try
    End Sub
    Public Function Clone() As clsFiltrosNFCE
        Try
            ' The copy comes from serialising and re-reading this instance, so its key and dates
            ' are trimmed and its TipoNota is trimmed and uppercased, even if this instance's
            ' values were not.
            Return New clsFiltrosNFCE(Me.fnToXml())

        Catch ex As Exception

            Throw ex

        End Try
    End Function
    ''' <summary>
    ''' The setter stores the value as given. Case and surrounding spaces are normalised only when
    ''' the filter passes through XML.
    ''' </summary>
    Public Property TipoNota() As String
        Get
            Return Me.strTipoNota
        End Get
        Set(ByVal value As String)
            Me.strTipoNota = value
        End Set
    End Property
    Public Property ChaveNFCE() As String
        Get
            Return Me.strChaveNFCE
        End Get
        Set(ByVal value As String)
            Me.strChaveNFCE = value
        End Set
    End Property
    Public Property NumNFCE() As Long
        Get
            Return Me.lngNumNFCE
        End Get
        Set(ByVal value As Long)
            Me.lngNumNFCE = value
        End Set
    End Property
    Public Property SerieNFCE() As Long
        Get
            Return Me.lngSerieNFCE
        End Get
        Set(ByVal value As Long)
            Me.lngSerieNFCE = value
        End Set
    End Property
    Public Property Seq() As Long
        Get
            Return Me.lngSeq
        End Get
        Set(ByVal value As Long)
            Me.lngSeq = value
        End Set
    End Property
    Public Property Cliente() As Long
        Get
            Return Me.lngCliente
        End Get
        Set(ByVal value As Long)
            Me.lngCliente = value
        End Set
    End Property
    Public Property Vendedor() As Long
        Get
            Return Me.lngVendedor
        End Get
        Set(ByVal value As Long)
            Me.lngVendedor = value
        End Set
    End Property
    Public Property PDV() As Integer
        Get
            Return Me.intPDV
        End Get
        Set(ByVal value As Integer)
            Me.intPDV = value
        End Set
    End Property
    Public Property DataInicial() As String
        Get
            Return Me.strDataInicial
        End Get
        Set(ByVal value As String)
            Me.strDataInicial = value
        End Set
    End Property
    Public Property DataFinal() As String
        Get
            Return Me.strDataFinal
        End Get
        Set(ByVal value As String)
            Me.strDataFinal = value
        End Set
    End Property
    Public Property StatusOk() As Boolean
        Get
            Return Me.blnStatusOk
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusOk = value
        End Set
    End Property
    Public Property StatusCancelado() As Boolean
        Get
            Return Me.blnStatusCancelado
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusCancelado = value
        End Set
    End Property
    Public Property StatusErro() As Boolean
        Get
            Return Me.blnStatusErro
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusErro = value
        End Set
    End Property
    Public Property StatusOutros() As Boolean
        Get
            Return Me.blnStatusOutros
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusOutros = value
        End Set
    End Property

    Public Property StatusAguardandoPagamento() As Boolean
        Get
            Return Me.blnStatusAguardandoPagamento
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusAguardandoPagamento = value
        End Set
    End Property
    Public Property StatusPagamentoConfirmado() As Boolean
        Get
            Return Me.blnStatusPagamentoConfirmado
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusPagamentoConfirmado = value
        End Set
    End Property

    ''' <summary>
    ''' This property is backed by blnAberto; the property and its XML element carry a Status prefix
    ''' that the field name lacks.
    ''' </summary>
    Public Property StatusAberto() As Boolean
        Get
            Return Me.blnAberto
        End Get
        Set(ByVal value As Boolean)
            Me.blnAberto = value
        End Set
    End Property
    Public Property StatusContigencia() As Boolean
        Get
            Return Me.blnContigencia
        End Get
        Set(ByVal value As Boolean)
            Me.blnContigencia = value
        End Set
    End Property
    ''' <summary>
    ''' Empresa is an Integer like PDV, while the other identifiers are Long, so values read through
    ''' fnToDbl are narrowed to Integer here.
    ''' </summary>
    Public Property Empresa() As Integer
        Get
            Return Me.intEmpresa
        End Get
        Set(ByVal value As Integer)
            Me.intEmpresa = value
        End Set
    End Property
    Public Property StatusDevolucao() As Boolean
        Get
            Return Me.blnStatusDevolucao
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusDevolucao = value
        End Set
    End Property
    Public Property StatusOlive() As Boolean
        Get
            Return Me.blnStatusOlive
        End Get
        Set(ByVal value As Boolean)
            Me.blnStatusOlive = value
        End Set
    End Property
End Class
