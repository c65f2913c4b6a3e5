' Holds one NFC-e payment transaction in protected fields, which derived classes read directly and
' the properties expose without checks. A record is built either empty through the parameterless
' constructor or from an XDocument whose root is CaixaDetalhadoNFCE, read by sbMontaPorXml.
' fnToXml writes the same elements back, so a record can make a round trip through XML. The
' transaction value is the only field formatted with the invariant culture on both sides, which
' keeps its decimal separator the same on every machine.
Imports System.Xml.Linq

''' <summary>
''' Base of the detailed-cash records: one payment transaction of an NFC-e, as the view
''' savw_pdv_CaixaNFCE gives it. basCaixaDetalhadoNFCEResumo reaches the fields directly.
''' </summary>
Public MustInherit Class absCaixaDetalhadoNFCE
    ''' <summary>
    ''' When read from XML, the integer fields take element text through Visual Basic's implicit
    ''' string conversion, so non-numeric text there makes construction throw.
    ''' </summary>
    Protected intEmpresa As Int32
    Protected intNumeropdv As Int32
    Protected strNumeronfce As String
    Protected intTurno As Int32
    Protected strData As String
    Protected strHora As String
    Protected strTipotransacao As String
    Protected strDescricaotransacao As String
    Protected dblValortransacao As Double
    Protected intQuantidadeparcelas As Int32
    Protected strNsu As String
    Protected strNumerocheque As String
    Protected intStatusnfce As Int32

    ''' <summary>
    ''' Gives every field a defined value, zero for numbers and empty strings rather than Nothing,
    ''' so fnToXml on a fresh object emits all thirteen elements, with Valortransacao written as
    ''' "0".
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intNumeropdv = 0
            strNumeronfce = ""
            intTurno = 0
            strData = ""
            strHora = ""
            strTipotransacao = ""
            strDescricaotransacao = ""
            dblValortransacao = 0
            intQuantidadeparcelas = 0
            strNsu = ""
            strNumerocheque = ""
            intStatusnfce = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' No defaults are set before sbMontaPorXml runs, so a string whose element is absent stays
    ''' Nothing instead of "", and any parse error reaches the caller.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each value comes from a direct child of the root CaixaDetalhadoNFCE, looked up by name, so
    ''' element order does not matter. When an element is missing, Value yields Nothing, which
    ''' leaves a string field as Nothing and converts an integer field to 0.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            intEmpresa = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Empresa>.Value
            intNumeropdv = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Numeropdv>.Value
            strNumeronfce = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Numeronfce>.Value
            intTurno = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Turno>.Value
            strData = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Data>.Value
            strHora = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Hora>.Value
            strTipotransacao = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Tipotransacao>.Value
            strDescricaotransacao = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Descricaotransacao>.Value
            ' Parsing with the invariant culture expects a point as the decimal separator, so
            ' "12.5" gives 12.5 whatever the current culture is. A missing element passes Nothing
            ' to Double.Parse, which throws.
            dblValortransacao = Double.Parse(p_xmlEntrada.<CaixaDetalhadoNFCE>.<Valortransacao>.Value, Globalization.CultureInfo.InvariantCulture)
            intQuantidadeparcelas = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Quantidadeparcelas>.Value
            strNsu = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Nsu>.Value
            strNumerocheque = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Numerocheque>.Value
            intStatusnfce = p_xmlEntrada.<CaixaDetalhadoNFCE>.<Statusnfce>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The element names must stay in step with sbMontaPorXml: the Resumo copies and Clone read them back.
    ''' </summary>
    Public Function fnToXml() As XDocument
        ' Each Add targets the single root created on the next line. A string field holding
        ' Nothing produces an empty element, so reading it back gives "" rather than Nothing.
        Try
            Dim xml = New XDocument(<CaixaDetalhadoNFCE></CaixaDetalhadoNFCE>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Empresa><%= intEmpresa %></Empresa>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Numeropdv><%= intNumeropdv %></Numeropdv>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Numeronfce><%= strNumeronfce %></Numeronfce>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Turno><%= intTurno %></Turno>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Data><%= strData %></Data>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Hora><%= strHora %></Hora>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Tipotransacao><%= strTipotransacao %></Tipotransacao>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Descricaotransacao><%= strDescricaotransacao %></Descricaotransacao>)
            ' Writing with the invariant culture mirrors the parse in sbMontaPorXml, so 1234.5
            ' becomes "1234.5" even where the current culture would write "1234,5", and a value
            ' like that reads back unchanged.
            xml.<CaixaDetalhadoNFCE>.First.Add(<Valortransacao><%= dblValortransacao.ToString(Globalization.CultureInfo.InvariantCulture) %></Valortransacao>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Quantidadeparcelas><%= intQuantidadeparcelas %></Quantidadeparcelas>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Nsu><%= strNsu %></Nsu>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Numerocheque><%= strNumerocheque %></Numerocheque>)
            xml.<CaixaDetalhadoNFCE>.First.Add(<Statusnfce><%= intStatusnfce %></Statusnfce>)
            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Propriedades da Classe"
    ''' <summary>
    ''' Properties pass values straight to and from the protected fields with no validation, so any
    ''' Int32, Double or string, Nothing included, is accepted and later written by fnToXml.
    ''' </summary>
    Public Property Empresa As Int32
        Get
            Return intEmpresa
        End Get
        Set(value As Int32)
            intEmpresa = value
        End Set
    End Property
    Public Property Numeropdv As Int32
        Get
            Return intNumeropdv
        End Get
        Set(value As Int32)
            intNumeropdv = value
        End Set
    End Property
    Public Property Numeronfce As String
        Get
            Return strNumeronfce
        End Get
        Set(value As String)
            strNumeronfce = value
        End Set
    End Property
    Public Property Turno As Int32
        Get
            Return intTurno
        End Get
        Set(value As Int32)
            intTurno = value
        End Set
    End Property
    Public Property Data As String
        Get
            Return strData
        End Get
        Set(value As String)
            strData = value
        End Set
    End Property
    Public Property Hora As String
        Get
            Return strHora
        End Get
        Set(value As String)
            strHora = value
        End Set
    End Property
    Public Property Tipotransacao As String
        Get
            Return strTipotransacao
        End Get
        Set(value As String)
            strTipotransacao = value
        End Set
    End Property
    Public Property Descricaotransacao As String
        Get
            Return strDescricaotransacao
        End Get
        Set(value As String)
            strDescricaotransacao = value
        End Set
    End Property
    Public Property Valortransacao As Double
        Get
            Return dblValortransacao
        End Get
        Set(value As Double)
            dblValortransacao = value
        End Set
    End Property
    Public Property Quantidadeparcelas As Int32
        Get
            Return intQuantidadeparcelas
        End Get
        Set(value As Int32)
            intQuantidadeparcelas = value
        End Set
    End Property
    Public Property Nsu As String
        Get
            Return strNsu
        End Get
        Set(value As String)
            strNsu = value
        End Set
    End Property
    Public Property Numerocheque As String
        Get
            Return strNumerocheque
        End Get
        Set(value As String)
            strNumerocheque = value
        End Set
    End Property
    ''' <summary>
    ''' Last of the thirteen fields. A new field must be added to the parameterless constructor,
    ''' sbMontaPorXml and fnToXml together, or the XML round trip will drop or default its value.
    ''' </summary>
    Public Property Statusnfce As Int32
        Get
            Return intStatusnfce
        End Get
        Set(value As Int32)
            intStatusnfce = value
        End Set
    End Property
#End Region

End Class
