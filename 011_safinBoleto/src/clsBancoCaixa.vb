' Produces payment slips, a fixed-width remittance file and parsed return records for one bank,
' all through the IBanco members. For slips, fnGerarBoleto takes each duplicata through
' negFinBoleto's data collection, then fnFormatarDados, fnGerarLinhaDigitavel, fnGerarCodigoBarras
' and fnMontaBoleto, and hands the result back to negFinBoleto for saving and printing. The
' remittance writers run in a fixed order: file header, batch header, P, Q and optional R segments
' per slip, batch trailer, file trailer. A running line count is passed into each writer and
' returned updated. Return handling reads the whole file, checks its first line, then keeps only
' 400-column detail lines. The clsDadosBanco argument is shared state: slip generation advances
' its NossoNumero counter, and its Lote, Multa and Mora shape every remittance line.
Imports System.IO
Imports sa_glo_FuncoesGlobais
Imports System.Text
Imports BancoDados
Imports Newtonsoft.Json
Imports Configuracao

''' <summary>
''' Declares no fields, so nothing carries over between calls except what is held in the
''' clsDadosBanco and negFinBoleto objects the caller passes in.
''' </summary>
Public Class clsBancoCaixa
    Implements IBanco

    ''' <summary>
    ''' Handles one item at a time: build the slip, persist it, then print it. An exception part-way
    ''' leaves the earlier items already saved and printed. The returned string is always empty, so
    ''' failures reach the caller only as the rethrown exception.
    ''' </summary>
    Public Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto
        Try
            Dim strErro = ""
            Dim strArquivoPdf As String
            Dim objBoleto As clsDadosBoleto
            Dim objBoletoImpresso As clsBoletoImp
            Dim objExtrato As clsExtratoDuplicata
            Dim strNossoNumero As String
            Dim objBoletoSistema As basBoleto

            For Each item In p_objDados
                objBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, item)
                ' Runs on every pass but appends the backslash only once, because after the first
                ' pass the path already ends with it.
                If Not p_strCaminho.EndsWith("\") Then p_strCaminho &= "\"
                ' The name is the duplicata number, the client name and a timestamp to the second,
                ' joined by underscores. Each character the platform forbids in file names becomes
                ' a split point in the client name, so where '/' is forbidden "A/B" becomes "A_B".
                strArquivoPdf = p_strCaminho & objBoleto.NumeroDuplicata & "_" & String.Join("_", objBoleto.RazaoSocialDoCliente.Split(Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"
                ' A blank NossoNumero takes the next value from the bank's counter. For example, a
                ' counter at 41 gives this slip 42 and leaves the counter at 42 for the next blank
                ' one. A non-blank number leaves the counter untouched.
                If objBoleto.NossoNumero.Trim = "" Then
                    p_objBanco.NossoNumero = p_objBanco.NossoNumero + 1
                    objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If
                ' Captured before fnFormatarDados zero-pads it, so the printed slip can also carry
                ' the number as entered.
                strNossoNumero = objBoleto.NossoNumero
                ' fnGerarLinhaDigitavel and fnGerarCodigoBarras format their argument again. This
                ' changes nothing, because each formatting step gives the same text when applied
                ' to its own output.
                objBoleto = fnFormatarDados(objBoleto)
                objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(objBoleto)
                objBoleto.CodigoDeBarras = fnGerarCodigoBarras(objBoleto)
                ' Receives the formatted data, so the NossoNumero here already has at least nine
                ' zero-padded digits.
                objBoletoImpresso = fnMontaBoleto(p_objBanco, objBoleto)
                objBoletoImpresso.NossoNumeroNaoFormatado = strNossoNumero
                ' Copies the printed slip's fields except the gross and net amounts, which come
                ' straight from the duplicata.
                objBoletoSistema = New basBoleto With {.Empresa = objBoletoImpresso.Empresa,
                                                       .Codbco = objBoletoImpresso.CodigoDoBanco,
                                                       .Codage = objBoletoImpresso.Agencia,
                                                       .Codcta = objBoletoImpresso.CodigoDaConta,
                                                       .Tpcodigo = objBoletoImpresso.TipoCodigo,
                                                       .Numdup = objBoletoImpresso.NumeroDuplicata,
                                                       .Dtemiss = objBoletoImpresso.DataEmissao,
                                                       .Dtvenc = objBoletoImpresso.DataVencimento,
                                                       .Valor = item.ValorDaDuplicata,
                                                       .Valorliquido = item.ValorLiquido,
                                                       .Sitboleto = objBoletoImpresso.SituacaoDoBoleto,
                                                       .Usuario = Config.Usuario,
                                                       .Dtimpressao = objBoletoImpresso.DataImpressao,
                                                       .Hrimpressao = objBoletoImpresso.HoraImpressao,
                                                       .Nossonum = objBoletoImpresso.NossoNumero,
                                                       .Linhadig = objBoletoImpresso.LinhaDigitavel,
                                                       .Codbarra = objBoletoImpresso.CodigoDeBarra}
                p_objNegocio.sbSalvarBoleto(objBoletoSistema)
                ' Runs for every item, including those whose number was not advanced, so the
                ' bank's current counter is persisted after each slip.
                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)
                objExtrato = New clsExtratoDuplicata(item, objBoletoImpresso)
                p_objNegocio.sbSalvarExtratoDaDuplicata(objExtrato)
                ' Printing comes last, after the slip, the counter and the extract have been
                ' saved.
                p_objNegocio.sbImprimir(item.CodigoDoCliente, objBoletoImpresso, strArquivoPdf, p_blnSalvarEmPdf)
            Next

            Return strErro
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns one basRemessa per boleto and writes the remittance file to p_strCaminho. ToList
    ''' forces the projection before the file is opened, so fnBuscarSequencialDoExtrato runs for
    ''' every boleto first. If that lookup fails, no file is created or overwritten. Each record
    ''' calls Now on its own for its date and time.
    ''' </summary>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try
            Dim lstRemessa = p_objDados.Select(Of basRemessa)(Function(Boleto) New basRemessa With {.Empresa = p_objBanco.Empresa,
                                                                                              .Tpcodigo = Boleto.TipoCodigo,
                                                                                              .Numdup = Boleto.NumeroDuplicata,
                                                                                              .Seqregdupex = p_objNegocio.fnBuscarSequencialDoExtrato(p_objBanco.Empresa, Boleto.TipoCodigo, Boleto.NumeroDuplicata),
                                                                                              .Codbco = p_objBanco.Codigo,
                                                                                              .Codage = p_objBanco.Agencia,
                                                                                              .Codcta = p_objBanco.Conta,
                                                                                              .Lote = p_objBanco.Lote,
                                                                                              .Dtgeracao = Now.ToString("yyyyMMdd"),
                                                                                              .Hrgeracao = Now.ToString("HHmmss"),
                                                                                              .Valorpagar = Boleto.ValorDocumento,
                                                                                              .Valorliquido = Boleto.ValorLiquido,
                                                                                              .Nossonum = Boleto.NossoNumero,
                                                                                              .Tiporemessa = "I",
                                                                                              .Situacaorecebimento = "E",
                                                                                              .Ocorrenciaretorno = "",
                                                                                              .Usuario = Config.Usuario}).ToList

            Dim objArquivo As StreamWriter
            Dim intLinhas As Integer = 0

            ' Append is False, so an existing file at the path is replaced rather than extended.
            objArquivo = New StreamWriter(p_strCaminho, False, Encoding.Default)
            Try
                ' Each writer takes the count so far and returns it updated. The two headers bring
                ' it to 2, and each detail segment adds 1.
                intLinhas = fnEscreverHeaderArquivo(p_objBanco, intLinhas, objArquivo)
                intLinhas = fnEscreverHeader(p_objBanco, intLinhas, objArquivo)
                intLinhas = fnEscreverDetalhes(p_objBanco, p_objDados, intLinhas, objArquivo)
                ' Example: two boletos with no fine give a count of 6 when the batch trailer runs.
                ' It records 000006 and returns 7. The file trailer then records and returns 8.
                intLinhas = fnEscreverTrailer(p_objBanco, intLinhas, objArquivo)
                intLinhas = fnEscreverTrailerArquivo(intLinhas, objArquivo)
            Finally
                ' Runs even when a length check throws, so a partly written file stays on disk.
                objArquivo.Close()
                objArquivo.Dispose()
            End Try
            objArquivo = Nothing

            Return lstRemessa
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try
            Dim lstRetorno As New List(Of clsDadosRetorno)
            Dim objRetorno As clsDadosRetorno
            Dim lstLinhas As New List(Of String)
            Dim objArquivo As StreamReader

            ' The whole file is read into memory, and the reader is closed before any validation
            ' or parsing.
            objArquivo = New StreamReader(p_strCaminho)
            While Not objArquivo.EndOfStream
                lstLinhas.Add(objArquivo.ReadLine)
            End While
            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing

            ' An empty file makes First throw InvalidOperationException before either check in
            ' sbValidarArquivo runs.
            sbValidarArquivo(lstLinhas.First)

            ' The header line also goes through fnMontaDetalhe. Only lines that are exactly 400
            ' characters and start with "1" yield a record; all others are skipped.
            For Each lin In lstLinhas
                objRetorno = fnMontaDetalhe(lin)
                If Not objRetorno Is Nothing Then lstRetorno.Add(objRetorno)
            Next
            Return lstRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works on what fnFormatarDados returns. It rethrows any failure as a plain Exception whose
    ''' message starts with a fixed prefix.
    ''' </summary>
    Public Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Try
            Dim strRetorno As String
            Dim strNossoNumero As String
            Dim strAgencia_Cedente As String
            Dim strMod11_1 As String
            Dim objDados As clsDadosBoleto

            objDados = fnFormatarDados(p_objDados)

            ' The padded form is 17 characters. For number 42 it is "14000000000000042", so the
            ' substrings below give "000", "000" and "000000042".
            strNossoNumero = "14" & Right(New String("0", 15) & objDados.NossoNumero, 15)
            ' Joins the six-character CodigoUsuarioRemessa, its Calcula_MOD11 result, characters 3
            ' to 5 of the padded number, a literal "1", characters 6 to 8, a literal "4" and the
            ' last nine. With single-character Calcula_MOD11 results the field is 24 characters
            ' here and 25 after the next line.
            strAgencia_Cedente = objDados.CodigoUsuarioRemessa & clsCalculos.Calcula_MOD11(objDados.CodigoUsuarioRemessa) & strNossoNumero.Substring(2, 3) & "1" & strNossoNumero.Substring(5, 3) & "4" & strNossoNumero.Substring(8, 9)
            strAgencia_Cedente &= clsCalculos.Calcula_MOD11(strAgencia_Cedente)
            ' Computed over every barcode part except itself, and then inserted into the result
            ' between "9" and the due-date factor.
            strMod11_1 = clsCalculos.Calcula_MOD11(objDados.Banco & "9" & objDados.FatorVencimento & objDados.ValorDocumento & strAgencia_Cedente)

            ' With a three-character Banco, a four-character factor and the ten-digit value, this
            ' gives 3+1+1+4+10+25 = 44 characters.
            strRetorno = objDados.Banco & "9" & strMod11_1 & objDados.FatorVencimento & objDados.ValorDocumento & strAgencia_Cedente

            Return strRetorno
        Catch ex As Exception
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same field as fnGerarCodigoBarras and cuts it into three groups. Each group is
    ''' followed by its fnCalculaMOD10 result. Then come the Calcula_MOD11 value shared with the
    ''' barcode, and finally the factor and amount. A field shorter than 25 characters makes the
    ''' Substring calls throw, and that error is rethrown with the digitable-line prefix.
    ''' </summary>
    Public Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Try
            Dim strRetorno = ""
            Dim objDados As clsDadosBoleto
            Dim strDigitavelNossoNumero As String
            Dim strAuxiliar1 As String
            Dim strAuxiliar2 As String
            Dim strAuxiliar3 As String
            Dim strAuxiliar4 As String
            Dim strMod11_1 As String
            Dim strAgencia_Cedente As String

            objDados = fnFormatarDados(p_objDados)

            strDigitavelNossoNumero = "14" & Right(New String("0", 15) & objDados.NossoNumero, 15)
            strAgencia_Cedente = objDados.CodigoUsuarioRemessa & clsCalculos.Calcula_MOD11(objDados.CodigoUsuarioRemessa) & strDigitavelNossoNumero.Substring(2, 3) & "1" & strDigitavelNossoNumero.Substring(5, 3) & "4" & strDigitavelNossoNumero.Substring(8, 9)
            strAgencia_Cedente &= clsCalculos.Calcula_MOD11(strAgencia_Cedente)

            ' First group: Banco, "9" and the first five characters of the field.
            strAuxiliar1 = objDados.Banco & "9" & strAgencia_Cedente.Substring(0, 5)
            strRetorno = strAuxiliar1 & Globais.fnCalculaMOD10(strAuxiliar1)
            ' Second and third groups take characters 6 to 15 and 16 to 25 of the field.
            strAuxiliar2 = strAgencia_Cedente.Substring(5, 10)
            strRetorno &= strAuxiliar2 & Globais.fnCalculaMOD10(strAuxiliar2)
            strAuxiliar3 = strAgencia_Cedente.Substring(15, 10)
            strRetorno &= strAuxiliar3 & Globais.fnCalculaMOD10(strAuxiliar3)

            ' Repeats the barcode's computation, so the digit shown here always matches the one
            ' inside fnGerarCodigoBarras for the same input.
            strMod11_1 = clsCalculos.Calcula_MOD11(objDados.Banco & "9" & objDados.FatorVencimento & objDados.ValorDocumento & strAgencia_Cedente)
            strRetorno &= strMod11_1

            strAuxiliar4 = objDados.FatorVencimento & objDados.ValorDocumento

            strRetorno &= strAuxiliar4

            Return strRetorno
        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável. " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the object produced by Clone with fixed-width text fields; it never returns Nothing.
    ''' Each step gives the same text when reapplied, which lets callers format already formatted
    ''' data.
    ''' </summary>
    Public Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try
            Dim objDados = p_objDados.Clone
            ' Keeps the last four characters after left zero padding: " 123 " becomes "0123".
            objDados.Agencia = Right("0000" & objDados.Agencia.Trim, 4)
            ' Keeps only the last character, or "0" when blank.
            objDados.Carteira = Right("0" & objDados.Carteira.Trim, 1)
            ' Pads on the right with zeros and keeps the first five: "12" becomes "12000".
            objDados.Conta = Left(objDados.Conta.Trim & "00000", 5)
            ' Keeps the first character, or "0" when blank.
            objDados.DigitoConta = Left(objDados.DigitoConta.Trim & "0", 1)
            ' The number must parse as a Long. A blank or non-numeric value throws from CLng. "42"
            ' becomes "000000042", and values longer than nine digits are kept in full.
            objDados.NossoNumero = String.Format("{0:000000000}", CLng(objDados.NossoNumero.Trim()))
            ' Strips both separators and keeps ten digits. "1.234,56" becomes "123456" and then
            ' "0000123456". A value without decimals such as "100" becomes "0000000100", so the
            ' digits are taken exactly as typed.
            objDados.ValorDocumento = Right("0000000000" & objDados.ValorDocumento.Trim.Replace(",", "").Replace(".", ""), 10)
            ' Keeps the last six characters after padding: "1234567" becomes "234567".
            objDados.CodigoUsuarioRemessa = Right("0000000000" & objDados.CodigoUsuarioRemessa.Trim, 6)
            Return objDados
        Catch ex As Exception
            Throw
        End Try
    End Function

#Region "Gerar Arquivos de Remessa"

    ''' <summary>
    ''' Writes the single file header line and returns the count plus one. PadLeft never truncates
    ''' and DigitoAgencia is appended as is. So a CNPJ over 14 digits, an agency over 5 characters,
    ''' or a digit that is not exactly one character changes the line length and trips the check
    ''' below.
    ''' </summary>
    Private Function fnEscreverHeaderArquivo(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intNumeroLinhas = p_intLinhas
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append("0000")
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("0")
            'POS 009-017 / Brancos    
            sbTexto.Append(New String(" ", 9))
            'POS 018-018 / Tipo de Inscrição
            sbTexto.Append("2")
            'POS 019-032 / Nº da Inscrição
            sbTexto.Append(p_objBanco.CnpjDaEmpresa.Trim.PadLeft(14, "0"))
            'POS 033-052 / Zeros
            sbTexto.Append(New String("0", 20))
            'POS 053-057 / Cod da Agencia na instituição cedente
            sbTexto.Append(p_objBanco.Agencia.Trim.PadLeft(5, "0"))
            'POS 058-058 / Dígito da Ag. deb automático 
            sbTexto.Append(p_objBanco.DigitoAgencia.Trim)
            'POS 059-064 / Nº do Convênio Empresa no Banco
            sbTexto.Append(p_objBanco.CodigoUsuarioRemessa.Trim.PadLeft(6, "0"))
            'POS 065-071 / Zeros
            sbTexto.Append(New String("0", 7))
            'POS 072-072 / Digito do convenio
            sbTexto.Append("0")
            'POS 073-102 / Nome da Empresa
            sbTexto.Append(p_objBanco.RazaoSocialDaEmpresa.Trim.PadRight(30, " ").Substring(0, 30))
            'POS 103-132 / Nome do Banco
            sbTexto.Append("CAIXA ECONOMICA FEDERAL".Trim.PadRight(30, " "))
            'POS 133-142 / Brancos
            sbTexto.Append(New String(" ", 10))
            'POS 143-143 / Código Remessa (1)
            sbTexto.Append("1")
            'POS 144-151 / Data Geração
            sbTexto.Append(Now.ToString("ddMMyyyy"))
            'POS 152-157 / Hora da Geração
            sbTexto.Append(Now.ToString("HHmmss"))
            'POS 158-163 / N° Sequencial da Remessa
            sbTexto.Append(p_objBanco.Lote.Trim.ToString.PadLeft(6, "0").Substring(0, 6))
            'POS 164-166 / Versão do Layout
            sbTexto.Append("050")
            'POS 167-171 / Zeros
            sbTexto.Append(New String("0", 5))
            'POS 172-191 / Brancos
            sbTexto.Append(New String(" ", 20))
            'POS 192-211 / Constante
            sbTexto.Append("REMESSA-PRODUCAO    ")
            'POS 212-215 / Brancos
            sbTexto.Append(New String(" ", 4))
            'POS 216-240 / Brancos
            sbTexto.Append(New String(" ", 25))
            ' Counted before writing so the error message can report this line's number.
            intNumeroLinhas += 1
            p_objArquivo.WriteLine(sbTexto.ToString)
            ' The check runs after WriteLine, so a wrong-length line is already in the stream when
            ' the exception is raised.
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Header (" & intNumeroLinhas & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If
            Return intNumeroLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes the batch header. Here the agency digit comes from Calcula_MOD11 of the agency, not
    ''' from DigitoAgencia as in the file header. Lote appears twice: positions 4-7 take the first
    ''' four characters of its padded form, and 184-191 take the last eight. For example, "12345"
    ''' gives "1234" and "00012345".
    ''' </summary>
    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intNumeroLinhas = p_intLinhas
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append(p_objBanco.Lote.ToString.Trim.PadLeft(4, "0").Substring(0, 4))
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("1")
            'POS 009-009 / Tipo de Operação
            sbTexto.Append("R")
            'POS 010-011 / Tipo de Serviço              -Sempre '01'
            sbTexto.Append("01")
            'POS 012-013 / Brancos
            sbTexto.Append("00")
            'POS 014-016 / Versão do Layout do Lote     -Sempre '030'
            sbTexto.Append("030")
            'POS 017-017 / Brancos
            sbTexto.Append(" ")
            'POS 018-018 / Tipo de Inscrição
            sbTexto.Append("2")
            'POS 019-033 / Nº da Inscrição
            sbTexto.Append(Right(New String("0", 15) & p_objBanco.CnpjDaEmpresa.Trim, 15))
            'POS 034-039 / Código do Convênio no Banco
            sbTexto.Append(Right(New String("0", 6) & p_objBanco.CodigoUsuarioRemessa.Trim, 6))
            'POS 040-053 / Brancos
            sbTexto.Append(New String("0", 14))
            'POS 054-058 / Agência Det. Operação
            sbTexto.Append(Right(New String("0", 5) & p_objBanco.Agencia.Trim, 5))
            'POS 059-059 / Dígito da Agência
            sbTexto.Append(clsCalculos.Calcula_MOD11(p_objBanco.Agencia.Trim))
            'POS 060-065 / Número da Cobrança
            sbTexto.Append(Right(New String("0", 6) & p_objBanco.CodigoUsuarioRemessa.Trim, 6))
            'POS 066-072 / Brancos
            sbTexto.Append(New String("0", 7))
            'POS 073-073 / Dígito do Convênio
            sbTexto.Append("0")
            'POS 074-103 / Nome da Empresa
            sbTexto.Append(Left(p_objBanco.RazaoSocialDaEmpresa.Trim & New String(" ", 30), 30))
            'POS 104-143 / Mensagem 1  Brancos
            sbTexto.Append(New String(" ", 40))
            'POS 144-183 / Mensagem 2  Brancos
            sbTexto.Append(New String(" ", 40))
            'POS 184-191 / Central Número de Remessa    -Coloque somente se o Banco informar 
            sbTexto.Append(Right(New String("0", 8) & p_objBanco.Lote.Trim, 8))
            'POS 192-199 / Data Geração
            sbTexto.Append(Now.ToString("ddMMyyyy"))
            'POS 200-207 / Data Crédito
            sbTexto.Append(New String("0", 8))
            'POS 208-240 / Brancos
            sbTexto.Append(New String(" ", 33))
            ' Same rule as the file header: the line is written first and checked afterwards.
            intNumeroLinhas += 1
            p_objArquivo.WriteLine(sbTexto.ToString)
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Header (" & intNumeroLinhas & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If
            Return intNumeroLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The segment sequence starts at 0 for each file and runs across the P, Q and R segments,
    ''' while the line count grows by one per segment. Two boletos with Multa 0 get sequences 1 to 4
    ''' and add 4 to the count. With a positive Multa they get 1 to 6 and add 6.
    ''' </summary>
    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intNumeroLinhas = p_intLinhas
            Dim sbTexto As New StringBuilder
            Dim intSequencia As Integer

            intSequencia = 0
            For Each Item In p_objDados
                intSequencia = fnEscreverDetalhesP(p_objBanco, Item, intSequencia, p_objArquivo)
                intNumeroLinhas += 1
                intSequencia = fnEscreverDetalhesQ(p_objBanco, Item, intSequencia, p_objArquivo)
                intNumeroLinhas += 1
                ' Multa is bank-wide, so either every boleto gets an R segment or none does.
                If p_objBanco.Multa > 0.0 Then
                    intSequencia = fnEscreverDetalhesR(p_objBanco, Item, intSequencia, p_objArquivo)
                    intNumeroLinhas += 1
                End If
            Next
            Return intNumeroLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes one P segment and returns the sequence plus one. The title value is ValorLiquido
    ''' times 100 formatted to 15 digits, so 1234.56 becomes 000000000123456; Format rounds any
    ''' fraction left after scaling. A Lote longer than four characters keeps its first four.
    ''' </summary>
    Private Function fnEscreverDetalhesP(p_objBanco As clsDadosBanco, p_objDados As clsDadosBoleto, p_intSequenciaSegmento As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intSequenciaSegmento = p_intSequenciaSegmento
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append(p_objBanco.Lote.ToString.PadLeft(4, "0").Substring(0, 4))
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("3")
            'POS 009-013 / Nº Sequencial do Registro do Lote
            intSequenciaSegmento += 1
            ' Example: sequence 7 becomes "00007". Past 99999 only the last five digits remain.
            sbTexto.Append(Right(New String("0", 5) & intSequenciaSegmento, 5))
            'POS 014-014 / Cód. do Segmento do Reg. Detalhe
            sbTexto.Append("P")
            'POS 015-015 / Brancos
            sbTexto.Append(" ")
            'POS 016-017 / Código de Movimento Remessa
            sbTexto.Append("01")
            'POS 018-022 / Agência Beneficiário      
            sbTexto.Append(Right(New String("0", 5) & p_objBanco.Agencia.Trim, 5))
            'POS 023-023 / Dígito Verificador
            sbTexto.Append(clsCalculos.Calcula_MOD11(p_objBanco.Agencia.Trim))
            'POS 024-029 / Nº do Convênio na Instituição
            sbTexto.Append(Right(New String("0", 6) & p_objBanco.CodigoUsuarioRemessa.Trim, 6))
            'POS 030-037 / Brancos
            sbTexto.Append(New String("0", 8))
            'POS 038-040 / Código de Modalidade da carteira
            sbTexto.Append(New String("0", 3))
            'POS 041 – 042 / Número da Carteira
            sbTexto.Append("14")
            'POS 043 – 057 / Número do Título
            sbTexto.Append(Right(New String("0", 15) & p_objDados.NossoNumero.Trim, 15))
            'POS 058 – 058 / Código de Carteira
            sbTexto.Append("1")
            'POS 059 – 059 / Forma de Cadastramento do Título
            sbTexto.Append("1")
            'POS 060-060 / Tipo de documento
            sbTexto.Append("2")
            'POS 061-061 / Brancos
            sbTexto.Append("2")
            'POS 062-062 / Brancos
            sbTexto.Append("0")
            'POS 063-073 / Número do Documento
            sbTexto.Append(Left(p_objDados.NumeroDuplicata & New String(" ", 11), 11))
            'POS 074-077 / Brancos
            sbTexto.Append(New String(" ", 4))
            'POS 078-085 / Data de Vencimento
            sbTexto.Append(Format(CDate(p_objDados.DataVencimento), "ddMMyyyy"))
            'POS 086-100 / Valor do Título
            sbTexto.Append(Format(p_objDados.ValorLiquido * 100, New String("0", 15)))
            'POS 101-105 / Agência Cobradora (Prefixo)
            sbTexto.Append(New String("0", 5))
            'POS 106-106 / DVA da Agência Cobradora
            sbTexto.Append("0")
            'POS 107-108 / Espécie
            Select Case p_objBanco.EspecieDocumento.Trim.ToUpper
                ' The species code is matched after trimming and upper-casing, so " dm " gives
                ' "02".
                Case "CH"
                    sbTexto.Append("01")
                Case "DM"
                    sbTexto.Append("02")
                Case "DMI"
                    sbTexto.Append("03")
                Case "DS"
                    sbTexto.Append("04")
                Case "DSI"
                    sbTexto.Append("05")
                Case "DR"
                    sbTexto.Append("06")
                Case "LC"
                    sbTexto.Append("07")
                Case "NCC"
                    sbTexto.Append("08")
                Case "NCE"
                    sbTexto.Append("09")
                Case "NCI"
                    sbTexto.Append("10")
                Case "NCR"
                    sbTexto.Append("11")
                Case "NP"
                    sbTexto.Append("12")
                Case "NPR"
                    sbTexto.Append("13")
                Case "TM"
                    sbTexto.Append("14")
                Case "TS"
                    sbTexto.Append("15")
                Case "NS"
                    sbTexto.Append("16")
                Case "RC"
                    sbTexto.Append("17")
                Case "FAT"
                    sbTexto.Append("18")
                Case "ND"
                    sbTexto.Append("19")
                Case "AP"
                    sbTexto.Append("20")
                Case "ME"
                    sbTexto.Append("21")
                Case "PC"
                    sbTexto.Append("22")
                Case "NF"
                    sbTexto.Append("23")
                Case "DD"
                    sbTexto.Append("24")
                Case "CPR"
                    sbTexto.Append("25")
                Case "CC"
                    sbTexto.Append("31")
                Case "BP"
                    sbTexto.Append("32")
                Case "OU"
                    sbTexto.Append("99")
                ' Unknown or blank species fall back to "18", the same code as "FAT".
                Case Else
                    sbTexto.Append("18")
            End Select
            'POS 109-109 / Aceite
            sbTexto.Append("N")
            'POS 110-117 / Data de emissão do Título
            sbTexto.Append(Format(CDate(p_objDados.DataEmissao), "ddMMyyyy"))
            'POS 118-118 / Código do Juros de Mora
            'POS 119-126 / Data do Juros de Mora
            'POS 127-141 / Juros de Mora por Dia / Taxa 
            If p_objBanco.Mora > 0 Then
                ' Code "2": interest starts the day after the due date, and the value is Mora
                ' times 100 in 15 digits. A Mora of 1.5 gives "000000000000150".
                sbTexto.Append("2")
                sbTexto.Append(CDate(p_objDados.DataVencimento).AddDays(1).ToString("ddMMyyyy"))
                sbTexto.Append(Format(p_objBanco.Mora * 100, New String("0", 15)))
            Else
                ' Without Mora, the zero date and rate still fill the 24 positions so the line
                ' keeps its width.
                sbTexto.Append("3")
                sbTexto.Append(New String("0", 8))
                sbTexto.Append(New String("0", 15))
            End If
            'POS 142-142 / Código do Desconto 1
            sbTexto.Append("0")
            'POS 143-150 / Data do Desconto 1
            sbTexto.Append(New String("0", 8))
            'POS 151-165 / Valor/Percentual a ser concedido
            sbTexto.Append(New String("0", 15))
            'POS 166-180 / Valor do IOF a ser Recolhido
            sbTexto.Append(New String("0", 15))
            'POS 181-195 / Valor do Abatimento
            sbTexto.Append(New String("0", 15))
            'POS 196-220 / Identificação do Título na Empresa
            sbTexto.Append(Left(p_objDados.NumeroDuplicata & New String(" ", 25), 25))
            'POS 221-221 / Código para Protesto
            'POS 222-223 / Número de dias para Protesto
            If p_objBanco.INSTRUCAO.Trim.Length > 0 AndAlso p_objBanco.INSTRUCAO.Trim = "1" Then
                ' INSTRUCAO "1" and "9" carry "08" in the days field. "3", blank and any other
                ' value write "3" followed by "00".
                sbTexto.Append("1")
                sbTexto.Append("08")
            ElseIf p_objBanco.INSTRUCAO.Trim.Length > 0 AndAlso p_objBanco.INSTRUCAO.Trim = "3" Then
                sbTexto.Append("3")
                sbTexto.Append("00")
            ElseIf p_objBanco.INSTRUCAO.Trim.Length > 0 AndAlso p_objBanco.INSTRUCAO.Trim = "9" Then
                sbTexto.Append("9")
                sbTexto.Append("08")
            Else
                sbTexto.Append("3")
                sbTexto.Append("00")
            End If
            'POS 224-224 / Código para Baixa
            sbTexto.Append("1")
            'POS 225-227 / Prazo para Baixa
            If p_objBanco.PrazoProt.Trim <> "" Then
                ' Pads to three digits, so "60" becomes "060". A value over three characters
                ' lengthens the line and fails the length check.
                sbTexto.Append(p_objBanco.PrazoProt.Trim.PadLeft(3, "0"))
            Else
                ' Used when PrazoProt is blank.
                sbTexto.Append("120")
            End If
            'POS 228-229 / Código da Moeda
            sbTexto.Append("09")
            'POS 230-239 / Nº do contrato da operação de crédito
            sbTexto.Append(New String("0", 10))
            'POS 240-240 / Brancos
            sbTexto.Append(" ")

            ' Written before the length check, like the other writers. Its error message reports
            ' the segment sequence rather than the file line count.
            p_objArquivo.WriteLine(sbTexto.ToString)
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Detalhe (" & intSequenciaSegmento & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If

            Return intSequenciaSegmento
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes one Q segment with the payer's data and returns the sequence plus one. Text fields
    ''' are padded with spaces and cut to width; numeric fields are zero-padded on the left and keep
    ''' their rightmost digits. Street and number are joined with one space before being cut to 40
    ''' characters. Name, street, district and CPFCNPJ are used untrimmed.
    ''' </summary>
    Private Function fnEscreverDetalhesQ(p_objBanco As clsDadosBanco, p_objDados As clsDadosBoleto, p_intSequenciaSegmento As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intSequenciaSegmento = p_intSequenciaSegmento
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append(p_objBanco.Lote.ToString.PadLeft(4, "0").Substring(0, 4))
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("3")
            'POS 009-013 / Nº Sequencial do Registro do Lote
            intSequenciaSegmento += 1
            sbTexto.Append(Right(New String("0", 5) & intSequenciaSegmento, 5))
            'POS 014-014 / Cód. do Segmento do Reg. Detalhe
            sbTexto.Append("Q")
            'POS 015-015 / Brancos
            sbTexto.Append(" ")
            'POS 016-017 / Código de Movimento Remessa
            sbTexto.Append("01")
            'POS 018-018 / Tipo de Inscrição
            If p_objDados.TipoPessoa = "F" Then
                sbTexto.Append("1")
            Else
                sbTexto.Append("2")
            End If
            'POS 019-033 / Nº da Inscrição
            sbTexto.Append(Right(New String("0", 15) & p_objDados.CPFCNPJ, 15))
            'POS 034-073 / Nome
            sbTexto.Append(Left(p_objDados.RazaoSocialDoCliente & New String(" ", 40), 40))
            'POS 074-113 / Endereco
            sbTexto.Append(Left(p_objDados.EnderecoDoCliente & " " & p_objDados.NumeroDoCliente & New String(" ", 40), 40))
            'POS 114-128 / Bairro
            sbTexto.Append(Left(p_objDados.BairroDoCliente & New String(" ", 15), 15))
            'POS 129-136 / CEP
            sbTexto.Append(Right(New String("0", 8) & p_objDados.CEPDoCliente.Trim, 8))
            'POS 137-151 / Cidade
            sbTexto.Append(Left(p_objDados.CidadeDoCliente.Trim & New String(" ", 15), 15))
            'POS 152-153 / Estado
            sbTexto.Append(Left(p_objDados.UFDoCliente.Trim & "  ", 2))
            'POS 154-154 / Tipo inscrição do sacador
            sbTexto.Append("0")
            'POS 155-169 / Nº inscrição do sacador
            sbTexto.Append(New String("0", 15))
            'POS 170-209 / Nome do sacador
            sbTexto.Append(New String(" ", 40))
            'POS 210-212 / Código do bco correspondente
            sbTexto.Append("000")
            'POS 213-232 / Nosso no do bco correspondente
            sbTexto.Append(New String(" ", 20))
            'POS 233-240 / Brancos
            sbTexto.Append(New String(" ", 8))

            p_objArquivo.WriteLine(sbTexto.ToString)
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Detalhe (" & intSequenciaSegmento & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If

            Return intSequenciaSegmento
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes the R segment, which is called only when Multa is positive. The fine date is the day
    ''' after the due date, and Multa times 100 fills 15 digits. Mensagem goes in raw, so its ';'
    ''' separators, which fnCarregaInstrucoes uses to split printed instructions, appear in the file
    ''' as well.
    ''' </summary>
    Private Function fnEscreverDetalhesR(p_objBanco As clsDadosBanco, p_objDados As clsDadosBoleto, p_intSequenciaSegmento As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intSequenciaSegmento = p_intSequenciaSegmento
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append(p_objBanco.Lote.ToString.PadLeft(4, "0").Substring(0, 4))
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("3")
            'POS 009-013 / Nº Sequencial do Registro do Lote
            intSequenciaSegmento += 1
            sbTexto.Append(Right(New String("0", 5) & intSequenciaSegmento, 5))
            'POS 014-014 / Cód. do Segmento do Reg. Detalhe
            sbTexto.Append("R")
            'POS 015-015 / Brancos
            sbTexto.Append(" ")
            'POS 016-017 / Código de Movimento Simples Remessa
            sbTexto.Append("01")
            'POS 018-018 / Digito da Segundamulta
            sbTexto.Append("0")
            'POS 019-026 / Data da Segunda Multa
            sbTexto.Append("00000000")
            'POS 027-041 / Valor/Percentual a Ser Aplicado
            sbTexto.Append("000000000000000")
            'POS 042-042 / Cód Valor ou Percentual 0 cód pode ser outro, coloque um valor quando não existir segunda multa
            sbTexto.Append("0")
            'POS 043-050 / Data da Terceira Multa
            sbTexto.Append("00000000")
            'POS 051-065 / Valor/Percentual a Ser Aplicado
            sbTexto.Append("000000000000000")
            'POS 066-066 / Código da Moeda
            sbTexto.Append("2")
            'POS 067-074 / Número de dias
            sbTexto.Append(CDate(p_objDados.DataVencimento).AddDays(1).ToString("ddMMyyyy"))
            'POS 075-089 / Valor/Percentual a Ser Aplicado
            sbTexto.Append(Format(p_objBanco.Multa * 100, New String("0", 15)))
            'POS 090-099 / Brancos
            sbTexto.Append(New String(" ", 10))
            'POS 100-139 / Mensagem no Corpo do Carnê
            If p_objBanco.Mensagem.Length <= 40 Then
                ' PadRight left-aligns a short message within the 40 positions, and longer ones
                ' keep their first 40 characters.
                sbTexto.Append(p_objBanco.Mensagem.PadRight(40, " "))
            Else
                sbTexto.Append(p_objBanco.Mensagem.Substring(0, 40))
            End If
            'POS 140-179 / Mensagem
            sbTexto.Append(New String(" ", 40))
            'POS 180-229 / Mensagem no verso
            sbTexto.Append(New String(" ", 50))
            'POS 230-240 / Brancos
            sbTexto.Append(New String(" ", 11))

            ' As in the other writers, the line is already written when the length check fails.
            p_objArquivo.WriteLine(sbTexto.ToString)
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Detalhe R (" & intSequenciaSegmento & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If

            Return intSequenciaSegmento
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes the batch trailer. It records the count it receives, which does not include this
    ''' line, and then returns that count plus one. All totals are written as zeros.
    ''' </summary>
    Private Function fnEscreverTrailer(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intNumeroLinhas = p_intLinhas
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append(p_objBanco.Lote.ToString.PadLeft(4, "0").Substring(0, 4))
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("5")
            'POS 009-017 / Brancos
            sbTexto.Append(New String(" ", 9))
            'POS 018-023 / Quantidade de Registros
            sbTexto.Append(Right(New String("0", 6) & intNumeroLinhas, 6))
            'POS 024-029 / Quantidade de Títulos em Cobrança Simples
            sbTexto.Append(New String("0", 6))
            'POS 030-046 / Valor Total dos Títulos em Cobrança Simples
            sbTexto.Append(New String("0", 17))
            'POS 047-052 / Quantidade de Títulos em Cobrança Vinculada-Descontada
            sbTexto.Append(New String("0", 6))
            'POS 053-069 / Valor Total dos Títulos em Cobrança Vinculada-Descontada
            sbTexto.Append(New String("0", 17))
            'POS 070-075 / Quantidade de Títulos em Cobrança Caucionada
            sbTexto.Append(New String("0", 6))
            'POS 076-092 / Valor Total dos Títulos em Cobrança Caucionada
            sbTexto.Append(New String("0", 17))
            'POS 093-123 / Número de Aviso de Débito (só se a ocorr.for igual a 9)
            sbTexto.Append(New String(" ", 31))
            'POS 124-240 / Brancos
            sbTexto.Append(New String(" ", 117))
            ' Incremented after the count was placed at positions 18-23, so the returned value
            ' includes this trailer.
            intNumeroLinhas += 1
            p_objArquivo.WriteLine(sbTexto.ToString)
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Trailer (" & intNumeroLinhas & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If
            Return intNumeroLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes the file trailer. The batch count is fixed at 000001, matching the single batch
    ''' header that fnGerarRemessa writes.
    ''' </summary>
    Private Function fnEscreverTrailerArquivo(p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intNumeroLinhas = p_intLinhas
            Dim sbTexto As New StringBuilder
            sbTexto.Clear()
            'POS 001-003 / Código do Banco
            sbTexto.Append("104")
            'POS 004-007 / Lote de Serviço
            sbTexto.Append("9999")
            'POS 008-008 / Tipo de Registro
            sbTexto.Append("9")
            'POS 009-017 / Brancos
            sbTexto.Append(New String(" ", 9))
            'POS 018-023 / Quantidade de Lotes do Arquivo
            sbTexto.Append("000001")
            'POS 024-029 / Quantidade de Registros do Arquivo
            intNumeroLinhas += 1
            ' Incremented before being written, so the record count includes this trailer. For
            ' example, 7 lines so far gives "000008".
            sbTexto.Append(Right("000000" & intNumeroLinhas, 6))
            'POS 030-035 / Qtde de Contas p/ Conc. (Lotes)
            sbTexto.Append(New String(" ", 6))
            'POS 036-240 / Brancos
            sbTexto.Append(New String(" ", 205))

            ' Uses Write rather than WriteLine, so the file ends right after the trailer with no
            ' line break.
            p_objArquivo.Write(sbTexto.ToString)
            If sbTexto.Length <> 240 Then
                Throw New Exception("Linha Trailer (" & intNumeroLinhas & ") inválida, montada com " & sbTexto.Length & " caracteres.")
            End If
            Return intNumeroLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Maps bank settings and the already formatted boleto into the print model. Bank fields are
    ''' copied as configured, not through fnFormatarDados.
    ''' </summary>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim objBoleto As New clsBoletoImp

            objBoleto.Empresa = p_objBanco.Empresa
            objBoleto.CodigoDoBanco = p_objBanco.Codigo
            objBoleto.Agencia = p_objBanco.Agencia
            objBoleto.DigitoAgencia = p_objBanco.DigitoAgencia
            objBoleto.EspecieDocumento = p_objBanco.EspecieDocumento
            ' Uses the raw bank values. Agencia "0123" and code "123456" give "0123/123456-"
            ' followed by the Calcula_MOD11 result for "123456".
            objBoleto.CodigoCedente = p_objBanco.Agencia & "/" & p_objBanco.CodigoUsuarioRemessa & "-" & clsCalculos.Calcula_MOD11(p_objBanco.CodigoUsuarioRemessa)
            ' Fills the four instruction lines from the ';'-separated Mensagem.
            objBoleto = fnCarregaInstrucoes(objBoleto, p_objBanco.Mensagem)
            objBoleto.CodigoDaConta = p_objBanco.Conta
            objBoleto.DigitoDaConta = p_objBanco.DigitoConta
            objBoleto.TipoCodigo = p_objBoleto.TipoCodigo
            objBoleto.NumeroDuplicata = p_objBoleto.NumeroDuplicata
            ' CDate parses the date text with the current culture before fnConverterData converts
            ' it.
            objBoleto.DataEmissao = Globais.fnConverterData(CDate(p_objBoleto.DataEmissao))
            objBoleto.DataVencimento = Globais.fnConverterData(CDate(p_objBoleto.DataVencimento))
            objBoleto.Valor = p_objBoleto.ValorDocumento
            objBoleto.ValorLiquido = p_objBoleto.ValorLiquido
            objBoleto.SituacaoDoBoleto = "E"
            objBoleto.DataImpressao = Globais.fnConverterData(Now)
            objBoleto.HoraImpressao = Globais.fnConverterHora(Now)
            ' Computed on the nine-digit formatted number before the next line widens it to 15
            ' digits for display, for example "000000042" to "000000000000042".
            objBoleto.DigitoVerificador = clsCalculos.Calcula_MOD11(p_objBoleto.NossoNumero)
            objBoleto.NossoNumero = Right(New String("0", 15) & p_objBoleto.NossoNumero, 15)
            objBoleto.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            objBoleto.CodigoDeBarra = p_objBoleto.CodigoDeBarras
            objBoleto.CodigioCarteira = p_objBanco.Carteira
            objBoleto.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' Long.Parse drops leading zeros and the mask restores them: "01234567000189" becomes
            ' "01.234.567/0001-89". A punctuated or blank CNPJ throws FormatException.
            objBoleto.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa))
            objBoleto.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa
            objBoleto.RazaoSocialDoCliente = p_objBoleto.RazaoSocialDoCliente
            objBoleto.EnderecoDoCliente = p_objBoleto.EnderecoDoCliente
            objBoleto.NumeroDoCliente = p_objBoleto.NumeroDoCliente
            objBoleto.CEPDoCliente = p_objBoleto.CEPDoCliente
            objBoleto.BairroDoCliente = p_objBoleto.BairroDoCliente
            objBoleto.CidadeDoCliente = p_objBoleto.CidadeDoCliente
            objBoleto.UFDoCliente = p_objBoleto.UFDoCliente
            objBoleto.CPFDoCliente = p_objBoleto.CPFCNPJ

            Return objBoleto
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnCarregaInstrucoes(p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        Try
            ' With fewer than four ';'-separated parts, an IndexOutOfRangeException is raised. The
            ' handler then fills the first lines with the parts present and clears the rest, so
            ' "A;B" shows as "A" and "B". Parts after the fourth are dropped.
            p_objBoleto.Instrucao01 = p_strMensagem.Split(";")(0)
            p_objBoleto.Instrucao02 = p_strMensagem.Split(";")(1)
            p_objBoleto.Instrucao03 = p_strMensagem.Split(";")(2)
            p_objBoleto.Instrucao04 = p_strMensagem.Split(";")(3)
        Catch ex As IndexOutOfRangeException
            ' Split always returns at least one element, even for an empty message, so
            ' strPartes(0) exists. A Nothing message instead throws NullReferenceException, which
            ' this handler does not catch.
            Dim strPartes() As String = p_strMensagem.Split(";")
            p_objBoleto.Instrucao01 = strPartes(0)
            p_objBoleto.Instrucao02 = If(strPartes.Length > 1, strPartes(1), "")
            p_objBoleto.Instrucao03 = If(strPartes.Length > 2, strPartes(2), "")
            ' This handler is reached only when a fourth part is missing, so the fourth line is
            ' always cleared here.
            p_objBoleto.Instrucao04 = ""
        End Try
        Return p_objBoleto
    End Function

#Region "Tratar Arquivos de Retorno"

    ''' <summary>
    ''' Takes the file's first line and throws an exception whose message names the check that
    ''' failed; it returns nothing on success.
    ''' </summary>
    Private Sub sbValidarArquivo(p_strLinha As String)
        Try
            ' Index 1 is position 2 of the 400-column header, where "2" marks a return file. This is
            ' checked before the bank code. A first line shorter than 79 characters throws from Substring instead.
            If p_strLinha.Substring(1, 1) <> "2" Then Throw New Exception("O arquivo selecionado não é de retorno.")
            ' Positions 77 to 79 must hold the bank code "104".
            If p_strLinha.Substring(76, 3) <> "104" Then Throw New Exception("O arquivo de retorno não é do Caixa(104).")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for any line that is not a 400-character detail record, and fnTratarRetorno
    ''' drops those results.
    ''' </summary>
    Private Function fnMontaDetalhe(p_strLinha As String) As clsDadosRetorno
        Try
            Dim objRetorno As clsDadosRetorno = Nothing
            If p_strLinha.Length = 400 Then
                If p_strLinha.Substring(0, 1) = "1" Then
                    Dim objLinha As New clsDadosRetorno
                    objLinha.Carteira = p_strLinha.Substring(21, 3)
                    objLinha.Agencia = p_strLinha.Substring(17, 4)
                    objLinha.CodigoUsuarioRemessa = p_strLinha.Substring(21, 6)
                    objLinha.NossoNumero = p_strLinha.Substring(58, 15)
                    ' Amounts hold two implied decimals: "0000000012345" becomes 123.45.
                    ' Non-numeric text makes CDbl throw, which aborts the whole return file.
                    objLinha.Valor = CDbl(p_strLinha.Substring(152, 13)) / 100.0
                    objLinha.ValorPago = CDbl(p_strLinha.Substring(253, 13)) / 100.0
                    ' The result is text, not a Date. It joins two two-digit groups and a
                    ' two-digit year prefixed with "20", so years are always read as 2000-2099.
                    ' The credit date is ddMMyy at positions 294 to 299.
                    objLinha.DataPagamento = p_strLinha.Substring(293, 2) & "/" & p_strLinha.Substring(295, 2) & "/20" & p_strLinha.Substring(297, 2)
                    ' The occurrence code is at positions 109-110. The motive codes passed below
                    ' come from positions 80-82.
                    objLinha.CodigoOcorrencia = p_strLinha.Substring(108, 2)
                    objLinha.MotivoOcorrencia = fnIdentificaMotivos(p_strLinha.Substring(108, 2), p_strLinha.Substring(79, 3))
                    objRetorno = objLinha
                End If
            End If
            Return objRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the occurrence description and, for some occurrences, the descriptions of their
    ''' motive codes, joined with "|".
    ''' </summary>
    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Dim sbRetorno As New StringBuilder
        Try
            ' The "|" appended to the code makes it match only whole entries in the list.
            ' Occurrences 02, 03, 26 and 30 also get their motives looked up.
            If "02|03|26|30|".IndexOf(p_strCodOcorrencia & "|") <> -1 Then
                sbRetorno.Append(clsMotivoCaixa.fnBuscarDescricao(p_strCodOcorrencia, "00"))
                ' Steps through the text three characters at a time. With the three-character
                ' input from fnMontaDetalhe it runs once, so occurrence "03" with motive "   "
                ' yields only the occurrence description.
                For i As Integer = 0 To p_strCodigosTexto.Length - 3 Step 3
                    If p_strCodigosTexto.Substring(i, 3).Trim <> "" Then
                        ' The untrimmed three-character group is passed on; the trim is used only
                        ' for the blank test.
                        sbRetorno.Append("|" & clsMotivoCaixa.fnBuscarDescricao(p_strCodigosTexto.Substring(i, 3), "01"))
                    End If
                Next
            Else
                sbRetorno.Append(clsMotivoCaixa.fnBuscarDescricao(p_strCodOcorrencia, "00"))
            End If
            ' Assigning to the function name sets the value returned when the method ends.
            fnIdentificaMotivos = sbRetorno.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

End Class
