Imports System.IO
Imports System.Text
Imports sa_glo_FuncoesGlobais

Public Class clsBancoSantander
    Implements IBanco

    ''' <summary>
    ''' Gera o Boleto de um lote de duplicatas
    ''' </summary>
    ''' <param name="p_strCaminho">Caminho que deve ser gravado o boleto</param>
    ''' <param name="p_objBanco">Objeto contendo as informações do banco</param>
    ''' <param name="p_objDados">Dados das duplicatas que serão impressas</param>
    ''' <param name="p_blnSalvarEmPdf">Identifica se deve ou não salvar um arquivo em PDF se não é impresso na impressora</param>
    ''' <param name="p_objNegocio">Objeto de negocio para acessar o banco de dados</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto
        Try
            Dim strErro As String = ""
            Dim strArquivo As String
            Dim strNossoNum As String
            Dim objExtrato As clsExtratoDuplicata

            For Each Item In p_objDados
                'Carregando o objeto com os dados da duplicata
                Dim objBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, Item)
                'validando o caminho
                If p_strCaminho.EndsWith("\") = False Then
                    ' Appending only when the backslash is missing keeps a single trailing
                    ' backslash on every pass through the loop.
                    p_strCaminho = p_strCaminho & "\"
                End If
                'montando o nome do arquivo para salvar
                strArquivo = p_strCaminho & objBoleto.NumeroDuplicata & "_" & String.Join("_", (objBoleto.RazaoSocialDoCliente & "").Split(Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"
                'Gerando o nosso numero
                If objBoleto.NossoNumero.Trim = "" Then
                    ' A number is taken only when the duplicate has none yet, so reprinting keeps
                    ' its original nosso número. The incremented counter on p_objBanco carries
                    ' over to the next item and is saved on every pass.
                    p_objBanco.NossoNumero = p_objBanco.NossoNumero + 1
                    objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If
                ' Captured before fnFormatarDados pads it to 12 digits, and this unpadded value is
                ' set on the print object below.
                strNossoNum = objBoleto.NossoNumero
                'Formatando os dados do Boleto
                objBoleto = fnFormatarDados(objBoleto)
                'Gerando a linha digitável
                objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(objBoleto)
                'Gerando o código de barras
                objBoleto.CodigoDeBarras = fnGerarCodigoBarras(objBoleto)
                'Montando o objeto final para impressão
                Dim objImpressao = fnMontaBoleto(p_objBanco, objBoleto)
                objImpressao.NossoNumeroNaoFormatado = strNossoNum
                'Distribuindo informações nas tabelas
                Dim objDadosBoleto As New basBoleto With {.Empresa = objImpressao.Empresa, .Codbco = objImpressao.CodigoDoBanco, .Codage = objImpressao.Agencia,
                .Codcta = objImpressao.CodigoDaConta, .Tpcodigo = objImpressao.TipoCodigo, .Numdup = objImpressao.NumeroDuplicata,
                .Dtemiss = objImpressao.DataEmissao, .Dtvenc = objImpressao.DataVencimento, .Valor = Item.ValorDaDuplicata, .Valorliquido = Item.ValorLiquido,
                 .Sitboleto = objImpressao.SituacaoDoBoleto, .Usuario = Configuracao.Config.Usuario, .Dtimpressao = objImpressao.DataImpressao,
                 .Hrimpressao = objImpressao.HoraImpressao, .Nossonum = objImpressao.NossoNumero, .Linhadig = objImpressao.LinhaDigitavel, .Codbarra = objImpressao.CodigoDeBarra
                }
                'Salvando o boleto como impresso
                p_objNegocio.sbSalvarBoleto(objDadosBoleto)
                'Atualizando o nosso numero do banco
                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)
                'Salvando o extrato da duplicata
                objExtrato = New clsExtratoDuplicata(Item, objImpressao)
                ' Everything is saved before printing. If sbImprimir throws, this item's boleto,
                ' counter and extract stay recorded and the remaining items are not processed.
                p_objNegocio.sbSalvarExtratoDaDuplicata(objExtrato)

                'Imprimindo o boleto ou salvando em pdf
                p_objNegocio.sbImprimir(Item.CodigoDoCliente, objImpressao, strArquivo, p_blnSalvarEmPdf)
            Next

            ' Errors reach the caller only as exceptions, and the returned string is always empty.
            fnGerarBoleto = strErro
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Gera um arquivo texto com os dados da duplicata
    ''' </summary>
    ''' <param name="p_strCaminho">Caminho onde o arquivo será salvo</param>
    ''' <param name="p_objBanco">Objeto com as informações do banco</param>
    ''' <param name="p_objDados">Dados para geração do arquivo (Lista de boletos)</param>
    ''' <param name="p_objNegocio">Objeto de negocio para acessar o banco de dados</param>
    ''' <remarks></remarks>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try
            'Montando a lista de remessas
            Dim objRemessa As List(Of basRemessa) = (From Boleto In p_objDados Select New basRemessa With {.Empresa = p_objBanco.Empresa, .Tpcodigo = Boleto.TipoCodigo, .Numdup = Boleto.NumeroDuplicata,
            .Seqregdupex = p_objNegocio.fnBuscarSequencialDoExtrato(p_objBanco.Empresa, Boleto.TipoCodigo, Boleto.NumeroDuplicata), .Codbco = p_objBanco.Codigo, .Codage = p_objBanco.Agencia,
            .Codcta = p_objBanco.Conta, .Lote = p_objBanco.Lote, .Dtgeracao = Now.ToString("yyyyMMdd"), .Hrgeracao = Now.ToString("HHmmss"),
             .Valorpagar = Boleto.ValorDocumento, .Valorliquido = Boleto.ValorLiquido, .Nossonum = Boleto.NossoNumero,
              .Tiporemessa = "I", .Situacaorecebimento = "E", .Ocorrenciaretorno = "", .Usuario = Configuracao.Config.Usuario}).ToList

            'Carregando o objeto que vai gerenciar o arquivo
            Dim objArquivo As StreamWriter
            Dim strCaminhoCompleto As String

            Dim intLinhas As Integer = 0

            strCaminhoCompleto = p_strCaminho
            'Instanciando o objeto
            objArquivo = New StreamWriter(strCaminhoCompleto, False, Encoding.Default)

            Try
                ' Running line count: 1 after the file header, 2 after the lot header, then one per
                ' detail segment. Both trailers take their record counts from it, so these calls must
                ' stay in this order.
                intLinhas = fnEscreverHeaderArquivo(p_objBanco, intLinhas, objArquivo)
                intLinhas = fnEscreverHeader(p_objBanco, intLinhas, objArquivo)
                intLinhas = fnEscreverDetalhes(p_objBanco, p_objDados, intLinhas, objArquivo)
                intLinhas = fnEscreverTrailer(intLinhas, objArquivo)

                intLinhas = fnEscreverTrailerArquivo(intLinhas, objArquivo)
            Finally
                'Fechando arquivo
                objArquivo.Close()
                objArquivo.Dispose()
            End Try
            objArquivo = Nothing

            Return objRemessa
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Faz o tratamento do arquivo de retorno do banco para pagamento das duplicatas
    ''' </summary>
    ''' <param name="p_strCaminho">Caminho do arquivo de retorno</param>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_objNegocio">Acesso ao banco de dados</param>
    ''' <remarks></remarks>
    Public Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try
            Dim objArquivo As StreamReader
            Dim objLinhas = New List(Of String)
            Dim objDadosRetorno = New List(Of clsDadosRetorno)
            Dim objItens As clsDadosRetorno
            'Carregando um List of string com as linhas do arquivo
            objArquivo = New StreamReader(p_strCaminho)

            'Lendo o arquivo linha a linha
            While Not objArquivo.EndOfStream
                ' The whole file is read and closed before any validation or parsing.
                objLinhas.Add(objArquivo.ReadLine)
            End While
            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing

            'Validar o arquivo
            sbValidarArquivo(objLinhas.First)

            'Fazer um loop de 2 em 2 linhas para tratar os detalhes
            For i = 0 To objLinhas.Count - 1 Step 2
                objItens = fnMontaDetalhe(objLinhas.Item(i), objLinhas.Item(i + 1))

                If Not objItens Is Nothing Then
                    ' Empresa and Banco come from p_objBanco, not from the file.
                    objItens.Empresa = p_objBanco.Empresa
                    objItens.Banco = p_objBanco.Codigo
                    objDadosRetorno.Add(objItens)
                End If
            Next

            Return objDadosRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Gera o código de barras para o boleto do banco Santander
    ''' </summary>
    ''' <param name="p_objDados">Objeto contendo todas as informações preenchidas para o boleto</param>
    ''' <returns>String com o código de barras</returns>
    ''' <remarks></remarks>
    Public Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Try
            Dim objDados As clsDadosBoleto
            'formatando os dados
            objDados = fnFormatarDados(p_objDados)

            Dim strCodigoBarras As String
            Dim strDigVerificador As String
            Dim strCodigoCliente As String
            Dim strNossoNum As String

            ' Padded to 12 and cut to the first 12, then its check digit is appended, giving 13
            ' digits.
            strNossoNum = objDados.NossoNumero.Trim.PadLeft(12, "0"c).Substring(0, 12)
            strNossoNum = strNossoNum.Trim & clsCalculos.Calcula_MOD11Santander(strNossoNum.Trim)

            ' The free field is 25 digits: "9", the 7-digit user code, the 12-digit nosso número
            ' plus its check digit, "0" and the 3-digit carteira (1 + 7 + 13 + 1 + 3 = 25).
            ' fnGerarLinhaDigitavel builds the free field the same way.
            strCodigoCliente = "9" & objDados.CodigoUsuarioRemessa.Trim.PadLeft(7, "0"c).Substring(0, 7) & strNossoNum.Trim & "0" & objDados.Carteira.Trim.PadLeft(3, "0"c).Substring(0, 3)

            strDigVerificador = clsCalculos.Calcula_MOD11((objDados.Banco.Trim & "9" & objDados.FatorVencimento.Trim & objDados.ValorDocumento.Trim & strCodigoCliente.Trim).Trim)
            ' The barcode is 44 digits: bank code (3), "9", check digit (1), due factor (4),
            ' amount (10) and the 25-digit free field. The check digit is computed over the other
            ' 43 digits in the same order, so every part must be built identically in both
            ' expressions.
            strCodigoBarras = objDados.Banco.Trim & "9" & strDigVerificador.Trim & objDados.FatorVencimento.Trim & objDados.ValorDocumento.Trim & strCodigoCliente.Trim

            Return strCodigoBarras

        Catch ex As Exception
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Gera a linha digitável para o boleto do banco Santader
    ''' </summary>
    ''' <param name="p_objDados">Objeto contendo todas as informações preenchidas para o boleto</param>
    ''' <returns>String com a Linha Digitável</returns>
    ''' <remarks></remarks>
    Public Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Try
            Dim objDados As clsDadosBoleto
            Dim strLinhaDigitavel As String = ""
            'formatando os dados
            objDados = fnFormatarDados(p_objDados)

            Dim strCodigoCliente As String
            Dim strBlocoA As String
            Dim strBlocoB As String
            Dim strBlocoC As String
            Dim strNossoNum As String

            strNossoNum = objDados.NossoNumero.Trim.PadLeft(12, "0"c).Substring(0, 12)
            strNossoNum = strNossoNum.Trim & clsCalculos.Calcula_MOD11Santander(strNossoNum.Trim)

            strCodigoCliente = "9" & objDados.CodigoUsuarioRemessa.Trim.PadLeft(7, "0"c).Substring(0, 7) & strNossoNum.Trim & "0" & objDados.Carteira.Trim.PadLeft(3, "0"c).Substring(0, 3)

            'Campo livre 1
            strBlocoA = objDados.Banco.Trim & "9" & strCodigoCliente.Trim.Substring(0, 5)
            'calculo do DV
            strLinhaDigitavel = strBlocoA.Trim & Globais.fnCalculaMOD10(strBlocoA.Trim)
            'Campo livre 2
            strBlocoB = strCodigoCliente.Substring(5, 10)
            'calculo do DV
            strLinhaDigitavel = strLinhaDigitavel & strBlocoB & Globais.fnCalculaMOD10(strBlocoB)
            'Campo livre 3
            strBlocoC = strCodigoCliente.Substring(15, 10)
            'calculo do DV
            strLinhaDigitavel = strLinhaDigitavel & strBlocoC & Globais.fnCalculaMOD10(strBlocoC)
            'Dígito verificador do código de barras
            Dim strDigVericadorCodBarra As String = clsCalculos.Calcula_MOD11(objDados.Banco.Trim & "9" & objDados.FatorVencimento.Trim & objDados.ValorDocumento.Trim & strCodigoCliente.Trim)
            'monta a linha digitavel
            strLinhaDigitavel = strLinhaDigitavel & strDigVericadorCodBarra

            'Fator de vencimento e valor
            Dim strParte3 As String = objDados.FatorVencimento & objDados.ValorDocumento
            strLinhaDigitavel = strLinhaDigitavel & strParte3

            Return strLinhaDigitavel


        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável. " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Formata os dados para impressão e código de barras
    ''' </summary>
    ''' <param name="p_objDados">Dados necessários para impressão do boleto</param>
    ''' <returns>Objeto com todos os dados formatados em string, exceto as datas</returns>
    ''' <remarks></remarks>
    Public Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try
            ' Each step below gives the same result when applied to an already formatted value,
            ' because padding a padded value changes nothing. This lets fnGerarBoleto format the
            ' boleto and lets the barcode and payable-line functions format it again.
            Dim objDadosFormatados = p_objDados.Clone

            'Agencia caso tenha menos de 4 digitos iniciais colocar 0(zero)
            objDadosFormatados.Agencia = Right("0000" & objDadosFormatados.Agencia.Trim, 4)
            'Carteira caso a carteira tenha menos de 3 digitos iniciais colocar 0(zero)
            objDadosFormatados.Carteira = Right("000" & objDadosFormatados.Carteira.Trim, 3)
            objDadosFormatados.Conta = Left(objDadosFormatados.Conta.Trim & "00000000", 8)
            objDadosFormatados.DigitoConta = Left(objDadosFormatados.DigitoConta.Trim & "0", 1)
            objDadosFormatados.NossoNumero = objDadosFormatados.NossoNumero.PadLeft(12, "0"c)
            'Removendo ponto e vírgula do valor
            objDadosFormatados.ValorDocumento = Right("0000000000" & objDadosFormatados.ValorDocumento.Trim.Replace(",", "").Replace(".", ""), 10)
            objDadosFormatados.CodigoUsuarioRemessa = Right("0000000" & objDadosFormatados.CodigoUsuarioRemessa.Trim, 7)
            Return objDadosFormatados
        Catch ex As Exception
            Throw
        End Try
    End Function
#Region "Gerar Remessa"
    ''' <summary>
    ''' Monta a linha 1 do arquivo Remessa 
    ''' </summary>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_intLinhas">Quantidade de linhas existente no arquivo</param>
    ''' <param name="p_objArquivo">Variável do arquivo a ser escrito</param>
    ''' <returns>Quantidade de linhas do arquivo</returns>
    ''' <remarks></remarks>
    Private Function fnEscreverHeaderArquivo(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinha As Integer = p_intLinhas
            Dim strLinha As New StringBuilder

            strLinha.Clear()

            strLinha.Append("033")                                  'Posições 01 a 03     Código de banco
            strLinha.Append("0000")                                 'Posições 04 a 07     Lote de serviço
            strLinha.Append("0")                                    'Posições 08 a 08     Registro header de arquivo
            strLinha.Append(New String(" ", 8))                     'Posições 09 a 16     Uso exclusivo da FEBRABAN
            strLinha.Append("2")                                    'Posições 17 a 17     Tipo de Inscrição  2-CNPJ
            ' PadLeft followed by Substring keeps the leftmost 15 characters, so a longer value is
            ' cut on the right.
            strLinha.Append(p_objBanco.CnpjDaEmpresa.PadLeft(15, "0") _
                            .Substring(0, 15))                      'Posições 18 a 32     Número de Inscrição
            ' Agency (4) and user code (11) together fill the 15-character cedente field. For
            ' example, "12" and "345" give "0012" and "00000000345".
            strLinha.Append(p_objBanco.Agencia.Trim.PadLeft(4, "0") _
                            .Substring(0, 4) & _
                            p_objBanco.CodigoUsuarioRemessa.Trim _
                            .PadLeft(11, "0") _
                            .Substring(0, 11))                      'Posições 33 a 47     Código do Cedente    
            strLinha.Append(New String(" ", 25))                    'Posições 48 a 72     Uso exclusivo Santander
            strLinha.Append(p_objBanco.RazaoSocialDaEmpresa _
                            .PadRight(30, " ") _
                            .Substring(0, 30))                      'Posições 73 a 102    Nome do Cedente
            strLinha.Append("Banco Santander" _
                            .PadRight(30, " ") _
                            .Substring(0, 30))                      'Posições 103 a 132   Nome do Banco
            strLinha.Append(New String(" ", 10))                    'Posições 133 a 142   Uso da FEBRABAN
            strLinha.Append("1")                                    'Posições 143 a 143   Código da Remessa  1 Remessa 2 Retorno
            strLinha.Append(Now.ToString("ddMMyyyy"))               'Posições 144 a 151   Data de Geração
            strLinha.Append(New String(" ", 6))                     'Posições 152 a 157   Hora da Geração
            ' Lote is padded to 6 here and to 8 in the lot header.
            strLinha.Append(p_objBanco.Lote.ToString.PadLeft(6, "0") _
                            .Substring(0, 6))                       'Posições 158 a 163   Número Sequêncial
            strLinha.Append("040")                                  'Posições 164 a 166   Número da versão
            strLinha.Append(New String(" ", 74))                    'Posições 167 a 240   Uso da FEBRABAN

            intLinha = intLinha + 1

            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Header (" & intLinha & ") inválida, montada com " & strLinha.Length & " caracteres.")
            End If

            Return intLinha

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Monta a linha 2 do arquivo Remessa 
    ''' </summary>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_intLinhas">Quantidade de linhas existente no arquivo</param>
    ''' <param name="p_objArquivo">Variável do arquivo a ser escrito</param>
    ''' <returns>Quantidade de linhas do arquivo</returns>
    ''' <remarks></remarks>
    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinha As Integer = p_intLinhas
            Dim strLinha As New StringBuilder

            strLinha.Clear()

            strLinha.Append("033")                                  'Posições 01 a 03     Código de banco
            strLinha.Append("0001")                                 'Posições 04 a 07     Lote de serviço
            strLinha.Append("1")                                    'Posições 08 a 08     Registro header de lote
            strLinha.Append("R")                                    'Posições 09 a 09     Tipo de operação
            strLinha.Append("01")                                   'Posições 10 a 11     Tipo de serviço Constante 01- Cobrança
            strLinha.Append(New String(" ", 2))                     'Posições 12 a 13     Uso exclusivo da FEBRABAN
            strLinha.Append("030")                                  'Posições 14 a 16     Número da versão
            strLinha.Append(" ")                                    'Posições 17 a 17     Uso Exclusivo da FEBRABAN
            strLinha.Append("2")                                    'Posições 18 a 18     Tipo de Inscrição  2-CNPJ
            strLinha.Append(p_objBanco.CnpjDaEmpresa.PadLeft(15, "0") _
                            .Substring(0, 15))                      'Posições 19 a 33     Número de Inscrição
            strLinha.Append(New String(" ", 20))                    'Posições 34 a 53     Uso exclusivo Santander
            strLinha.Append(p_objBanco.Agencia.Trim.PadLeft(4, "0") _
                            .Substring(0, 4) & _
                            p_objBanco.CodigoUsuarioRemessa.Trim _
                            .PadLeft(11, "0") _
                            .Substring(0, 11))                      'Posições 54 a 68     Código do cedente
            strLinha.Append(New String(" ", 5))                     'Posições 69 a 73     Uso exclusivo Santander
            strLinha.Append(p_objBanco.RazaoSocialDaEmpresa.Trim _
                            .PadRight(30, " ") _
                            .Substring(0, 30))                      'Posições 74 a 103    Nome do Cedente
            strLinha.Append(New String(" ", 40))                    'Posições 104 a 143   Mensagem 1
            strLinha.Append(New String(" ", 40))                    'Posições 144 a 183   Mensagem 2
            strLinha.Append(p_objBanco.Lote.ToString.PadLeft(8, "0") _
                            .Substring(0, 8))                       'Posições 184 a 191   Número Sequêncial
            strLinha.Append(Now.ToString("ddMMyyyy"))               'Posições 192 a 199   Data de Geração
            strLinha.Append(New String(" ", 41))                    'Posições 200 a 240   Uso da FEBRABAN

            intLinha = intLinha + 1

            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Header (" & intLinha & ") inválida, montada com " & strLinha.Length & " caracteres.")
            End If

            Return intLinha

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Faz o tratamento para montar o detalhe do arquivo
    ''' </summary>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_objDados">Detalhes a serem montados no arquivo</param>
    ''' <param name="p_intLinhas">Quantidade de linhas existente no arquivo</param>
    ''' <param name="p_objArquivo">Variável do arquivo a ser escrito</param>
    ''' <returns>Quantidade de linhas do arquivo</returns>
    ''' <remarks></remarks>
    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinha As Integer = p_intLinhas
            Dim strLinha As New StringBuilder
            ' Starts at 0 and runs across all boletos. The first boleto's P, Q and R get 1, 2 and
            ' 3, and the next boleto continues at 4.
            Dim intSequenciaSegmento As Integer

            'Uma iteração de P, Q e R (se multa maior que zero, R) para cada boleto
            For Each Dadoss As clsDadosBoleto In p_objDados
                intSequenciaSegmento = fnEscreverDetalhesP(p_objBanco, Dadoss, intSequenciaSegmento, p_objArquivo)
                intLinha = intLinha + 1 'escreveu uma linha

                intSequenciaSegmento = fnEscreverDetalhesQ(p_objBanco, Dadoss, intSequenciaSegmento, p_objArquivo)
                intLinha = intLinha + 1 'escreveu uma linha

                ' Segment R is written only when Multa is above zero. Otherwise each boleto gets
                ' just P and Q.
                If p_objBanco.Multa > 0 Then
                    intSequenciaSegmento = fnEscreverDetalhesR(p_objBanco, Dadoss, intSequenciaSegmento, p_objArquivo)
                    intLinha = intLinha + 1 'escreveu uma linha
                End If

            Next
            Return intLinha

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Monta a parte dos detalhes P do arquivo
    ''' </summary>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_objDados">Detalhes dos dados a ser inserido no boleto</param>
    ''' <param name="p_intSequenciaSegmento">Quantidade de segmentos de </param>
    ''' <param name="p_objArquivo">variável para gerenciar o arquivo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnEscreverDetalhesP(p_objBanco As clsDadosBanco, p_objDados As clsDadosBoleto, p_intSequenciaSegmento As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intSequecia As Integer = p_intSequenciaSegmento

            Dim strLinha As New StringBuilder

            strLinha.Clear()
            strLinha.Append("033")                                  'Posições 01 a 03     Código de banco
            strLinha.Append("0001")                                 'Posições 04 a 07     Lote de serviço
            strLinha.Append("3")                                    'Posições 08 a 08     Registro Detalhe
            ' Incremented before writing, so the first segment in the file is numbered 00001.
            intSequecia = intSequecia + 1
            strLinha.Append(intSequecia.ToString.PadLeft(5, "0") _
                            .Substring(0, 5))                       'Posições 09 a 13     Número sequêncial
            strLinha.Append("P")                                    'Posições 14 a 14     Código de Segmento
            strLinha.Append(" ")                                    'Posições 15 a 15     Uso exclusivo Santander
            strLinha.Append("01")                                   'Posições 16 a 17     Código de movimento
            strLinha.Append(p_objBanco.Agencia.Trim _
                            .PadLeft(4, "0") _
                            .Substring(0, 4))                       'Posições 18 a 21     Agência Mantenedora         
            strLinha.Append(p_objBanco.DigitoAgencia.Trim _
                            .PadLeft(1, "0") _
                            .Substring(0, 1))                       'Posições 22 a 22     Dígito Verificador
            strLinha.Append(p_objBanco.Conta.Trim _
                            .PadLeft(9, "0") _
                            .Substring(0, 9))                       'Posições 23 a 31     Número da Conta
            strLinha.Append(p_objBanco.DigitoConta.Trim _
                            .PadLeft(1, "0") _
                            .Substring(0, 1))                       'Posições 32 a 32     Dígito da Conta
            strLinha.Append(p_objBanco.Conta.Trim _
                            .PadLeft(9, "0") _
                            .Substring(0, 9))                       'Posições 33 a 41     Conta cobrança
            strLinha.Append(p_objBanco.DigitoConta.Trim _
                            .PadLeft(1, "0") _
                            .Substring(0, 1))                       'Posições 42 a 42     Dígito da conta cobrança

            strLinha.Append(New String(" ", 2))              'Posições 43 a 44  Uso exclusivo do Santander

            ' Positions 45–57 hold the 12-digit nosso número and one check digit. The check digit
            ' is computed on NossoNumero as received, not on the padded value.
            strLinha.Append(p_objDados.NossoNumero.ToString _
                            .PadLeft(12, "0") _
                            .Substring(0, 12) & _
                            clsCalculos.Calcula_MOD11Santander(p_objDados.NossoNumero))       'Posições 45 a 57     Nosso número + Digito verificador

            'Tabela de Código
            '0 – Cobrança Simples
            '1 – Cobrança Simples Eletrônica
            '2 – Cobrança Caucionada
            '3 – Cobrança Caucionada Eletrônica
            '4 – Cobrança Descontada
            '5 - Cobrança Descontada Eletrônica
            If p_objBanco.IdCobr = "0" Then
                strLinha.Append("1")                                    'Posição 58 da carteira simples normal
            ElseIf p_objBanco.IdCobr = "1" Then
                strLinha.Append("4")                                    'Posição 58 da carteira simples eletrônica   
            ElseIf p_objBanco.IdCobr = "3" Then
                strLinha.Append("3")                                    'Posição 58 da carteira caucionada 
            ElseIf p_objBanco.IdCobr = "4" Then
                strLinha.Append("5")                                    'Posição 58 da carteira desconto
            Else
                strLinha.Append("0")
            End If
            strLinha.Append("1")                                     'Posição 59 Cobrança simples
            strLinha.Append("2")                                     'Posição 60 com registro
            strLinha.Append(New String(" ", 1))                     'Posição 61 Uso exclusivo Santander
            strLinha.Append(New String(" ", 1))                     'Posição 62 Uso exclusivo Santander
            ' PadRight throws if NumeroDuplicata is Nothing. A longer number keeps its first 15
            ' characters.
            strLinha.Append(p_objDados.NumeroDuplicata.PadRight(15, " ") _
                            .Substring(0, 15))                      'Posições 63 a 77 Número do documento
            ' DataVencimento must be convertible by CDate, otherwise an InvalidCastException stops
            ' the file.
            strLinha.Append(CDate(p_objDados.DataVencimento).ToString("ddMMyyyy")) 'Posições 78 a 85 data do vencimento
            ' Net value in cents, e.g. 1234.56 becomes 000000000123456.
            strLinha.Append(Format(p_objDados.ValorLiquido * 100, New String("0", 15)))        'Posição 86 a 100 - valor a receber do boleto
            strLinha.Append(New String("0", 4))                     'Posições 101 a 104  - Agência encarregada da cobrança
            strLinha.Append(New String("0", 1))                     'Posições 105 a 105  - Dígito verificador da agencia
            strLinha.Append(New String(" ", 1))                     'Posições 106 a 106 - Uso exclusivo do Santander
            strLinha.Append("02")                                   'Posições 107 a 108 - Código da espécie do Título  DM = 02
            strLinha.Append("N")                                    'Posições 109 a 109 - Identificação do título ACEITE
            strLinha.Append(Format(CDate(p_objDados.DataEmissao), "ddMMyyyy")) 'Posições 110 a 117 - data da emissão do boleto
            ' A Mora of zero always writes code 3 with a zero date and zero amount, whatever
            ' TpMora holds. TpMora values other than 0, 1, 2 and 4 also write code 3.
            If p_objBanco.Mora <> 0 Then
                Select Case p_objBanco.TpMora                  'Posição 118 - Código da mora
                    Case 1
                        'Posição 118 - 1 = valor por dia
                        strLinha.Append("1")
                        'Posições 119 a 126 - Data limite para cobrar juro
                        strLinha.Append(CDate(p_objDados.DataVencimento).ToString("ddMMyyyy"))
                        'Posição 127 a 141 - Valor da mora
                        strLinha.Append(Globais.fnFormataValor(p_objBanco.Mora).Replace(",", "").PadLeft(15, "0"c).Substring(0, 15))
                    Case 2
                        'Posição 118 - 2 = valor Percentual
                        strLinha.Append("2")
                        'Posições 119 a 126 - Data limite para cobrar juro
                        strLinha.Append(New String("0", 8))
                        'Posição 127 a 141 - Valor da mora
                        strLinha.Append((p_objBanco.Mora * 100000).ToString.PadLeft(15, "0"c).Substring(0, 15))
                    Case 4
                        'Posição 118 - 4 = Isento
                        strLinha.Append("4")
                        'Posições 119 a 126 - Data limite para cobrar juro
                        strLinha.Append(New String("0", 8))
                        'Posição 127 a 141 - Valor da mora
                        strLinha.Append(New String("0", 15))
                    ' Writes the same percentage code and amount as TpMora 2, but uses the due
                    ' date as the limit date instead of zeros.
                    Case 0
                        'Posição 118 - 2 = valor Percentual
                        strLinha.Append("2")
                        'Posições 119 a 126 - Data limite para cobrar juro
                        strLinha.Append(CDate(p_objDados.DataVencimento).ToString("ddMMyyyy"))
                        'Posição 127 a 141 - Valor da mora
                        strLinha.Append((p_objBanco.Mora * 100000).ToString.PadLeft(15, "0"c).Substring(0, 15))

                    Case Else
                        'Posição 118 - 3 = não cobra
                        strLinha.Append("3")
                        'Posições 119 a 126 - Data limite para cobrar juro
                        strLinha.Append(New String("0", 8))
                        'Posição 127 a 141 - Valor da mora
                        strLinha.Append(New String("0", 15))
                End Select
            Else
                'Posição 118 - 3 = não cobra
                strLinha.Append("3")
                'Posições 119 a 126 - Data limite para cobrar juro
                strLinha.Append(New String("0", 8))
                'Posição 127 a 141 - Valor da mora
                strLinha.Append(New String("0", 15))
            End If
            strLinha.Append("0")                                    'Posições 142 a 142 - Código de desconto 0 - Sem desconto
            strLinha.Append(New String("0", 8))                     'Posições 143 a 150 - Data limite para concerder desconto
            strLinha.Append(New String("0", 15))                    'Posições 151 a 165 - Valor do desconto
            strLinha.Append(New String("0", 15))                    'Posições 166 a 180 - Valor do IOF
            strLinha.Append(New String("0", 15))                    'Posições 181 a 195 - Valor do abatimento
            ' The same document number again, padded to 25 characters.
            strLinha.Append(p_objDados.NumeroDuplicata.PadRight(25, " ") _
                            .Substring(0, 25))                      'Posições 196 a 220 - Identificação do título na empresa
            strLinha.Append("0")                                    'Posições 221 a 221 - Código para protesto
            strLinha.Append("00")                                   'Posições 222 a 223 - Prazo para protesto 
            strLinha.Append("3")                                    'Posições 224 a 224 - Código para baixa 3 - não baixar / não devolver
            strLinha.Append("0")                                    'Posições 225 a 225 - Uso exclusivo Santander
            strLinha.Append("00")                                   'Posições 226 a 227 - Número de dias para baixa
            strLinha.Append("00")                                   'Posições 228 a 229 - Moeda
            strLinha.Append(New String(" ", 11))                    'Posições 230 a 240 - Uso exclusivo Santander

            'Gravar no aqruivo
            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Detalhe (" & CStr(intSequecia) & ") inválida, montada com " & CStr(strLinha.Length) & " caracteres.")
            End If

            'atualizando a próxima sequencia
            Return intSequecia

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Monta a parte dos detalhes Q do arquivo
    ''' </summary>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_objDados">Detalhes dos dados a ser inserido no boleto</param>
    ''' <param name="p_intSequenciaSegmento">Quantidade de segmentos de </param>
    ''' <param name="p_objArquivo">variável para gerenciar o arquivo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnEscreverDetalhesQ(p_objBanco As clsDadosBanco, p_objDados As clsDadosBoleto, p_intSequenciaSegmento As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intSequecia As Integer = p_intSequenciaSegmento
            Dim strLinha As New StringBuilder

            strLinha.Clear()
            strLinha.Append("033")                                 'Posições 01 a 03  Código do Banco
            strLinha.Append("0001")                                'Posições 04 a 07  Número do lote
            strLinha.Append("3")                                   'Posições 08 a 08  Código do registro
            intSequecia = intSequecia + 1
            strLinha.Append(intSequecia.ToString.PadLeft(5, "0") _
                            .Substring(0, 5))                      'Posições 09 a 13
            strLinha.Append("Q")                                   'Posições 14 a 14  Cod. segmento
            strLinha.Append(" ")                                   'Posições 15 a 15  Uso exclusivo Santander
            strLinha.Append("01")                                  'Posições 16 a 17
            ' Only "F" gives 1. Any other value, including an empty one, gives 2.
            If p_objDados.TipoPessoa = "F" Then
                strLinha.Append("1")                               'Posições 18 a 18  Se é física 1 Jurídica 2
            Else
                strLinha.Append("2")                               'Posições 18 a 18  Se é física 1 Jurídica 2
            End If
            ' In Visual Basic, & treats Nothing as an empty string, so missing client fields
            ' become zeros or spaces here instead of errors. Right keeps the last characters and
            ' Left keeps the first.
            strLinha.Append(Right(New String("0", 15) & p_objDados.CPFCNPJ, 15))           'Posições 19 a 33  CPF ou CNPJ
            strLinha.Append(Left(p_objDados.RazaoSocialDoCliente & New String(" ", 40), 40))  'Posições 34 a 73  Razão Social
            strLinha.Append(Left(p_objDados.EnderecoDoCliente & New String(" ", 40), 40))        'Posições 74 a 113 Endereço do Cliente
            strLinha.Append(Left(p_objDados.BairroDoCliente & New String(" ", 15), 15))          'Posições 114 a 128 Bairro Cliente
            strLinha.Append(Right(New String("0", 8) & p_objDados.CEPDoCliente, 8))           'Posições 129 a 136 Código de endereçamento postal
            strLinha.Append(Left(p_objDados.CidadeDoCliente & New String(" ", 15), 15))        'Posições 137 a 151 Cidade do Cliente
            strLinha.Append(Left(p_objDados.UFDoCliente & "  ", 2))                             'Posições 152 a 153 UF do endereço do Cliente
            strLinha.Append("0")                                                                'Posições 154 a 154 tipo de inscrição do sacador ou avalista
            strLinha.Append(New String("0", 15))                                                'Posições 155 a 169 Número do sacador ou avalista
            strLinha.Append(New String(" ", 40))                                                'Posições 170 a 209 Nome do avalista
            strLinha.Append("000")                                                              'Posições 210 a 212 Código do banco de compensação 000 
            strLinha.Append("000")                                                              'Posições 213 a 215
            strLinha.Append("000")                                                              'Posições 216 a 218
            strLinha.Append("000")                                                              'Posições 219 a 221
            strLinha.Append(New String(" ", 19))                                                'Posições 222 a 240

            'Gravar no aqruivo
            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Detalhe (" & CStr(intSequecia) & ") inválida, montada com " & CStr(strLinha.Length) & " caracteres.")
            End If

            Return intSequecia

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Monta a parte dos detalhes R do arquivo
    ''' </summary>
    ''' <param name="p_objBanco">Informações do banco</param>
    ''' <param name="p_objDados">Detalhes dos dados a ser inserido no boleto</param>
    ''' <param name="p_intSequenciaSegmento">Quantidade de segmentos de </param>
    ''' <param name="p_objArquivo">variável para gerenciar o arquivo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnEscreverDetalhesR(p_objBanco As clsDadosBanco, p_objDados As clsDadosBoleto, p_intSequenciaSegmento As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intSequecia As Integer = p_intSequenciaSegmento
            Dim strLinha As New StringBuilder

            strLinha.Clear()
            strLinha.Append("033")                                 'Posições 01 a 03  Código do Banco
            strLinha.Append("0001")                                'Posições 04 a 07  Número do lote
            strLinha.Append("3")                                   'Posições 08 a 08  Código do registro
            intSequecia = intSequecia + 1
            strLinha.Append(intSequecia.ToString.PadLeft(5, "0") _
                            .Substring(0, 5))                      'Posições 09 a 13
            strLinha.Append("R")                                   'Posições 14 a 14  Cod. segmento
            strLinha.Append(" ")                                   'Posições 15 a 15  Uso exclusivo Santander
            strLinha.Append("01")                                  'Posições 16 a 17 Código de movimento
            strLinha.Append("0")                                   'Posições 18 a 18 Código do Desconto               
            strLinha.Append("00000000")                            'Posições 19 a 26 Data de desconto 2
            strLinha.Append("000000000000000")                     'Posições 27 a 41 Valor ou percentual
            strLinha.Append(New String(" ", 24))                   'Posições 42 a 65 Uso Exclusivo do Santander         
            strLinha.Append("2")                                   'Posições 66 a 66 Código da multa (1=valor fixo, 2=Percentual)
            ' The fine starts the day after the due date. AddDays moves into the next month or
            ' year at month end.
            strLinha.Append(CDate(p_objDados.DataVencimento).AddDays(1).ToString("ddMMyyyy")) 'Posições 67 a 74 Data da multa
            ' Multa multiplied by 100, e.g. 2 becomes 000000000000200.
            strLinha.Append(Format(CDbl(p_objBanco.Multa) * 100, New String("0", 15))) 'Posições 75 a 89 Valor ou percentual
            strLinha.Append(New String(" ", 10))                   'Posições 90 a 99 Uso exclusivo FEBRABAN
            ' A message longer than 40 characters keeps only its first 40.
            If p_objBanco.Mensagem.Length <= 40 Then
                strLinha.Append(p_objBanco.Mensagem.PadRight(40, " "))  'Posições 100 a 139    Mensagem
            Else
                strLinha.Append(p_objBanco.Mensagem.Substring(0, 40))  'Posições 100 a 139    Mensagem
            End If
            strLinha.Append(New String(" ", 40))                   'Posições 140 a 179 Segunda Mensagem do boleto
            strLinha.Append(New String(" ", 61))                   'Posições 180 a 240  Uso exclusivo Santander

            'Gravar no aqruivo
            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Detalhe (" & CStr(intSequecia) & ") inválida, montada com " & CStr(strLinha.Length) & " caracteres.")
            End If
            'atualizando a próxima sequencia
            Return intSequecia

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Monta a linha Trailer do arquivo Remessa 
    ''' </summary>
    ''' <param name="p_intLinhas">Quantidade de linhas existente no arquivo</param>
    ''' <param name="p_objArquivo">Variável do arquivo a ser escrito</param>
    ''' <returns>Quantidade de linhas do arquivo</returns>
    ''' <remarks></remarks>
    Private Function fnEscreverTrailer(p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinha As Integer = p_intLinhas
            Dim strLinha As New StringBuilder

            strLinha.Clear()
            strLinha.Append("033")                                  'Posições 01 a 03     Código de banco
            strLinha.Append("0001")                                 'Posições 04 a 07     Lote de serviço
            strLinha.Append("5")                                    'Posições 08 a 08     Registro Trailer de Lote
            strLinha.Append(New String(" ", 9))                     'Posições 09 a 17     Uso Exclusivo da FEBRABAN
            ' Written before this line counts itself, so the value is file header + lot header +
            ' details, which equals lot header + details + lot trailer. For example, two boletos
            ' without segment R give 1 + 1 + 4 = 6.
            strLinha.Append(Right(New String("0", 6) _
                            & intLinha, 6))                         'Posições 18 a 23     Quantidade de registros
            strLinha.Append(New String(" ", 217))                   'Posições 24 a 240    Uso exclusivo da FEBRABAN

            intLinha = intLinha + 1
            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Trailer (" & CStr(intLinha) & ") inválida, montada com " & CStr(strLinha.Length) & " caracteres.")
            End If

            Return intLinha

        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Monta a linha Trailer File do arquivo Remessa 
    ''' </summary>
    ''' <param name="p_intLinhas">Quantidade de linhas existente no arquivo</param>
    ''' <param name="p_objArquivo">Variável do arquivo a ser escrito</param>
    ''' <returns>Quantidade de linhas do arquivo</returns>
    ''' <remarks></remarks>
    Private Function fnEscreverTrailerArquivo(p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinha As Integer = p_intLinhas
            Dim strLinha As New StringBuilder

            strLinha.Clear()
            strLinha.Append("033")                                  'Posições 01 a 03     Código de banco
            strLinha.Append("9999")                                 'Posições 04 a 07     Lote de serviço
            strLinha.Append("9")                                    'Posições 08 a 08     Registro Trailer de arquivo
            strLinha.Append(New String(" ", 9))                     'Posições 09 a 17     Uso Exclusivo da FEBRABAN
            ' The file always holds one lot, and every lot-level record uses number 0001.
            strLinha.Append("000001")                               'Posições 18 a 23     Quantidade de lotes
            ' Incremented first so the total includes this line. In the example above the file
            ' ends with 8: file header, lot header, 4 details, lot trailer and file trailer.
            intLinha = intLinha + 1
            strLinha.Append(Right("000000" &
                            intLinha, 6))                           'Posições 24 a 29     Quantidade de registros
            strLinha.Append(New String(" ", 211))                   'Posições 30 a 240    Uso exclusivo da FEBRABAN


            p_objArquivo.WriteLine(strLinha.ToString) 'salva no arquivo

            'aqui validar a linha
            If strLinha.Length <> 240 Then
                Throw New Exception("Linha Trailer (" & CStr(intLinha) & ") inválida, montada com " & CStr(strLinha.Length) & " caracteres.")
            End If

            Return intLinha

        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Imprimir Boleto"
    ''' <summary>
    ''' Monta um objeto para ser usado para impressão e carrega com os dados do banco e do boleto gerado
    ''' </summary>
    ''' <param name="p_objBanco">Dados do banco</param>
    ''' <param name="p_objBoleto">Dados do boleto</param>
    ''' <returns>Objeto para ser usado na impressão do boleto</returns>
    ''' <remarks></remarks>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim objDadosBoleto As New clsBoletoImp

            'Carregando objeto com os dados principais do boleto
            objDadosBoleto.Empresa = p_objBanco.Empresa
            objDadosBoleto.CodigoDoBanco = p_objBanco.Codigo
            objDadosBoleto.Agencia = p_objBanco.Agencia
            objDadosBoleto.DigitoAgencia = p_objBanco.DigitoAgencia
            objDadosBoleto.EspecieDocumento = p_objBanco.EspecieDocumento
            ' Printed as agency/user code, e.g. "1234/5678901".
            objDadosBoleto.CodigoCedente = p_objBanco.Agencia & "/" & p_objBanco.CodigoUsuarioRemessa
            objDadosBoleto = fnCarregaInstrucoes(objDadosBoleto, p_objBanco.Mensagem)
            objDadosBoleto.CodigoDaConta = p_objBanco.Conta
            objDadosBoleto.DigitoDaConta = p_objBanco.DigitoConta
            objDadosBoleto.TipoCodigo = p_objBoleto.TipoCodigo
            objDadosBoleto.NumeroDuplicata = p_objBoleto.NumeroDuplicata
            objDadosBoleto.DataEmissao = Globais.fnConverterData(CDate(p_objBoleto.DataEmissao))
            objDadosBoleto.DataVencimento = Globais.fnConverterData(CDate(p_objBoleto.DataVencimento))
            'Pegar o valor liquido da duplicata
            objDadosBoleto.Valor = p_objBoleto.ValorDocumento
            objDadosBoleto.ValorLiquido = p_objBoleto.ValorLiquido
            objDadosBoleto.SituacaoDoBoleto = "E"
            objDadosBoleto.DataImpressao = Globais.fnConverterData(Now())
            objDadosBoleto.HoraImpressao = Globais.fnConverterHora(Now())
            ' The check digit is computed on the unpadded number, while the printed number below
            ' is padded to 12 digits. Right keeps the last 12.
            objDadosBoleto.DigitoVerificador = clsCalculos.Calcula_MOD11Santander(p_objBoleto.NossoNumero)
            objDadosBoleto.NossoNumero = Right(New String("0", 12) & p_objBoleto.NossoNumero, 12)
            objDadosBoleto.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            objDadosBoleto.CodigoDeBarra = p_objBoleto.CodigoDeBarras
            objDadosBoleto.CodigioCarteira = p_objBanco.Carteira.Trim.ToUpper
            objDadosBoleto.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' CnpjDaEmpresa must contain digits only, or Long.Parse throws. The pattern turns
            ' 12345678000190 into 12.345.678/0001-90 and fills shorter values with leading zeros.
            objDadosBoleto.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa))
            objDadosBoleto.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa
            objDadosBoleto.RazaoSocialDoCliente = p_objBoleto.RazaoSocialDoCliente
            objDadosBoleto.EnderecoDoCliente = p_objBoleto.EnderecoDoCliente
            objDadosBoleto.NumeroDoCliente = p_objBoleto.NumeroDoCliente
            objDadosBoleto.CEPDoCliente = p_objBoleto.CEPDoCliente
            objDadosBoleto.BairroDoCliente = p_objBoleto.BairroDoCliente
            objDadosBoleto.CidadeDoCliente = p_objBoleto.CidadeDoCliente
            objDadosBoleto.UFDoCliente = p_objBoleto.UFDoCliente
            objDadosBoleto.CPFDoCliente = p_objBoleto.CPFCNPJ

            Return objDadosBoleto
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Faz a distribuição da Mensagem do banco nas linhas de instruções do boleto
    ''' </summary>
    ''' <param name="p_objBoleto">Boleto que receberá as instruções</param>
    ''' <param name="p_strMensagem">Mensagem do cadastro</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnCarregaInstrucoes(p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        ' The message is split on ";" into four instruction lines. With fewer than four parts
        ' the remaining lines are left empty: "A;B" gives Instrucao01 = "A" and
        ' Instrucao02 = "B". Parts after the fourth are dropped.
        Dim strPartes As String() = p_strMensagem.Split(";"c)
        p_objBoleto.Instrucao01 = strPartes(0)
        p_objBoleto.Instrucao02 = If(strPartes.Length > 1, strPartes(1), "")
        p_objBoleto.Instrucao03 = If(strPartes.Length > 2, strPartes(2), "")
        p_objBoleto.Instrucao04 = If(strPartes.Length > 3, strPartes(3), "")

        Return p_objBoleto
    End Function
#End Region

#Region "Tratar Retorno"
    ''' <summary>
    ''' Valida as primeiras linhas do arqivo de retorno
    ''' </summary>
    ''' <param name="p_strLinha"></param>
    ''' <remarks></remarks>
    Private Sub sbValidarArquivo(p_strLinha As String)
        Try
            'Valida se é arquivo de retorno
            If p_strLinha.Substring(142, 1) <> "2" Then
                Throw New Exception("O arquivo selecionado não é de retorno.")
            End If

            'Valida se é do Santander
            If p_strLinha.Substring(0, 3) <> "033" Then
                Throw New Exception("O arquivo de retorno não é do Santander(033")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Monta um objeto para persistencia depois com as informações do retorno que caíram no arquivo
    ''' </summary>
    ''' <param name="p_strLinhaT">Linha com código de segmento T do arquivo de retorno</param>
    ''' <param name="p_strLinhaU">Linha com código de segmento U do arquivo de retorno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnMontaDetalhe(p_strLinhaT As String, p_strLinhaU As String) As clsDadosRetorno
        Try
            Dim objLinha As clsDadosRetorno = Nothing
            ' Index 13 is position 14, the segment code in both lines.
            If p_strLinhaT.Substring(13, 1) = "T" AndAlso p_strLinhaU.Substring(13, 1) = "U" Then
                Dim objRegistro As New clsDadosRetorno
                ' Zero-based indexes: carteira at position 54, agency at 18–21, account at 23–31
                ' and nosso número at 41–52 of segment T.
                objRegistro.Carteira = p_strLinhaT.Substring(53, 1)
                objRegistro.Agencia = p_strLinhaT.Substring(17, 4)
                objRegistro.Conta = p_strLinhaT.Substring(22, 9)
                objRegistro.NossoNumero = p_strLinhaT.Substring(40, 12)
                ' Amounts are 15 digits in cents, so "000000000012345" becomes 123.45. Text that
                ' is not numeric makes CDbl throw and stops the whole file.
                objRegistro.Valor = CDbl(p_strLinhaT.Substring(77, 15)) / 100
                objRegistro.ValorPago = CDbl(p_strLinhaU.Substring(77, 15)) / 100
                ' Positions 138–145 of segment U hold ddMMyyyy. They are stored as "dd/MM/yyyy"
                ' text and never parsed.
                objRegistro.DataPagamento = p_strLinhaU.Substring(137, 2) & "/" & p_strLinhaU.Substring(139, 2) & "/" & p_strLinhaU.Substring(141, 4)
                ' Positions 16–17 hold the occurrence code, which is also used to look up its
                ' description.
                objRegistro.CodigoOcorrencia = p_strLinhaT.Substring(15, 2)
                objRegistro.MotivoOcorrencia = fnIdentificaMotivos(p_strLinhaT.Substring(15, 2), "")
                objLinha = objRegistro
            End If
            Return objLinha
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Retorna a descrição do código de ocorrência
    ''' </summary>
    ''' <param name="p_strCodOcorrencia">Código de ocorrência do retorno</param>
    ''' <param name="p_strCodigosTexto">Observações</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Try
            Return clsMotivoSantander.fnBuscarDescricao(p_strCodOcorrencia)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
End Class
