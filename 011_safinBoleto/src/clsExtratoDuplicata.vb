''' <summary>
''' Statement entry built either from one slip and its printout or from one bank return detail and
''' the bank data. Both paths set every field, except that DataPagamento is set only from a return
''' file.
''' </summary>
Public Class clsExtratoDuplicata

    ''' <summary>
    ''' Although the name suggests text, this holds an Integer taken from Empresa of the slip
    ''' printout or of the bank data.
    ''' </summary>
    Private strEmpresa As Integer
    Private intTipoDuplicata As Integer
    Private intTipoCodigo As Integer
    Private strNumeroDuplicata As String
    Private strDataEmissao As String
    Private intSequencialRegistro As Integer
    Private intTipoRegistro As Integer
    Private strDataOcorrencia As String
    Private strHoraOcorrencia As String
    Private dblValorRegistro As Double
    Private strDataRegistro As String
    Private strDataPagamento As String
    Private strNomeCampo As String
    Private strDescricaoCampo As String
    Private strDadoAnterior As String
    Private strDadoAtual As String
    Private strCodigoBanco As String
    Private strCodigoAgencia As String
    Private strCodigoConta As String
    Private strOperador As String
    Private intLanAtu As Integer
    Private intSttr As Integer
    Private intStatus As Integer
    Private strTexto As String
    Private strTexto1 As String
    Private dblValor As Double
    Private dblValor1 As Double

    ''' <summary>
    ''' The Catch rethrows the original exception unchanged. Any failure while reading the slip or
    ''' printout leaves the constructor, and the caller gets no entry.
    ''' </summary>
    Public Sub New(duplicata As clsDuplicata, boleto As clsBoletoImp)
        Try
            sbGerarExtrato(duplicata, boleto)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' A failed conversion or property read in the builder reaches the caller with its original
    ''' exception, the same as in the other constructor.
    ''' </summary>
    Public Sub New(detalhes As clsDadosRetorno, banco As clsDadosBanco)
        Try
            sbGerarExtrato(detalhes, banco)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Entry for a slip settled from issuance data. The record type is fixed at 85, the description
    ''' is "Baixa" and there is no payment date.
    ''' </summary>
    Private Sub sbGerarExtrato(p_objDuplicata As clsDuplicata, p_objBoleto As clsBoletoImp)

        '  Para baixa de bradesco 
        strEmpresa = p_objBoleto.Empresa
        ' Both constructors set TipoDuplicata to 1 and SequencialRegistro to 0; the slip's own
        ' type goes in TipoCodigo.
        intTipoDuplicata = 1
        ' The slip's own type code and number are copied as they are, with no lookup or
        ' validation.
        intTipoCodigo = p_objDuplicata.CodigoTipoDuplicata
        strNumeroDuplicata = p_objDuplicata.NumeroDuplicata
        strDataEmissao = p_objBoleto.DataEmissao
        intSequencialRegistro = 0
        ' This fixed value is what separates slip-side entries from return-file entries, which
        ' only ever get 1 or 2.
        intTipoRegistro = 85

        ' Now is read separately for each field. The values are text: an eight-digit date and a
        ' six-digit 24-hour time.
        strDataOcorrencia = Format(Now, "yyyyMMdd")
        ' Because each field reads Now again, a build that straddles midnight can give
        ' DataOcorrencia and DataRegistro different days, or a time from the following day.
        strHoraOcorrencia = Format(Now, "HHmmss")
        ' On this path the recorded amount is the slip's face value, since nothing has been paid
        ' yet. The return path records the amount actually paid instead.
        dblValorRegistro = p_objDuplicata.ValorDaDuplicata
        strDataRegistro = Format(Now, "yyyyMMdd")
        ' These fields are set to empty strings rather than left as Nothing, so readers get "" for
        ' them. Only DescricaoCampo carries text here.
        strNomeCampo = ""
        strDescricaoCampo = "Baixa"
        strDadoAnterior = ""
        strDadoAtual = ""
        ' Bank, agency and account come from the printout. The return path takes them from the
        ' bank data instead.
        strCodigoBanco = p_objBoleto.CodigoDoBanco
        strCodigoAgencia = p_objBoleto.Agencia
        strCodigoConta = p_objBoleto.CodigoDaConta
        ' The operator is the user in the current configuration, not one taken from the slip or
        ' the return file.
        strOperador = Configuracao.Config.Usuario
        ' Both builders set these counters and amounts to zero, so a fresh entry never carries
        ' leftover values.
        intLanAtu = 0
        intSttr = 0
        intStatus = 0
        strTexto = ""
        strTexto1 = ""
        dblValor = 0
        dblValor1 = 0


    End Sub

    ''' <summary>
    ''' Entry built from a bank return detail, carrying the bank's code, agency and account.
    ''' </summary>
    Private Sub sbGerarExtrato(p_objDetalhes As clsDadosRetorno, p_objBanco As clsDadosBanco)
        '  Para baixa de bradesco 
        strEmpresa = p_objBanco.Empresa
        intTipoDuplicata = 1
        intTipoCodigo = p_objDetalhes.CodigoTipoDuplicata
        strNumeroDuplicata = p_objDetalhes.NumeroDuplicata
        strDataEmissao = p_objDetalhes.DataEmissao
        intSequencialRegistro = 0
        ' The type is 2 when the amount paid is at most Valor, otherwise 1.
        intTipoRegistro = CInt(IIf(CDbl(p_objDetalhes.ValorPago) <= CDbl(p_objDetalhes.Valor), 2, 1))

        strDataOcorrencia = Format(Now, "yyyyMMdd")
        strHoraOcorrencia = Format(Now, "HHmmss")
        ' This uses the same CDbl conversion as the type test above, so the stored amount and the
        ' chosen type always agree.
        dblValorRegistro = CDbl(p_objDetalhes.ValorPago)
        strDataRegistro = Format(Now, "yyyyMMdd")
        ' Only this path sets DataPagamento; the slip path leaves it Nothing.
        strDataPagamento = p_objDetalhes.DataPagamento
        strNomeCampo = ""
        ' Unlike the slip path, no description is written here, so DescricaoCampo is empty for
        ' return-file entries.
        strDescricaoCampo = ""
        strDadoAnterior = ""
        strDadoAtual = ""
        ' The bank data names these Codigo, Agencia and Conta, and they are stored in the same
        ' fields the slip path fills from the printout.
        strCodigoBanco = p_objBanco.Codigo
        strCodigoAgencia = p_objBanco.Agencia
        strCodigoConta = p_objBanco.Conta
        strOperador = Configuracao.Config.Usuario
        intLanAtu = 0
        intSttr = 0
        intStatus = 0
        strTexto = ""
        strTexto1 = ""
        dblValor = 0
        dblValor1 = 0


    End Sub

    ''' <summary>
    ''' None of the setters validate or convert, so a caller can overwrite any value the constructor
    ''' derived.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return strEmpresa
        End Get
        Set(value As Integer)
            strEmpresa = value
        End Set
    End Property

    Public Property TipoDuplicata As Integer
        Get
            Return intTipoDuplicata
        End Get
        Set(value As Integer)
            intTipoDuplicata = value
        End Set
    End Property

    Public Property TipoCodigo As Integer
        Get
            Return intTipoCodigo
        End Get
        Set(value As Integer)
            intTipoCodigo = value
        End Set
    End Property

    Public Property NumeroDuplicata As String
        Get
            Return strNumeroDuplicata
        End Get
        Set(value As String)
            strNumeroDuplicata = value
        End Set
    End Property

    Public Property DataEmissao As String
        Get
            Return strDataEmissao
        End Get
        Set(value As String)
            strDataEmissao = value
        End Set
    End Property

    Public Property SequencialRegistro As Integer
        Get
            Return intSequencialRegistro
        End Get
        Set(value As Integer)
            intSequencialRegistro = value
        End Set
    End Property

    ''' <summary>
    ''' The value is 85 from the slip constructor, and 2 or 1 from the return constructor depending
    ''' on the amount paid against Valor.
    ''' </summary>
    Public Property TipoRegistro As Integer
        Get
            Return intTipoRegistro
        End Get
        Set(value As Integer)
            intTipoRegistro = value
        End Set
    End Property

    ''' <summary>
    ''' The date is text in yyyyMMdd form, stamped when the entry was built, not when the bank event
    ''' happened.
    ''' </summary>
    Public Property DataOcorrencia As String
        Get
            Return strDataOcorrencia
        End Get
        Set(value As String)
            strDataOcorrencia = value
        End Set
    End Property

    ''' <summary>
    ''' The time is text in six-digit HHmmss form from the same build, for example "143005" for
    ''' 14:30:05.
    ''' </summary>
    Public Property horaOcorrencia As String
        Get
            Return strHoraOcorrencia
        End Get
        Set(value As String)
            strHoraOcorrencia = value
        End Set
    End Property

    ''' <summary>
    ''' The amount is the slip's face value for slip entries, and the converted amount paid for
    ''' return entries.
    ''' </summary>
    Public Property ValorRegistro As Double
        Get
            Return dblValorRegistro
        End Get
        Set(value As Double)
            dblValorRegistro = value
        End Set
    End Property

    Public Property DataRegistro As String
        Get
            Return strDataRegistro
        End Get
        Set(value As String)
            strDataRegistro = value
        End Set
    End Property

    ''' <summary>
    ''' This returns Nothing for entries built from a slip. Otherwise it returns DataPagamento from
    ''' the return detail exactly as given.
    ''' </summary>
    Public Property DataPagamento As String
        Get
            Return strDataPagamento
        End Get
        Set(value As String)
            strDataPagamento = value
        End Set
    End Property

    ''' <summary>
    ''' NomeCampo, DadoAnterior and DadoAtual start as empty strings from both constructors and
    ''' change only through these setters.
    ''' </summary>
    Public Property NomeCampo As String
        Get
            Return strNomeCampo
        End Get
        Set(value As String)
            strNomeCampo = value
        End Set
    End Property

    Public Property DescricaoCampo As String
        Get
            Return strDescricaoCampo
        End Get
        Set(value As String)
            strDescricaoCampo = value
        End Set
    End Property

    Public Property DadoAnterior As String
        Get
            Return strDadoAnterior
        End Get
        Set(value As String)
            strDadoAnterior = value
        End Set
    End Property

    Public Property DadoAtual As String
        Get
            Return strDadoAtual
        End Get
        Set(value As String)
            strDadoAtual = value
        End Set
    End Property

    Public Property CodigoBanco As String
        Get
            Return strCodigoBanco
        End Get
        Set(value As String)
            strCodigoBanco = value
        End Set
    End Property

    Public Property CodigoAgencia As String
        Get
            Return strCodigoAgencia
        End Get
        Set(value As String)
            strCodigoAgencia = value
        End Set
    End Property

    Public Property CodigoConta As String
        Get
            Return strCodigoConta
        End Get
        Set(value As String)
            strCodigoConta = value
        End Set
    End Property

    ''' <summary>
    ''' The operator is copied once, at construction, from Configuracao.Config.Usuario. A later
    ''' change of user does not affect entries already built.
    ''' </summary>
    Public Property Operador As String
        Get
            Return strOperador
        End Get
        Set(value As String)
            strOperador = value
        End Set
    End Property

    ''' <summary>
    ''' LanAtu, Sttr and Status start at zero on both paths.
    ''' </summary>
    Public Property LanAtu As Integer
        Get
            Return intLanAtu
        End Get
        Set(value As Integer)
            intLanAtu = value
        End Set
    End Property

    Public Property Sttr As Integer
        Get
            Return intSttr
        End Get
        Set(value As Integer)
            intSttr = value
        End Set
    End Property

    Public Property Status As Integer
        Get
            Return intStatus
        End Get
        Set(value As Integer)
            intStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Texto and Texto1 start as empty strings, not Nothing, on both paths.
    ''' </summary>
    Public Property Texto As String
        Get
            Return strTexto
        End Get
        Set(value As String)
            strTexto = value
        End Set
    End Property

    Public Property Texto1 As String
        Get
            Return strTexto1
        End Get
        Set(value As String)
            strTexto1 = value
        End Set
    End Property

    ''' <summary>
    ''' Valor and Valor1 start at zero and are separate from ValorRegistro, which holds the entry's
    ''' actual amount.
    ''' </summary>
    Public Property Valor As Double
        Get
            Return dblValor
        End Get
        Set(value As Double)
            dblValor = value
        End Set
    End Property

    Public Property Valor1 As Double
        Get
            Return dblValor1
        End Get
        Set(value As Double)
            dblValor1 = value
        End Set
    End Property

End Class
