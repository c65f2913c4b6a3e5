' Produces payment slips for one bank, writes that bank's 400-character fixed-width remittance
' file and reads its return file. fnGerarBoleto drives slip creation: for each duplicata it
' collects slip data through negFinBoleto, assigns a nosso número when none came, and normalises
' the fields with fnFormatarDados. It then derives the barcode and the digitable line, builds the
' printable clsBoletoImp with fnMontaBoleto, and hands the records to negFinBoleto for saving and
' printing. fnGerarRemessa writes the header, the details and the trailer in that order, passing a
' running record count through them so each record's sequence number follows the previous one.
' fnTratarRetorno checks the return file's first line and turns each detail record into a
' clsDadosRetorno.
Imports System.IO
Imports System.Text
Imports Configuracao
Imports sa_glo_FuncoesGlobais.Globais

Public Class clsBancoNordeste
    Implements IBanco

    ''' <summary>
    ''' Each duplicata is handled in list order, and all its save and print steps finish before the
    ''' next one starts. A failure midway therefore leaves the earlier duplicatas already saved and
    ''' printed, and the exception reaches the caller.
    ''' </summary>
    Public Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto
        Try
            Dim strMsg As String = ""

            For Each objDuplicata As clsDuplicata In p_objDados
                Dim objBoleto As clsDadosBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, objDuplicata)
                ' The separator is added at most once: after the first pass the path already ends
                ' with a backslash, so later iterations leave it unchanged.
                If Not p_strCaminho.EndsWith("\") Then p_strCaminho &= "\"
                ' Characters not valid in a Windows file name are replaced in the client name
                ' with an underscore.
                Dim strArquivo As String = p_strCaminho & objBoleto.NumeroDuplicata & "_" & String.Join("_", objBoleto.RazaoSocialDoCliente.Split(Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"

                'Caso o Script/proc não coloque o nosso numero.
                'Necessário identificar o proximo NN para utilização
                If objBoleto.NossoNumero.Trim = "" Then
                    ' The counter lives on p_objBanco, which every iteration shares, so each
                    ' duplicata that arrives without a nosso número takes the next value in turn.
                    ' The new value is persisted later in the loop by sbAtualizaNossoNumero.
                    p_objBanco.NossoNumero += 1
                    objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If

                ' Captured before fnFormatarDados pads or cuts the number to seven characters, so
                ' the printed slip can still carry the number exactly as assigned.
                Dim strNossoNumeroSemMascara As String = objBoleto.NossoNumero

                ' objBoleto is rebound to the formatted result, so the digitable line and the
                ' barcode are stored on the formatted object. fnMontaBoleto then copies them,
                ' together with the formatted value fields, into the printable slip.
                objBoleto = fnFormatarDados(objBoleto)
                objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(objBoleto)
                objBoleto.CodigoDeBarras = fnGerarCodigoBarras(objBoleto)

                Dim objBoletoImp As clsBoletoImp = Me.fnMontaBoleto(p_objBanco, objBoleto)
                ' fnMontaBoleto writes a twelve-digit, zero-padded nosso número; this property
                ' carries the unpadded one captured before formatting.
                objBoletoImp.NossoNumeroNaoFormatado = strNossoNumeroSemMascara

                ' Value and net value come from the duplicata itself, not from the formatted slip,
                ' whose ValorDocumento is a ten-digit string without separators.
                Dim objBasBoleto = New basBoleto With {.Empresa = objBoletoImp.Empresa,
                                                    .Codbco = objBoletoImp.CodigoDoBanco,
                                                    .Codage = objBoletoImp.Agencia,
                                                    .Codcta = objBoletoImp.CodigoDaConta,
                                                    .Tpcodigo = objBoletoImp.TipoCodigo,
                                                    .Numdup = objBoletoImp.NumeroDuplicata,
                                                    .Dtemiss = objBoletoImp.DataEmissao,
                                                    .Dtvenc = objBoletoImp.DataVencimento,
                                                    .Valor = objDuplicata.ValorDaDuplicata,
                                                    .Valorliquido = objDuplicata.ValorLiquido,
                                                    .Sitboleto = objBoletoImp.SituacaoDoBoleto,
                                                    .Usuario = Config.Usuario,
                                                    .Dtimpressao = objBoletoImp.DataImpressao,
                                                    .Hrimpressao = objBoletoImp.HoraImpressao,
                                                    .Nossonum = objBoletoImp.NossoNumero,
                                                    .Linhadig = objBoletoImp.LinhaDigitavel,
                                                    .Codbarra = objBoletoImp.CodigoDeBarra
                                                    }

                ' Per duplicata the order is: slip record saved, bank counter persisted, statement
                ' entry saved, then printing. sbAtualizaNossoNumero runs for every duplicata,
                ' including those whose number came with the data and left the counter unchanged.
                p_objNegocio.sbSalvarBoleto(objBasBoleto)
                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)
                Dim objExtratoDuplicata As New clsExtratoDuplicata(objDuplicata, objBoletoImp)
                p_objNegocio.sbSalvarExtratoDaDuplicata(objExtratoDuplicata)
                ' Receives the file path built at the top of the loop together with the PDF flag,
                ' so the output target is decided here per duplicata.
                p_objNegocio.sbImprimir(objDuplicata.CodigoDoCliente, objBoletoImp, strArquivo, p_blnSalvarEmPdf)
            Next

            Return strMsg
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns one basRemessa per boleto for the caller and, separately, writes the remittance file
    ''' at p_strCaminho. ToList evaluates the query, including one fnBuscarSequencialDoExtrato
    ''' lookup per boleto, before the file is opened.
    ''' </summary>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try

            ' Every entry gets the fixed markers "I" and "E" and an empty return occurrence. Date
            ' and time are read from Now as each element is built, formatted as yyyyMMdd and
            ' HHmmss.
            Dim ListaBasRemessa As List(Of basRemessa) = (From Boleto As clsDadosBoleto In p_objDados
                                                          Select New basRemessa With {.Empresa = p_objBanco.Empresa,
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
                                                                                      .Usuario = Config.Usuario
                                                                                     }).ToList

            Dim objArquivo As StreamWriter
            Dim intLinhas As Integer = 0

            ' The False argument replaces any existing file at the path instead of appending to
            ' it.
            objArquivo = New StreamWriter(p_strCaminho, False, System.Text.Encoding.Default)

            Try
                ' Each writer receives the number of records already written and returns the new
                ' count. With three boletos the header is 000001, the details are 000002 to 000004
                ' and the trailer is 000005.
                intLinhas = fnEscreverHeader(p_objBanco, intLinhas, objArquivo)
                intLinhas = fnEscreverDetalhes(p_objBanco, p_objDados, intLinhas, objArquivo)
                intLinhas = fnEscreverTrailer(intLinhas, objArquivo)
            Finally
                ' The writer is closed even when a writer method throws, for example on a record
                ' whose length is not 400. That record is already in the stream, because each
                ' length check follows its WriteLine.
                objArquivo.Close()
                objArquivo.Dispose()
            End Try
            objArquivo = Nothing

            Return ListaBasRemessa
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The whole file is read into memory, then only the first line is validated. Every line then
    ''' goes through fnMontaDetalhe, which returns Nothing for anything that is not a 400-character
    ''' detail record, so the header and trailer drop out of the result.
    ''' </summary>
    Public Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try

            Dim objArquivo As StreamReader
            Dim lstRetorno As New List(Of clsDadosRetorno)
            Dim lstLinhas As New List(Of String)

            objArquivo = New StreamReader(p_strCaminho)
            While (objArquivo.EndOfStream = False)
                lstLinhas.Add(objArquivo.ReadLine)
            End While
            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing

            ' First throws InvalidOperationException on an empty file, before sbValidarArquivo can
            ' raise its own message.
            sbValidarArquivo(lstLinhas.First)

            For Each strLinha As String In lstLinhas
                Dim objDetalhe As clsDadosRetorno = fnMontaDetalhe(strLinha)
                If Not objDetalhe Is Nothing Then lstRetorno.Add(objDetalhe)
            Next

            Return lstRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Try

            ' Formatting again leaves already-formatted values unchanged, because each field is
            ' padded and cut to the same width it already has.
            Dim objDados As clsDadosBoleto = fnFormatarDados(p_objDados)
            Dim strCodBarrasMontado As String = ""

            ' The first pass omits the general check digit and serves only as input to
            ' fnCalculaMOD11BancoDoNordeste. The free field is agência, conta, its digit, nosso
            ' número, the nosso-número check, carteira and "000".
            strCodBarrasMontado = objDados.Banco & objDados.Moeda & objDados.FatorVencimento & objDados.ValorDocumento &
                                objDados.Agencia & objDados.Conta & objDados.DigitoConta &
                                objDados.NossoNumero & fnCalculaMOD10NossoNumeroBancoDoNordeste(objDados.NossoNumero) & objDados.Carteira & "000"
            ' The check result goes right after bank and currency. The other widths come from
            ' fnFormatarDados (value 10, agência 4, conta 7, digit 1, nosso número 7, carteira 2).
            ' With a three-character bank, a one-character currency, a four-character due factor
            ' and one-digit checks, the result is 44 characters.
            strCodBarrasMontado = objDados.Banco & objDados.Moeda &
                                fnCalculaMOD11BancoDoNordeste(strCodBarrasMontado) & objDados.FatorVencimento & objDados.ValorDocumento &
                                objDados.Agencia & objDados.Conta & objDados.DigitoConta &
                                objDados.NossoNumero & fnCalculaMOD10NossoNumeroBancoDoNordeste(objDados.NossoNumero) & objDados.Carteira & "000"

            Return strCodBarrasMontado
        Catch ex As Exception
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the same 44-character barcode as fnGerarCodigoBarras, under the same widths, and
    ''' rearranges it into five fields joined without separators.
    ''' </summary>
    Public Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Try

            Dim objDados As clsDadosBoleto = fnFormatarDados(p_objDados)
            Dim strCodBarrasMontado As String = ""
            Dim strCampo01 As String = ""
            Dim strCampo02 As String = ""
            Dim strCampo03 As String = ""
            Dim strCampo04 As String = ""
            Dim strCampo05 As String = ""

            strCodBarrasMontado = objDados.Banco & objDados.Moeda & objDados.FatorVencimento & objDados.ValorDocumento &
                                objDados.Agencia & objDados.Conta & objDados.DigitoConta &
                                objDados.NossoNumero & fnCalculaMOD10NossoNumeroBancoDoNordeste(objDados.NossoNumero) & objDados.Carteira & "000"
            strCodBarrasMontado = objDados.Banco & objDados.Moeda &
                                fnCalculaMOD11BancoDoNordeste(strCodBarrasMontado) & objDados.FatorVencimento & objDados.ValorDocumento &
                                objDados.Agencia & objDados.Conta & objDados.DigitoConta &
                                objDados.NossoNumero & fnCalculaMOD10NossoNumeroBancoDoNordeste(objDados.NossoNumero) & objDados.Carteira & "000"

            ' Field 1 is bank and currency plus zero-based index 19 to 23: the first five
            ' characters of the free field, that is, the agência and the first conta digit.
            ' fnCalculaMOD10 then appends its check character.
            strCampo01 = objDados.Banco & objDados.Moeda & strCodBarrasMontado.Substring(19, 5)
            strCampo01 &= fnCalculaMOD10(strCampo01)
            ' Field 2 takes the next ten characters from index 24, and field 3 takes the remaining
            ' ten from index 34; each is followed by its own fnCalculaMOD10 result.
            strCampo02 = strCodBarrasMontado.Substring(24, 10)
            strCampo02 &= fnCalculaMOD10(strCampo02)
            strCampo03 = strCodBarrasMontado.Substring(34)
            strCampo03 &= fnCalculaMOD10(strCampo03)
            ' Index 4 holds the general check digit inserted by the second pass, and field 5
            ' repeats the due factor and the value. With single-character checks the total is 10 +
            ' 11 + 11 + 1 + 14 = 47 characters.
            strCampo04 = strCodBarrasMontado.Substring(4, 1)
            strCampo05 = objDados.FatorVencimento & objDados.ValorDocumento

            Return strCampo01 & strCampo02 & strCampo03 & strCampo04 & strCampo05
        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável. " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Works on the object returned by p_objDados.Clone and returns it with every field set to a
    ''' fixed width for the barcode.
    ''' </summary>
    Public Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try

            Dim objRetorno As clsDadosBoleto = p_objDados.Clone
            ' Separators are removed, then the value is zero-padded and the rightmost ten
            ' characters kept: "1.234,56" becomes "123456" and then "0000123456". Any digits
            ' beyond ten are lost on the left.
            objRetorno.ValorDocumento = objRetorno.ValorDocumento.Trim.Replace(",", "").Replace(".", "").PadLeft(10, "0")
            objRetorno.ValorDocumento = objRetorno.ValorDocumento.Trim.Substring(objRetorno.ValorDocumento.Length - 10)
            ' Agência keeps its rightmost four characters. Conta and nosso número keep their
            ' leftmost seven after padding, so overlong values lose trailing characters. The
            ' account digit keeps its first character, and an empty one becomes "0".
            objRetorno.Agencia = objRetorno.Agencia.Trim.PadLeft(4, "0")
            objRetorno.Agencia = objRetorno.Agencia.Trim.Substring(objRetorno.Agencia.Length - 4)
            objRetorno.Conta = objRetorno.Conta.Trim.PadLeft(7, "0")
            objRetorno.Conta = objRetorno.Conta.Trim.Substring(0, 7)
            objRetorno.DigitoConta = objRetorno.DigitoConta.Trim.PadLeft(1, "0")
            objRetorno.DigitoConta = objRetorno.DigitoConta.Trim.Substring(0, 1)
            objRetorno.NossoNumero = objRetorno.NossoNumero.Trim.PadLeft(7, "0")
            objRetorno.NossoNumero = objRetorno.NossoNumero.Trim.Substring(0, 7)
            ' Carteira is padded on the right, so "2" becomes "20" before the last two characters
            ' are kept.
            objRetorno.Carteira = objRetorno.Carteira.Trim.PadRight(2, "0")
            objRetorno.Carteira = objRetorno.Carteira.Trim.Substring(objRetorno.Carteira.Length - 2)

            Return objRetorno
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Writes the single header record. The widths in the inline comments add to exactly 400.
    ''' Agência is padded but not cut, so more than four characters makes the record too long and
    ''' fails the length check.
    ''' </summary>
    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim strLinha As New System.Text.StringBuilder

            strLinha.Clear()
            strLinha.Append("0") 'Identificação Registro Header: 001 - 001 (001)
            strLinha.Append("1") 'Tipo Operação: 002 - 002 (001)
            strLinha.Append("REMESSA") 'Identificação do Tipo: 003 - 009 (007)
            strLinha.Append("01") 'Código do Serviço: 010 - 011 (002)
            strLinha.Append(Left("COBRANCA".PadRight(15, " "), 15)) 'Identificação por Extenso do Tipo de Serviço: 012 - 026 (015)
            strLinha.Append(p_objBanco.Agencia.Trim.PadLeft(4, "0")) 'Prefixo da Agência: 027 - 030 (004)
            strLinha.Append("00") 'Complemento Num. Conta: 031 - 032 (002)
            strLinha.Append(Right(p_objBanco.Conta.Trim.PadLeft(7, "0"), 7)) 'Número da Conta sem o DV: 033 - 039 (007)
            ' The "0" prefix with Right(..., 1) always yields one character: an empty digit
            ' becomes "0", and a longer one keeps its last character.
            strLinha.Append(Right("0" & p_objBanco.DigitoConta.Trim, 1)) 'Dígito Verificador da Conta: 040 - 040 (001)
            strLinha.Append(New String(" ", 6)) 'Brancos: 041 - 046 (006)
            strLinha.Append(Left(p_objBanco.RazaoSocialDaEmpresa.Trim.ToUpper.Replace("-", "").PadRight(30, " "), 30)) 'Nome da Empresa: 047 - 076 (030)
            ' This bank code at positions 077-079 is the field sbValidarArquivo reads back from
            ' the header of a return file.
            strLinha.Append("004") 'Código do Banco: 077 - 079 (003)
            strLinha.Append(Left("B. DO NORDESTE".PadRight(15, " "), 15)) 'Nome por extenso do Banco: 080 - 094 (015)
            strLinha.Append(Now.ToString("ddMMyy")) 'Data da geração do arquivo: 095 - 100 (006)
            strLinha.Append(Right(p_objBanco.CodigoUsuarioRemessa.Trim.PadLeft(3, "0"), 3)) 'Código Empresa Id. do Usuário: 101 - 103 (003)
            strLinha.Append(New String(" ", 291)) 'Brancos: 104 - 394 (291)
            intLinhas += 1 'Número sequencial do Arq: 395 - 400 (006)
            strLinha.Append(Format(intLinhas, "000000"))

            p_objArquivo.WriteLine(strLinha.ToString)
            ' The check runs after WriteLine, so a wrong-length record is already in the stream
            ' when the exception is raised.
            If strLinha.Length <> 400 Then Throw New Exception("Linha Header (" & intLinhas & ") inválida, montada com " & strLinha.Length & " caracteres.")

            Return intLinhas 'é a última Linha escrita do arquivo!
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Writes one detail record per boleto, in list order, matching the order of the basRemessa
    ''' list that fnGerarRemessa returns. Agência, conta, multa, carteira and document kind come
    ''' from p_objBanco and are the same in every record; sacado data, dates and value come from
    ''' each boleto.
    ''' </summary>
    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco, p_objDados As System.Collections.Generic.List(Of clsDadosBoleto), p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim objLinha As New StringBuilder

            'LOOP INICIO
            For Each objBoleto In p_objDados

                ' The builder is reused for every boleto, so Clear is what keeps one record from
                ' running into the next.
                objLinha.Clear()
                objLinha.Append("1") 'Identificação Registro Detalhe: 001 – 001 (001);01;001;001;N;Caráter
                objLinha.Append(New String(" ", 16)) 'Brancos: 002 – 017 (016);16;002 – 017;017;N;Caráter
                objLinha.Append(Right(p_objBanco.Agencia.Trim.PadLeft(4, "0"), 4)) 'Prefixo da Agência: 018 – 021 (004);04;018 – 021;021;N;Caráter
                objLinha.Append("00") 'Complemento Numérico Conta: 022 – 023 (002);02;022 – 023;023;N;Caráter
                objLinha.Append(Right(p_objBanco.Conta.Trim.PadLeft(7, "0"), 7)) 'Número da Conta: 024 – 030 (007);07;024 – 030;030;N;Caráter
                ' Unlike the header, this digit is not trimmed, so a trailing space would be
                ' written here as the digit.
                objLinha.Append(Right("0" & p_objBanco.DigitoConta, 1)) 'Dígito Verificador da Conta: 031 – 031 (001);01;031 – 031;031;N;Caráter
                objLinha.Append(Right(p_objBanco.Multa.Trim.PadLeft(2, "0"), 2)) 'Multa (% mês) – Campo opcional: 032 – 033 (002);02;032 – 033;033;N;Caráter
                objLinha.Append(New String(" ", 4)) 'Brancos: 034 – 037 (004);04;034 – 037;037;N;Caráter
                objLinha.Append(Left(objBoleto.NumeroDuplicata.Trim.Replace("-", "").PadRight(25, " "), 25)) 'Número da Duplicata: 038 – 062 (025);25;038 – 062;062;N;Caráter
                objLinha.Append(Right(objBoleto.NossoNumero.Trim.PadLeft(7, "0"), 7)) 'Nosso Número: 063 – 069 (007);07;063 – 069;069;N;Caráter
                ' The "0" prefix keeps the field at one character if
                ' fnCalculaMOD10NossoNumeroBancoDoNordeste returns an empty string; otherwise
                ' Right keeps only its last character.
                objLinha.Append(Right("0" & fnCalculaMOD10NossoNumeroBancoDoNordeste(objBoleto.NossoNumero), 1)) 'Dígito de Conferência do Nosso Número: 070 – 070 (001);01;070 – 070;070;N;Caráter
                objLinha.Append("0000000000") 'Desconto Bonificação por dia – Campo opcional: 071 – 080 (010);010;071 – 080;080;N;Caráter
                objLinha.Append("000000") 'Data limite para concessão de desconto – Campo opcional: 081 – 086 (006);006;081 – 086;086;N;Caráter
                objLinha.Append("0000000000000") 'Valor do Desconto Bonificação – Campo opcional: 087 – 099 (013);013;087 – 099;099;N;Caráter
                objLinha.Append(New String(" ", 8)) 'Brancos: 100 – 107 (008);008;100 – 107;107;N;Caráter
                'O registro entrará com o caractere correspondente à carteira de acordo com o seguinte padrão:
                '4 = Carteira Simples / 2 = Carteira Induscred / 1 = Carteira Vinculada
                If p_objBanco.Carteira.Trim = "21" Then
                    objLinha.Append("4") 'Carteira: 108 – 108 (001);001;108 – 108;108;N
                ElseIf p_objBanco.Carteira.Trim = "41" Then
                    objLinha.Append("2") 'Carteira: 108 – 108 (001);001;108 – 108;108;N
                ElseIf p_objBanco.Carteira.Trim = "51" Then
                    objLinha.Append("1") 'Carteira: 108 – 108 (001);001;108 – 108;108;N
                Else
                    objLinha.Append(p_objBanco.Carteira.Trim) 'Carteira: 108 – 108 (001);001;108 – 108;108;N
                End If
                objLinha.Append("01") 'Identificação da Ocorrência: 109 – 110 (002);002;109 – 110;110;N;Caráter - Código ocorrência - Tabela
                ' Taken from objBoleto, so each detail carries its own slip's value. PadRight
                ' followed by Left gives exactly 10 characters.
                objLinha.Append(Left(objBoleto.NossoNumero.ToString.Trim.PadRight(10, " "), 10)) 'Nº do Documento: 111 – 120 (010);010;111 – 120;120;N;Caráter-Identificação do título conforme KAE/DV
                ' CDate parses the stored date string with the current culture before it is
                ' rewritten as ddMMyy.
                objLinha.Append(CDate(objBoleto.DataVencimento).ToString("ddMMyy")) 'Data de Vencimento do Título: 121 – 126 (006);006;121 – 126;126;N;Caráter
                ' Separators are stripped as in fnFormatarDados, but the field is 13 digits:
                ' "1.234,56" gives "0000000123456".
                objLinha.Append(Right(objBoleto.Valor.Trim.Replace(",", "").Replace(".", "").PadLeft(13, "0"), 13)) 'Valor Nominal do Título: 127 – 139 (013);013;127 – 139;139;N;Caráter
                objLinha.Append("000") 'Banco Cobrador: 140 – 142 (003);003;140 – 142;142;N;Caráter - Zeros
                objLinha.Append("0000") 'Agência Cobradora: 143 – 146 (004);004;143 – 146;146;N;Caráter - Zeros
                ' A single blank fills position 147, before the two-character document kind.
                objLinha.Append(New String(" ", 1))
                ' Document kinds DM, NP, CH, RC, DS and OU map to 01, 02, 03, 05, 06 and 19. An
                ' empty kind gives "04", and any other kind gives "00".
                If p_objBanco.EspecieDocumento.Trim = "DM" Then
                    objLinha.Append("01")                                           'Espécie Título conforme tabela
                ElseIf p_objBanco.EspecieDocumento.Trim = "NP" Then
                    objLinha.Append("02")
                ElseIf p_objBanco.EspecieDocumento.Trim = "CH" Then
                    objLinha.Append("03")
                ElseIf p_objBanco.EspecieDocumento.Trim = "" Then
                    objLinha.Append("04")
                ElseIf p_objBanco.EspecieDocumento.Trim = "RC" Then
                    objLinha.Append("05")
                ElseIf p_objBanco.EspecieDocumento.Trim = "DS" Then
                    objLinha.Append("06")
                ElseIf p_objBanco.EspecieDocumento.Trim = "OU" Then
                    objLinha.Append("19")
                Else
                    objLinha.Append("00")
                End If
                objLinha.Append("A") 'Aceite: A (Aceito)  N (Não Aceito)
                objLinha.Append(CDate(objBoleto.DataEmissao).ToString("ddMMyy")) 'Data de Emissão do Título
                objLinha.Append("0000") 'Instruções Codificadas
                objLinha.Append("0000000000000") 'Valor IOF-Cálculo do IOF: (Valor Principal X  Nº de dias X Tx. IOF) Nota: Nº de dias não pode exceder a 365
                objLinha.Append("000000") 'Complemento Registro – Campo opcional
                objLinha.Append("0000000000000") 'Valor do Abatimento
                objLinha.Append("0000000000000") 'Valor do IRRF
                objLinha.Append("0000000000000") 'Valor do Encargo de Serviço
                ' Only a document of exactly 14 characters after Trim is marked "02". An 11-digit
                ' CPF, or a CNPJ still carrying punctuation, is marked "01".
                If objBoleto.CPFCNPJ.Trim.Length = 14 Then
                    objLinha.Append("02") 'Identificação do Tipo Inscrição Sacado-01 = Pessoa Física  02 = Pessoa Jurídica
                Else
                    objLinha.Append("01") 'Identificação do Tipo Inscrição Sacado
                End If
                ' Zero-padded on the left to 14 characters and, if longer, cut to the rightmost
                ' 14.
                objLinha.Append(Right(objBoleto.CPFCNPJ.Trim.PadLeft(14, "0"), 14)) 'Nº de Inscrição do Sacado-Consistências:  Tipo inscrição igual a '1' (pessoa física) ou '2' (pessoa jurídica) Número de inscrição > 0 Dígito módulo 11 Obs.: Cabe ao cedente toda e qualquer responsabilização decorrente de inscrição incorreta/inconsistente.
                ' Name, address, city and UF are padded or cut on the right to fixed widths.
                ' Hyphens are removed from name and address, and commas from the address, but
                ' these fields are not trimmed first.
                objLinha.Append(Left(objBoleto.RazaoSocialDoCliente.ToUpper.Replace("-", "").PadRight(40, " "), 40)) 'Nome do Sacado
                objLinha.Append(Left(objBoleto.EnderecoDoCliente.ToUpper.Replace("-", "").Replace(",", "").PadRight(40, " "), 40)) 'Endereço do Sacado
                objLinha.Append(New String(" ", 12)) 'Brancos
                objLinha.Append(Right(objBoleto.CEPDoCliente.Trim.Replace("-", "").PadLeft(8, "0"), 8)) 'CEP do Endereço do Sacado-Nota: Consultar o cadastro de CEP dos Correios antes do preenchimento, desprezando o Sufixo Cidade:
                objLinha.Append(Left(objBoleto.CidadeDoCliente.ToUpper.PadRight(15, " "), 15)) 'Cidade do Sacado-Nota: Consultar o Cadastro de CEP dos Correios Caso o CEP esteja consistente, considerar a Cidade e Estado dos Correios
                objLinha.Append(Left(objBoleto.UFDoCliente.ToUpper.PadRight(2, " "), 2)) 'Estado do Sacado - Nota: Consultar o Cadastro de CEP dos Correios
                objLinha.Append(New String(" ", 40)) 'Mensagem (ficha de compensação)
                objLinha.Append("99") 'Código Moeda CNAB - 03 = Dólar Comercial  09 = Dólar turismo  99 = Real
                ' Fills position 394, just before the six-digit sequence number at 395-400.
                objLinha.Append("0")
                intLinhas += 1 'Número sequencial de registro: 395 – 400 (006)
                objLinha.Append(Format(intLinhas, "000000"))

                p_objArquivo.WriteLine(objLinha.ToString)
                If objLinha.Length <> 400 Then Throw New Exception("Linha Detalhe (" & intLinhas & ") inválida, montada com " & objLinha.Length & " caracteres.")
            Next
            'LOOP FIM

            Return intLinhas 'é a última Linha escrita do arquivo!
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Writes the closing record: "9", 393 blanks and the next sequence number, 400 characters in
    ''' all.
    ''' </summary>
    Private Function fnEscreverTrailer(p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim objLinha As New StringBuilder

            objLinha.Clear()
            objLinha.Append("9") 'Identificação Registro Trailer: 001 – 001 (001);01;001;001;N;Caráter
            objLinha.Append(New String(" ", 393)) 'Brancos: 002 – 394 (393);393;002 – 394;394;N;Caráter
            intLinhas += 1 'Nº sequencial de registro: 395 – 400 (006);006;395 – 400;400;N;Num
            objLinha.Append(Format(intLinhas, "000000"))

            p_objArquivo.WriteLine(objLinha.ToString)
            If objLinha.Length <> 400 Then Throw New Exception("Linha Trailer (" & intLinhas & ") inválida, montada com " & objLinha.Length & " caracteres.")

            Return intLinhas 'é a última Linha escrita do arquivo!
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Copies bank and boleto fields into the printable slip. Emission and due dates are parsed
    ''' with CDate and turned back into strings by fnConverterData; print date and time come from
    ''' Now.
    ''' </summary>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim objBoletoImp As New clsBoletoImp

            objBoletoImp.Empresa = CInt(p_objBanco.Empresa)
            objBoletoImp.CodigoDoBanco = p_objBanco.Codigo
            objBoletoImp.Agencia = p_objBanco.Agencia
            objBoletoImp.DigitoAgencia = p_objBanco.DigitoAgencia
            objBoletoImp.EspecieDocumento = p_objBanco.EspecieDocumento
            ' Built from the unformatted bank values as agência/conta-digit.
            objBoletoImp.CodigoCedente = p_objBanco.Agencia & "/" & p_objBanco.Conta & "-" & p_objBanco.DigitoConta
            objBoletoImp = fnCarregaInstrucoes(objBoletoImp, p_objBanco.Mensagem)
            objBoletoImp.CodigoDaConta = p_objBanco.Conta
            objBoletoImp.DigitoDaConta = p_objBanco.DigitoConta
            objBoletoImp.TipoCodigo = p_objBoleto.TipoCodigo
            objBoletoImp.NumeroDuplicata = p_objBoleto.NumeroDuplicata
            objBoletoImp.DataEmissao = fnConverterData(CDate(p_objBoleto.DataEmissao))
            objBoletoImp.DataVencimento = fnConverterData(CDate(p_objBoleto.DataVencimento))
            objBoletoImp.Valor = p_objBoleto.ValorDocumento
            objBoletoImp.ValorLiquido = p_objBoleto.ValorLiquido
            objBoletoImp.SituacaoDoBoleto = "E"
            objBoletoImp.DataImpressao = fnConverterData(Now)
            objBoletoImp.HoraImpressao = fnConverterHora(Now)
            ' Computed by clsCalculos over the nosso número received here, which in fnGerarBoleto
            ' is already the seven-character formatted one.
            objBoletoImp.DigitoVerificador = clsCalculos.Calcula_MOD11Santander(p_objBoleto.NossoNumero)
            ' Twelve zeros are prepended and the rightmost twelve kept: "0001234" becomes
            ' "000000001234".
            objBoletoImp.NossoNumero = Right((New String("0", 12) & p_objBoleto.NossoNumero), 12)
            objBoletoImp.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            objBoletoImp.CodigoDeBarra = p_objBoleto.CodigoDeBarras
            objBoletoImp.CodigioCarteira = p_objBanco.Carteira.Trim.ToUpper
            objBoletoImp.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' Long.Parse needs a CNPJ made of digits only. The custom format then inserts the
            ' punctuation, so "12345678000190" prints as "12.345.678/0001-90".
            objBoletoImp.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa))
            objBoletoImp.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa

            objBoletoImp.RazaoSocialDoCliente = p_objBoleto.RazaoSocialDoCliente
            objBoletoImp.EnderecoDoCliente = p_objBoleto.EnderecoDoCliente
            objBoletoImp.NumeroDoCliente = p_objBoleto.NumeroDoCliente
            objBoletoImp.CEPDoCliente = p_objBoleto.CEPDoCliente
            objBoletoImp.BairroDoCliente = p_objBoleto.BairroDoCliente
            objBoletoImp.CidadeDoCliente = p_objBoleto.CidadeDoCliente
            objBoletoImp.UFDoCliente = p_objBoleto.UFDoCliente
            objBoletoImp.CPFDoCliente = p_objBoleto.CPFCNPJ

            Return objBoletoImp

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Fills four instruction lines from a semicolon-separated message. With four or more parts,
    ''' the first four are used and the rest ignored. With fewer parts, indexing throws
    ''' IndexOutOfRangeException and the handler assigns every line again from a single split. Only
    ''' that exception is handled, so a Nothing message still propagates.
    ''' </summary>
    Private Function fnCarregaInstrucoes(p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        Try

            p_objBoleto.Instrucao01 = p_strMensagem.Split(";")(0)
            p_objBoleto.Instrucao02 = p_strMensagem.Split(";")(1)
            p_objBoleto.Instrucao03 = p_strMensagem.Split(";")(2)
            p_objBoleto.Instrucao04 = p_strMensagem.Split(";")(3)

        Catch ex As IndexOutOfRangeException

            ' With fewer than four parts, the parts present fill the first instructions. For
            ' example, "A;B" puts "A" in Instrucao01, "B" in Instrucao02 and blanks the rest.
            Dim strPartes() As String = p_strMensagem.Split(";")
            p_objBoleto.Instrucao01 = strPartes(0)
            p_objBoleto.Instrucao02 = If(strPartes.Length > 1, strPartes(1), "")
            p_objBoleto.Instrucao03 = If(strPartes.Length > 2, strPartes(2), "")
            p_objBoleto.Instrucao04 = ""
        End Try

        Return p_objBoleto
    End Function

    Private Sub sbValidarArquivo(p_strLinha As String)
        Try
            ' Index 1 is the operation type: the remittance header writes "1" there, and a return
            ' file must carry "2". Index 76 to 78 is positions 077-079, the bank code. A first
            ' line shorter than 79 characters makes Substring throw ArgumentOutOfRangeException
            ' instead of these messages.
            If p_strLinha.Substring(1, 1) <> "2" Then Throw New Exception("O arquivo selecionado não é de retorno.")
            If p_strLinha.Substring(76, 3) <> "004" Then Throw New Exception("O arquivo de retorno não é do Banco do nordeste(004).")

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Function fnMontaDetalhe(p_strLinha As String) As clsDadosRetorno
        Try
            Dim objDadosRetorno As clsDadosRetorno = Nothing

            'CASO O TAMANHO DA LINHA SEJA "A CORRETA" & SEJA DETALHE
            If p_strLinha.Length = 400 AndAlso p_strLinha.Substring(0, 1) = "1" Then
                objDadosRetorno = New clsDadosRetorno
                objDadosRetorno.Banco = p_strLinha.Substring(165, 3)
                objDadosRetorno.Carteira = p_strLinha.Substring(107, 1)
                objDadosRetorno.Agencia = p_strLinha.Substring(17, 4)
                objDadosRetorno.Conta = p_strLinha.Substring(23, 7)
                objDadosRetorno.NossoNumero = p_strLinha.Substring(62, 7)
                ' Amounts are 13 digits with two implied decimals: "0000000012345" becomes 123.45.
                objDadosRetorno.Valor = CDbl(p_strLinha.Substring(152, 13)) / 100
                objDadosRetorno.ValorPago = CDbl(p_strLinha.Substring(253, 13)) / 100
                ' Dates arrive as ddMMyy and are rebuilt as dd/MM/20yy strings, so the century is
                ' always taken as 20.
                objDadosRetorno.DataPagamento = p_strLinha.Substring(110, 2) & "/" & p_strLinha.Substring(112, 2) & "/20" & p_strLinha.Substring(114, 2)
                objDadosRetorno.DataVencimento = p_strLinha.Substring(146, 2) & "/" & p_strLinha.Substring(148, 2) & "/20" & p_strLinha.Substring(150, 2)

                ' The two characters at positions 109-110 are kept as they are and also passed on
                ' to look up the description.
                objDadosRetorno.CodigoOcorrencia = p_strLinha.Substring(108, 2)
                objDadosRetorno.MotivoOcorrencia = fnIdentificaMotivos(p_strLinha.Substring(108, 2), "")
            End If

            Return objDadosRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The description comes from clsMotivoBancoDoNordeste.fnBuscarDescricao using only the
    ''' occurrence code.
    ''' </summary>
    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Try
            Return clsMotivoBancoDoNordeste.fnBuscarDescricao(p_strCodOcorrencia)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
