''' <summary>
''' A cash movement of a point-of-sale terminal (a row of SATBPDV_CAIXA): a payment, change, supply or withdrawal.
''' Operacao "D" puts the amount into the till and "C" takes it out.
''' </summary>
Public MustInherit Class absCaixa

    Public Property Empresa As Integer
    Public Property Id As Integer
    Public Property Numeropdv As Integer
    Public Property Sequencial As Integer
    Public Property Turno As Integer
    Public Property Descricao As String = ""
    ''' <summary>
    ''' Matches the CODIGOTRANSACAO by which SATBPDV_FORMASDEPAGAMENTO lists a movement's payment
    ''' forms.
    ''' </summary>
    Public Property Codigotransacao As Integer
    ''' <summary>
    ''' Holds the number of a basCaixa.enmTipoTransacao kind as text, as frmRecebimento fills it:
    ''' "5" for cash, "8" for either card.
    ''' </summary>
    Public Property Tipotransacao As String = ""
    Public Property Operacao As String = ""
    Public Property Valortransacao As Double
    ''' <summary>
    ''' Data and Hora are kept as the text the XML carries; nothing in this class checks their
    ''' format.
    ''' </summary>
    Public Property Data As String = ""
    Public Property Hora As String = ""
    Public Property Codigoadm As String = ""
    Public Property Codigoplano As Integer
    Public Property Empresadevolucao As Integer
    Public Property Numeropdvdevolucao As Integer
    Public Property Numerodevolucao As Integer
    Public Property Redecartao As String = ""
    Public Property Tipotransacaocartao As String = ""
    Public Property Qtdparcelas As Integer
    Public Property Nsu As String = ""
    Public Property Tipofinanciamento As String = ""
    Public Property Banco As String = ""
    Public Property Agencia As String = ""
    Public Property Conta As String = ""
    Public Property Numerocheque As String = ""
    Public Property Datacheque As String = ""
    Public Property Ordemdefrete As String = ""
    Public Property Operador As String = ""
    Public Property Statuscalces As String = ""
    Public Property Statusvertis As String = ""
    Public Property Codautorizacao As String = ""

    ''' <summary>
    ''' Leaves every number at 0 and every text property at its empty-string initialiser, for
    ''' callers that fill the properties themselves.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads each property from the child element of the same name under a root Caixa element,
    ''' which is the shape fnToXml writes, so fnToXml followed by this constructor copies a
    ''' movement. Absent or empty numeric elements become 0 through fnNumero. A non-numeric one
    ''' makes CInt or CDbl throw, and that exception is rethrown.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Empresa = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Empresa>.Value))
            Id = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Id>.Value))
            Numeropdv = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Numeropdv>.Value))
            Sequencial = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Sequencial>.Value))
            Turno = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Turno>.Value))
            ' Text elements are taken as they are: a missing element gives Nothing, which replaces
            ' the empty-string default.
            Descricao = (p_xmlEntrada.<Caixa>.<Descricao>.Value)
            Codigotransacao = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Codigotransacao>.Value))
            Tipotransacao = (p_xmlEntrada.<Caixa>.<Tipotransacao>.Value)
            Operacao = (p_xmlEntrada.<Caixa>.<Operacao>.Value)
            Valortransacao = CDbl(fnNumero(p_xmlEntrada.<Caixa>.<Valortransacao>.Value))
            Data = (p_xmlEntrada.<Caixa>.<Data>.Value)
            Hora = (p_xmlEntrada.<Caixa>.<Hora>.Value)
            Codigoadm = (p_xmlEntrada.<Caixa>.<Codigoadm>.Value)
            Codigoplano = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Codigoplano>.Value))
            Empresadevolucao = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Empresadevolucao>.Value))
            Numeropdvdevolucao = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Numeropdvdevolucao>.Value))
            Numerodevolucao = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Numerodevolucao>.Value))
            Redecartao = (p_xmlEntrada.<Caixa>.<Redecartao>.Value)
            Tipotransacaocartao = (p_xmlEntrada.<Caixa>.<Tipotransacaocartao>.Value)
            Qtdparcelas = CInt(fnNumero(p_xmlEntrada.<Caixa>.<Qtdparcelas>.Value))
            Nsu = (p_xmlEntrada.<Caixa>.<Nsu>.Value)
            Tipofinanciamento = (p_xmlEntrada.<Caixa>.<Tipofinanciamento>.Value)
            Banco = (p_xmlEntrada.<Caixa>.<Banco>.Value)
            Agencia = (p_xmlEntrada.<Caixa>.<Agencia>.Value)
            Conta = (p_xmlEntrada.<Caixa>.<Conta>.Value)
            Numerocheque = (p_xmlEntrada.<Caixa>.<Numerocheque>.Value)
            Datacheque = (p_xmlEntrada.<Caixa>.<Datacheque>.Value)
            Ordemdefrete = (p_xmlEntrada.<Caixa>.<Ordemdefrete>.Value)
            Operador = (p_xmlEntrada.<Caixa>.<Operador>.Value)
            Statuscalces = (p_xmlEntrada.<Caixa>.<Statuscalces>.Value)
            Statusvertis = (p_xmlEntrada.<Caixa>.<Statusvertis>.Value)
            Codautorizacao = (p_xmlEntrada.<Caixa>.<Codautorizacao>.Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps Nothing or the empty string to "0", so the conversions in the constructor give 0 for
    ''' absent numbers instead of throwing.
    ''' </summary>
    Private Shared Function fnNumero(ByVal p_strValor As String) As String
        Return If(String.IsNullOrEmpty(p_strValor), "0", p_strValor)
    End Function

    ''' <summary>
    ''' Writes every property as a child of a new Caixa root, in the same order the constructor
    ''' reads them. A text property that is Nothing becomes an empty element and reads back as the
    ''' empty string. basCaixa.Clone builds its copy from this document.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Dim xml As New XDocument(<Caixa></Caixa>)
        xml.<Caixa>.First.Add(<Empresa><%= Empresa %></Empresa>)
        xml.<Caixa>.First.Add(<Id><%= Id %></Id>)
        xml.<Caixa>.First.Add(<Numeropdv><%= Numeropdv %></Numeropdv>)
        xml.<Caixa>.First.Add(<Sequencial><%= Sequencial %></Sequencial>)
        xml.<Caixa>.First.Add(<Turno><%= Turno %></Turno>)
        xml.<Caixa>.First.Add(<Descricao><%= Descricao %></Descricao>)
        xml.<Caixa>.First.Add(<Codigotransacao><%= Codigotransacao %></Codigotransacao>)
        xml.<Caixa>.First.Add(<Tipotransacao><%= Tipotransacao %></Tipotransacao>)
        xml.<Caixa>.First.Add(<Operacao><%= Operacao %></Operacao>)
        xml.<Caixa>.First.Add(<Valortransacao><%= Valortransacao %></Valortransacao>)
        xml.<Caixa>.First.Add(<Data><%= Data %></Data>)
        xml.<Caixa>.First.Add(<Hora><%= Hora %></Hora>)
        xml.<Caixa>.First.Add(<Codigoadm><%= Codigoadm %></Codigoadm>)
        xml.<Caixa>.First.Add(<Codigoplano><%= Codigoplano %></Codigoplano>)
        xml.<Caixa>.First.Add(<Empresadevolucao><%= Empresadevolucao %></Empresadevolucao>)
        xml.<Caixa>.First.Add(<Numeropdvdevolucao><%= Numeropdvdevolucao %></Numeropdvdevolucao>)
        xml.<Caixa>.First.Add(<Numerodevolucao><%= Numerodevolucao %></Numerodevolucao>)
        xml.<Caixa>.First.Add(<Redecartao><%= Redecartao %></Redecartao>)
        xml.<Caixa>.First.Add(<Tipotransacaocartao><%= Tipotransacaocartao %></Tipotransacaocartao>)
        xml.<Caixa>.First.Add(<Qtdparcelas><%= Qtdparcelas %></Qtdparcelas>)
        xml.<Caixa>.First.Add(<Nsu><%= Nsu %></Nsu>)
        xml.<Caixa>.First.Add(<Tipofinanciamento><%= Tipofinanciamento %></Tipofinanciamento>)
        xml.<Caixa>.First.Add(<Banco><%= Banco %></Banco>)
        xml.<Caixa>.First.Add(<Agencia><%= Agencia %></Agencia>)
        xml.<Caixa>.First.Add(<Conta><%= Conta %></Conta>)
        xml.<Caixa>.First.Add(<Numerocheque><%= Numerocheque %></Numerocheque>)
        xml.<Caixa>.First.Add(<Datacheque><%= Datacheque %></Datacheque>)
        xml.<Caixa>.First.Add(<Ordemdefrete><%= Ordemdefrete %></Ordemdefrete>)
        xml.<Caixa>.First.Add(<Operador><%= Operador %></Operador>)
        xml.<Caixa>.First.Add(<Statuscalces><%= Statuscalces %></Statuscalces>)
        xml.<Caixa>.First.Add(<Statusvertis><%= Statusvertis %></Statusvertis>)
        xml.<Caixa>.First.Add(<Codautorizacao><%= Codautorizacao %></Codautorizacao>)
        Return xml
    End Function

End Class
