' Coordinates bank-slip (boleto) work for one company. It loads a bank account's settings, builds
' per-duplicate slip data, and hands slip printing, remessa file generation and retorno file
' parsing to a bank-specific IBanco from facBancos.fnCriar. Each of these calls passes this object
' in, so the IBanco implementation can call back into its public and Friend members. Every flow
' starts with fnColetarDadosBanco, and a Nothing result there ends the flow with a "Banco não
' encontrado" exception. Reads and status updates go through repFinBoleto, while negBoleto,
' negRemessa and negbanco persist slips, remessa records and the account's batch number.
Imports sa_cad_banco
Imports sa_glo_ImpressaoServer
Imports BancoDados
Imports sa_glo_FuncoesGlobais
Imports Configuracao

''' <summary>
''' Keeps one set of collaborators for the whole life of the instance, so every method and the three
''' properties below share the same business objects.
''' </summary>
Public Class negFinBoleto
    ''' <summary>
    ''' The three business objects are all built with the company and user given to the constructor;
    ''' the repository is built without arguments.
    ''' </summary>
    Private objNegBoleto As negBoleto
    Private objNegRemessa As negRemessa
    Private objNegBanco As sa_cad_banco.negbanco
    Private objRepositorio As repFinBoleto

    ''' <summary>
    ''' Builds all four collaborators up front; if any one of them fails, the exception propagates
    ''' and no instance is returned.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            objNegBoleto = New negBoleto(p_intEmpresa, p_strUsuario)
            objNegRemessa = New negRemessa(p_intEmpresa, p_strUsuario)
            objNegBanco = New sa_cad_banco.negbanco(p_intEmpresa, p_strUsuario)
            objRepositorio = New repFinBoleto
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Generates slips for the given duplicates through the bank-specific implementation, printing
    ''' them or writing PDFs under p_strCaminho according to p_blnGerarPdf. An empty list returns at
    ''' once without looking up the bank.
    ''' </summary>
    Public Sub sbGerarBoleto(ByVal p_strCodigoBanco As String, ByVal p_strCodAgencia As String, ByVal p_strCodConta As String, _
                             ByVal p_strBoletos As List(Of clsDuplicata), ByVal p_blnGerarPdf As Boolean, ByVal p_strCaminho As String)
        Try
            If p_strBoletos.Count > 0 Then
                Dim vBanco As clsDadosBanco = fnColetarDadosBanco(p_strCodigoBanco, p_strCodAgencia, p_strCodConta)

                If vBanco IsNot Nothing Then
                    ' The implementation is chosen by the code stored in the bank settings, not by
                    ' the raw parameter, and this instance is passed so the implementation can
                    ' reach the save and print members here.
                    facBancos.fnCriar(vBanco.Codigo).fnGerarBoleto(p_strCaminho, vBanco, p_strBoletos, p_blnGerarPdf, Me)
                Else
                    ' A missing bank/agency/account combination is reported using the code the
                    ' caller passed.
                    Throw New Exception("Banco não encontrado: " + p_strCodigoBanco)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes one extract entry for a duplicate straight to the repository; fnTratarRetorno uses
    ''' the same repository call for paid items.
    ''' </summary>
    Public Sub sbSalvarExtratoDaDuplicata(objAuxExtrato As clsExtratoDuplicata)
        Try
            objRepositorio.sbSalvarExtratoDaDuplicata(objAuxExtrato)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Persists a generated slip through negBoleto rather than the repository.
    ''' </summary>
    Public Sub sbSalvarBoleto(p_objBoletoImp As basBoleto)
        Try
            objNegBoleto.sbPersistir(p_objBoletoImp)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores the nosso número held in the given bank settings through the repository.
    ''' </summary>
    Public Sub sbAtualizaNossoNumero(p_objBanco As clsDadosBanco)
        Try
            objRepositorio.sbAtualizarNossoNumero(p_objBanco)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Overload for remessa rows from fnConsultarBoletosRemessas: each row is reloaded as a full
    ''' duplicate by company, type code and duplicate number, and the list then goes to the
    ''' duplicate-based overload.
    ''' </summary>
    Public Sub sbGerarRemessa(ByVal p_strCodigoBanco As String, ByVal p_strCodAgencia As String, ByVal p_strCodConta As String, _
                              ByVal p_strBoletos As List(Of clsBoletoRemessa), ByVal p_strCaminho As String)
        Try
            Dim strListaBoletos As New List(Of clsDuplicata)

            For Each objBoleto In p_strBoletos
                ' The reloaded duplicates keep the order of the input rows.
                strListaBoletos.Add(objRepositorio.fnBuscaDuplicata(objBoleto.Empresa, objBoleto.TipoCodigo, objBoleto.NumeroDuplicata))
            Next

            ' Because the argument is now a List(Of clsDuplicata), this call resolves to the other
            ' overload, not to itself.
            sbGerarRemessa(p_strCodigoBanco, p_strCodAgencia, p_strCodConta, strListaBoletos, p_strCaminho)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes one remessa file for the duplicates that already have a nosso número. It then raises
    ''' the account's batch number and stores the records the bank implementation returns. An empty
    ''' input list does nothing.
    ''' </summary>
    Public Sub sbGerarRemessa(ByVal p_strCodigoBanco As String, ByVal p_strCodAgencia As String, ByVal p_strCodConta As String, _
                              ByVal p_strBoletos As List(Of clsDuplicata), ByVal p_strCaminho As String)
        Try
            If p_strBoletos.Count > 0 Then
                Dim vBanco As clsDadosBanco = fnColetarDadosBanco(p_strCodigoBanco, p_strCodAgencia, p_strCodConta)

                If vBanco IsNot Nothing Then
                    ' The file name is the folder, a backslash, the bank code, an underscore, a
                    ' 14-digit timestamp and ".txt". For example, folder "C:\Rem" and code "001"
                    ' give "C:\Rem\001_" plus the timestamp. Two runs for the same bank in the
                    ' same second produce the same name.
                    Dim vNomeArquivoRemessa As String = p_strCaminho & "\" & vBanco.Codigo & "_" & Now.ToString("yyyyMMddHHmmss") & ".txt"

                    Dim objDadosBancarios As IBanco = facBancos.fnCriar(vBanco.Codigo)

                    ' Duplicates whose nosso número is blank after trimming are left out. Each
                    ' remaining one is turned into slip data with the bank settings loaded just
                    ' above.
                    Dim vBoletos As List(Of clsDadosBoleto) = (From Boleto In p_strBoletos Where Boleto.NossoNumero.Trim <> "" Select fnColetarDadosBoleto(vBanco, Boleto)).ToList

                    ' When no duplicate qualifies, no file is generated and the batch number stays
                    ' as it is.
                    If vBoletos.Count > 0 Then
                        ' The batch number is raised in memory before generation, so the file is
                        ' built with the new value. For example, a stored Lote of 41 becomes 42.
                        vBanco.Lote = CDbl(vBanco.Lote) + 1

                        ' The batch update and the record saves below run only after this call
                        ' returns. If generation throws, the stored batch number is unchanged and
                        ' no remessa records are saved.
                        Dim lstRemessas As List(Of basRemessa) = objDadosBancarios.fnGerarRemessa(vNomeArquivoRemessa, vBanco, vBoletos, Me)

                        'Atualiza o lote na tabela do banco
                        objNegBanco.sbAlterarLote(CInt(vBanco.Empresa), vBanco.Codigo, vBanco.Agencia, vBanco.Conta, CInt(vBanco.Lote))

                        'Com o arquivo gerado, salva os registros da remessa
                        For Each objRemessa In lstRemessas
                            ' Each record returned by the bank implementation is persisted one at
                            ' a time through negRemessa.
                            objNegRemessa.sbPersistir(objRemessa)
                        Next
                    End If
                Else
                    Throw New Exception("Banco não encontrado: " + p_strCodigoBanco)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Processes a bank retorno file and returns its detail lines, updated for display. If
    ''' p_strCaminho does not name an existing file, an empty list is returned and no exception is
    ''' raised.
    ''' </summary>
    Public Function fnTratarRetorno(ByVal p_strCodigoBanco As String, ByVal p_strCodAgencia As String, ByVal p_strCodConta As String, _
                                    ByVal p_strCaminho As String) As List(Of clsDadosRetorno)
        Try
            Dim vDetalhes As New List(Of clsDadosRetorno)
            Dim vObjAuxiliar As clsExtratoDuplicata

            If IO.File.Exists(p_strCaminho) Then
                Dim objBanco As clsDadosBanco = fnColetarDadosBanco(p_strCodigoBanco, p_strCodAgencia, p_strCodConta)

                If objBanco IsNot Nothing Then
                    Dim vNomeArquivoRetorno As String = p_strCaminho & "\" & objBanco.Codigo & "_" & Now.ToString("yyyyMMddHHmmss") & ".txt"

                    ' The bank-specific implementation parses the file at p_strCaminho and
                    ' produces one clsDadosRetorno per detail.
                    vDetalhes = facBancos.fnCriar(objBanco.Codigo).fnTratarRetorno(p_strCaminho, objBanco, Me)

                    ' A file that yields no details is treated as an error, not as an empty
                    ' result.
                    If vDetalhes.Count > 0 Then
                        For Each Detalhe In vDetalhes
                            ' Each detail gets the bank code, is then replaced by the object the
                            ' repository returns, and has the company set from Config. Later
                            ' assignments act on that returned object.
                            Detalhe.Banco = objBanco.Codigo
                            Detalhe = objRepositorio.fnCompletarInfoDetalhe(Detalhe)
                            Detalhe.Empresa = Config.Empresa

                            ' A SitDup of "2" is skipped with a message for the report. Any other
                            ' status may record a payment and always records the occurrence.
                            If Detalhe.SitDup.Trim <> "2" Then
                                ' Only a positive paid amount creates an extract entry and updates
                                ' the duplicate's status. A zero amount still reaches the
                                ' occurrence update below.
                                If Detalhe.ValorPago > 0 Then
                                    vObjAuxiliar = New clsExtratoDuplicata(Detalhe, objBanco)
                                    ' The amount shown for the detail is replaced by the extract
                                    ' entry's ValorRegistro, so the report matches what was saved.
                                    Detalhe.ValorPago = vObjAuxiliar.ValorRegistro
                                    ' The emission date is rewritten as a yyyyMMdd string before
                                    ' the extract entry is saved.
                                    vObjAuxiliar.DataEmissao = CDate(vObjAuxiliar.DataEmissao).ToString("yyyyMMdd")
                                    objRepositorio.sbSalvarExtratoDaDuplicata(vObjAuxiliar)
                                    objRepositorio.sbAtualizarStatusDuplicata(vObjAuxiliar)
                                End If
                                ' Records the bank's occurrence for every detail not already
                                ' settled, paid or not.
                                objRepositorio.sbAtualizarOcorrenciaRetorno(Detalhe)
                            Else
                                Detalhe.MotivoOcorrencia = "Título já encontra-se liquidado!"
                            End If
                        Next
                    Else
                        Throw New Exception("Sem dados para processar.")
                    End If
                Else
                    Throw New Exception("Banco não encontrado: " + p_strCodigoBanco)
                End If
            End If

            Return vDetalhes
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Prints a report of processed retorno details under a header with bank, agency and file name.
    ''' The list must have at least one element, because the header user is read from the first
    ''' entry.
    ''' </summary>
    Public Sub sbImprimirRetorno(ByVal p_strCodigoBanco As String, ByVal p_strCodAgencia As String, ByVal p_strCodConta As String, _
                                 ByVal p_strNomeArquivo As String, ByVal p_objDadosRetorno As List(Of clsDadosRetorno))
        Try
            Dim objBanco As clsDadosBanco = fnColetarDadosBanco(p_strCodigoBanco, p_strCodAgencia, p_strCodConta)

            Dim objDadosImpresso As New basImpArquivoRetorno
            Dim objDadosBase As basDadosImpArquivoRetorno

            objDadosImpresso = New basImpArquivoRetorno()
            ' The title joins the bank code, its description, the agency name and the file name
            ' given by the caller.
            objDadosImpresso.Cabecalho.Titulo = "Retorno Banco (Boletos) - " & objBanco.Codigo & " - " & objBanco.Descricao & " - " & objBanco.NomeAgencia & ". Arquivo: " & p_strNomeArquivo
            objDadosImpresso.Cabecalho.strRazaoSocialEmpresa = objBanco.RazaoSocialDaEmpresa
            objDadosImpresso.Cabecalho.strNomeSistema = "Elroro"
            objDadosImpresso.Cabecalho.strNomeModulo = "Financeiro"
            ' IIf evaluates both branches, so the null check only chooses which value is used and
            ' does not skip the property read.
            objDadosImpresso.Cabecalho.strNomeUsuario = IIf(p_objDadosRetorno(0).Usuario Is Nothing, "", p_objDadosRetorno(0).Usuario)

            ' One report row per detail, in input order.
            For Each item In p_objDadosRetorno
                objDadosBase = New basDadosImpArquivoRetorno()

                ' Every text column falls back to an empty string when the detail value is
                ' Nothing, so the report never receives Nothing.
                objDadosBase.txtRazaoSocialCliente = IIf(item.RazaoSocialCliente Is Nothing, "", item.RazaoSocialCliente)  'Razão Social
                objDadosBase.txtNumeroTitulo = IIf(item.NumeroDuplicata Is Nothing, "", item.NumeroDuplicata)
                objDadosBase.txtNossoNumero = IIf(item.NossoNumero Is Nothing, "", item.NossoNumero)
                objDadosBase.txtValor = IIf(item.ValorPago Is Nothing, "", item.ValorPago)
                objDadosBase.txtDataVencimento = IIf(item.DataVencimento Is Nothing, "", item.DataVencimento)
                objDadosBase.txtDataPagamento = IIf(item.DataPagamento Is Nothing, "", item.DataPagamento)
                objDadosBase.txtStatus = IIf(item.Status Is Nothing, "", item.Status)
                objDadosBase.txtMensagemRetorno = IIf(item.MotivoOcorrencia Is Nothing, "", item.MotivoOcorrencia)

                objDadosImpresso.Dados.Add(objDadosBase)
            Next

            'Chamada de Impressão
            Dim objRel As New negRelatorioImpArquivoRetorno
            ' Hands the assembled header and rows to the retorno report printer.
            objRel.sbImprimir(objDadosImpresso, False)


        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the bank account settings for the configured company and the given bank, agency and
    ''' account, and maps them into clsDadosBanco. Returns Nothing when no row matches; every caller
    ''' here turns that into an exception.
    ''' </summary>
    Public Function fnColetarDadosBanco(p_strCodBanco As String, p_strCodAgencia As String, p_strCodConta As String) As clsDadosBanco
        Try
            Dim vBanco As sa_cad_banco.basbanco
            Dim vAuxBanco As clsDadosBanco = Nothing

            ' The company always comes from Config.Empresa, not from a parameter, so only the
            ' current company's accounts are found.
            Dim vListaBancos As List(Of basbanco) = objNegBanco.fnConsulta01(Config.Empresa, _
                                                                             p_strCodBanco, _
                                                                             p_strCodAgencia, _
                                                                             p_strCodConta)

            If vListaBancos.Count > 0 Then
                ' When several rows match, only the first is used.
                vBanco = (From a In vListaBancos).First

                ' The company name, address and CNPJ start empty here. The object is then replaced
                ' by the one fnComplementarDadosBanco returns.
                vAuxBanco = New clsDadosBanco() With {.Empresa = vBanco.Empresa, _
                                                      .Codigo = vBanco.Codbco, _
                                                      .Descricao = vBanco.Nombco, _
                                                      .Agencia = vBanco.Codage, _
                                                      .DigitoAgencia = vBanco.Digage, _
                                                      .EspecieDocumento = vBanco.Especie, _
                                                      .NomeAgencia = vBanco.Nomage, _
                                                      .Conta = vBanco.Codcta, _
                                                      .DigitoConta = vBanco.Digcta, _
                                                      .Carteira = vBanco.Carteira, _
                                                      .NossoNumero = vBanco.Nossonum, _
                                                      .Moeda = vBanco.Moeda, _
                                                      .RazaoSocialDaEmpresa = "", _
                                                      .CodigoUsuarioRemessa = vBanco.CodigoUsuarioRemessa, _
                                                      .Lote = vBanco.Lote, _
                                                      .EnderecoDaEmpresa = "", _
                                                      .CnpjDaEmpresa = "", _
                                                      .Mensagem = vBanco.Mensagem, _
                                                      .TpMora = vBanco.TipoDeMora, _
                                                      .Mora = vBanco.Mora, _
                                                      .Multa = vBanco.Multa, _
                                                      .INSTRUCAO = vBanco.Instrucao, _
                                                      .TipoRemessa = vBanco.TipoRemessa, _
                                                      .IdCobr = vBanco.Idcobr, _
                                                      .PrazoProt = vBanco.Prazoprot}

                vAuxBanco = objRepositorio.fnComplementarDadosBanco(vAuxBanco)

                ' Account numbers stored with a check digit are cut at the first hyphen. For
                ' example, "12345-6" becomes "12345".
                If vAuxBanco.Conta.Contains("-") Then vAuxBanco.Conta = vAuxBanco.Conta.Substring(0, vAuxBanco.Conta.IndexOf("-"))

                ' A blank nosso número is replaced with 0.
                If vAuxBanco.NossoNumero.Trim = "" Then
                    vAuxBanco.NossoNumero = 0
                End If
            End If

            Return vAuxBanco
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Joins account settings and duplicate fields into the slip record that remessa generation
    ''' uses. The due-date factor is computed here from the duplicate's due date.
    ''' </summary>
    Public Function fnColetarDadosBoleto(p_objBanco As clsDadosBanco, p_objDuplicata As clsDuplicata) As clsDadosBoleto

        Try
            ' ValorDocumento and Valor both take the duplicate's face value. ValorLiquido takes
            ' whatever net value the duplicate already carries, which fnCalculaTotaisDuplicatas
            ' sets on consulted lists.
            Dim vDadosBoleto As New clsDadosBoleto() With {.Banco = p_objBanco.Codigo, _
                                                           .Moeda = p_objBanco.Moeda, _
                                                           .FatorVencimento = fnCalcularFatorVencimento(p_objDuplicata.DataVencimento), _
                                                           .Agencia = p_objBanco.Agencia, _
                                                           .Carteira = p_objBanco.Carteira, _
                                                           .NossoNumero = p_objDuplicata.NossoNumero, _
                                                           .Conta = p_objBanco.Conta, _
                                                           .DigitoConta = p_objBanco.DigitoConta, _
                                                           .ValorDocumento = p_objDuplicata.ValorDaDuplicata, _
                                                           .CodigoUsuarioRemessa = p_objBanco.CodigoUsuarioRemessa, _
                                                           .NumeroNotaFiscal = p_objDuplicata.NumeroDocumento, _
                                                           .RazaoSocialDoCliente = p_objDuplicata.RazSocialCliente, _
                                                           .Descricao = p_objDuplicata.DescTipoDuplicata, _
                                                           .NumeroDuplicata = p_objDuplicata.NumeroDuplicata, _
                                                           .Valor = p_objDuplicata.ValorDaDuplicata, _
                                                           .ValorLiquido = p_objDuplicata.ValorLiquido, _
                                                           .DataEmissao = p_objDuplicata.DataEmissao, _
                                                           .DataVencimento = p_objDuplicata.DataVencimento, _
                                                           .Observacao = "", _
                                                           .TipoCodigo = p_objDuplicata.CodigoTipoDuplicata, _
                                                           .CodigoDeBarras = p_objDuplicata.CodigoDebarras, _
                                                           .LinhaDigitavel = p_objDuplicata.LinhaDigitavel}

            ' The repository fills in the remaining fields for the account's company and returns
            ' the object that is used from here on.
            vDadosBoleto = objRepositorio.fncomplementarDadosBoleto(p_objBanco.Empresa, vDadosBoleto)

            Return vDadosBoleto
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lists duplicates for the configured company, either already printed or not yet printed, and
    ''' recomputes each one's net value before returning.
    ''' </summary>
    Public Function fnConsultarDuplicatas(p_objFiltros As clsFiltrosBoleto, p_blnImpressos As Boolean) As List(Of clsDuplicata)
        Try
            Dim lstDuplicatas As New List(Of clsDuplicata)

            If p_blnImpressos Then
                lstDuplicatas = objRepositorio.fnConsultarTitulosImpressos(Config.Empresa, p_objFiltros)
            Else
                lstDuplicatas = objRepositorio.fnConsultarTitulos(Config.Empresa, p_objFiltros)
            End If

            lstDuplicatas = fnCalculaTotaisDuplicatas(lstDuplicatas)

            Return lstDuplicatas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets ValorLiquido on each duplicate in place and returns the same list instance. Net value
    ''' is face value minus conditional discount, discount, rebate and other deductions, plus other
    ''' additions, minus the partial amount. Fine, interest and daily late charge are added only
    ''' when overdue. For example, 1000 − 50 + 10 − 100 = 860, and an overdue duplicate with 20 + 5
    ''' + 3 in charges gets 888.
    ''' </summary>
    Public Function fnCalculaTotaisDuplicatas(p_objDuplicatas As List(Of clsDuplicata)) As List(Of clsDuplicata)
        Try
            Dim lstDuplicatas = p_objDuplicatas
            Dim val_Descontos As Double
            Dim val_Acrescimos As Double

            For Each item In lstDuplicatas
                val_Descontos = item.DescontoCondcional + item.Desconto + item.Abatimento + item.OutrasDeducoes
                val_Acrescimos = item.Multa + item.Juros + item.MoraDia

                item.ValorLiquido = CDbl(item.ValorDaDuplicata) - val_Descontos
                item.ValorLiquido += item.OutrosAcrecimos
                item.ValorLiquido -= item.ValorParcial

                ' Both sides are fixed-width yyyyMMdd strings, so string order matches date order.
                ' A duplicate due today does not count as overdue.
                If Date.Parse(item.DataVencimento).ToString("yyyyMMdd") < Now.ToString("yyyyMMdd") Then
                    item.ValorLiquido += val_Acrescimos
                End If

                ' Rounds the result to two decimal places through FormatNumber before storing it
                ' back.
                item.ValorLiquido = FormatNumber(item.ValorLiquido, 2)
            Next

            Return lstDuplicatas

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns the duplicate types defined for the configured company.
    ''' </summary>
    Public Function fnConsultarTiposDeDuplicatas() As List(Of clsTipoDuplicata)
        Try
            Dim lstTiposDuplicatas As New List(Of clsTipoDuplicata)

            lstTiposDuplicatas = objRepositorio.fnConsultarTiposDeTitulos(Config.Empresa)

            Return lstTiposDuplicatas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the extract sequence number the repository holds for one duplicate, identified by
    ''' company, type code and number.
    ''' </summary>
    Public Function fnBuscarSequencialDoExtrato(p_intEmpresa As Integer, p_intTipoCodigo As Integer, p_strNumeroDuplicata As String) As Integer
        Try
            Return objRepositorio.fnBuscarSequencialDeRegistroExtrato(p_intEmpresa, p_intTipoCodigo, p_strNumeroDuplicata)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Lists remessa candidates for the configured company; the result feeds the clsBoletoRemessa
    ''' overload of sbGerarRemessa.
    ''' </summary>
    Public Function fnConsultarBoletosRemessas(p_objFiltros As clsFiltrosRemessa) As List(Of clsBoletoRemessa)
        Try
            Return objRepositorio.fnConsultarBoletosRemessa(Config.Empresa, p_objFiltros)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Due-date factor: days from 7 Oct 1997 (the VB literal is month/day/year). Example: 3 Jul
    ''' 2000 gives 1000. Earlier dates give negative values. The factor has four digits: after 9999
    ''' (21 Feb 2025) it starts again at 1000, so 22 Feb 2025 gives 1000.
    ''' </summary>
    Private Function fnCalcularFatorVencimento(p_dtaData As Date) As Long
        Try
            Dim dataBase As Date = #10/7/1997#

            ' DateDiff with DateInterval.Day counts day boundaries between the two dates, so the
            ' time of day has no effect.
            Dim lngFator As Long = DateDiff(DateInterval.Day, dataBase, p_dtaData)
            ' Worked values: 9999 stays 9999, 10000 gives 1000, 10005 gives 1005, and 19000 gives
            ' 0 + 1000 = 1000 again. Results above 9999 therefore always fall between 1000 and
            ' 9999.
            If lngFator > 9999 Then lngFator = (lngFator - 10000) Mod 9000 + 1000
            Return lngFator
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Friend entry point for the bank implementations: builds the printable slip and either saves
    ''' it as a PDF at p_strCaminho or sends it to the printer.
    ''' </summary>
    Friend Sub sbImprimir(p_intCodigoDoCliente As Integer, p_objBoleto As clsBoletoImp, p_strCaminho As String, p_blnSalvarEmPdf As Boolean)
        Try
            Dim vImp As New negRelatorioBoletoSimples

            Dim objDados As basBoletoSimples = fnMontaDadosBoletoImpressao(p_intCodigoDoCliente, p_objBoleto)

            If p_blnSalvarEmPdf Then
                vImp.sbGerarPDF(objDados, p_strCaminho)
            Else
                vImp.sbImprimir(objDados, False)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps one clsBoletoImp into a one-row basBoletoSimples. The bank is chosen by testing the
    ''' trimmed code with Contains, in the order 104, 033, 001, 341, 237, 399, 004, and the first
    ''' match wins. A code that matches none leaves the bank, the payment place and the bank code
    ''' unset.
    ''' </summary>
    Private Function fnMontaDadosBoletoImpressao(p_intCodigoDoCliente As Integer, _
                                                 p_objBoleto As clsBoletoImp) As basBoletoSimples
        Try
            Dim objDados As New basBoletoSimples

            objDados.Cabecalho.SubsBeneficiarioCNPJ = p_objBoleto.CnpjBeneficiario
            objDados.Cabecalho.SubsBeneficiarioNome = p_objBoleto.RazaoSocialBeneficiario
            objDados.Cabecalho.SubsBeneficiarioEndereco = p_objBoleto.EnderecoBeneficiario

            objDados.Dados.Add(New basDadosBoletoSimples)

            If p_objBoleto.CodigoDoBanco.Trim.Contains("104") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.CaixaEconomica
                objDados.Dados(0).LocalPagamento = "PAGAR PREFERENCIALMENTE NA CAIXA ECONOMICA FEDERAL OU LOTERICAS"
                ' The printed bank code is the code plus a fixed suffix per bank. For example,
                ' "104" becomes "104-0" and "237" becomes "237-2".
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-0"
            ElseIf p_objBoleto.CodigoDoBanco.Trim.Contains("033") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.Santander
                objDados.Dados(0).LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO SANTANDER"
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-7"
            ElseIf p_objBoleto.CodigoDoBanco.Trim.Contains("001") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.BancoBrasil
                objDados.Dados(0).LocalPagamento = "PAGÁVEL EM QUALQUER BANCO"
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-9"
            ElseIf p_objBoleto.CodigoDoBanco.Trim.Contains("341") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.Itau
                objDados.Dados(0).LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO ITAÚ"
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-7"
            ElseIf p_objBoleto.CodigoDoBanco.Trim.Contains("237") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.Bradesco
                objDados.Dados(0).LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO BRADESCO"
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-2"
            ElseIf p_objBoleto.CodigoDoBanco.Trim.Contains("399") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.HSBC
                objDados.Dados(0).LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO HSBC"
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-9"
            ElseIf p_objBoleto.CodigoDoBanco.Trim.Contains("004") Then
                objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.BancoDoNordeste
                objDados.Dados(0).LocalPagamento = "ATÉ O VENCIMENTO PAGUE PREFERENCIALMENTE NO BANCO DO NORDESTE, APÓS O VENCIMENTO PAGUE SOMENTE NO BANCO DO NORDESTE"
                objDados.Dados(0).CodigoBanco = p_objBoleto.CodigoDoBanco.Trim + "-3"
            End If

            ' The second bank-code field is copied only after the selection above, so it always
            ' matches the first.
            objDados.Dados(0).CodigoBanco2 = objDados.Dados(0).CodigoBanco

            objDados.Dados(0).VencimentoRecibo = Globais.fnFormatarData(p_objBoleto.DataVencimento)
            objDados.Dados(0).VencimentoSacador = Globais.fnFormatarData(p_objBoleto.DataVencimento)

            ' A non-empty CodigoCedente is printed as it is. Otherwise the field is "agency-digit
            ' / account-digit"; for example, 1234, 5, 6789 and 0 give "1234-5 / 6789-0". Because
            ' IIf evaluates both arguments, the agency and account fields are read even when
            ' CodigoCedente is used.
            objDados.Dados(0).AgenciaCodigoBeneficiarioRecibo = IIf(p_objBoleto.CodigoCedente <> "", p_objBoleto.CodigoCedente, p_objBoleto.Agencia.Trim + "-" + p_objBoleto.DigitoAgencia + " / " +
                                                         p_objBoleto.CodigoDaConta.Trim + "-" + p_objBoleto.DigitoDaConta)
            objDados.Dados(0).AgenciaCodigoBeneficiarioSacador = objDados.Dados(0).AgenciaCodigoBeneficiarioRecibo

            ' With a numeric carteira, Banco do Nordeste prints the nosso número left-padded to
            ' seven digits, a hyphen and the check digit ("123" with DV "4" gives "0000123-4").
            ' Other banks print the unformatted value, trimmed.
            If IsNumeric(p_objBoleto.CodigioCarteira.Trim) Then
                If objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.BancoDoNordeste Then
                    objDados.Dados(0).NossoNumeroRecibo = p_objBoleto.NossoNumero.PadLeft(7, "0") & "-" & p_objBoleto.DigitoVerificador
                Else
                    objDados.Dados(0).NossoNumeroRecibo = p_objBoleto.NossoNumeroNaoFormatado.Trim
                End If

            ElseIf objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.Santander Then
                ' With a non-numeric carteira, Santander prints the number and its check digit
                ' joined with no separator.
                objDados.Dados(0).NossoNumeroRecibo = p_objBoleto.NossoNumero + p_objBoleto.DigitoVerificador
            ElseIf objDados.Cabecalho.Banco = basCabecalhoBoletoSimples.enm_Bancos.BancoDoNordeste Then
                objDados.Dados(0).NossoNumeroRecibo = p_objBoleto.NossoNumero.PadLeft(7, "0") & "-" & p_objBoleto.DigitoVerificador & IIf(p_objBoleto.CodigioCarteira.Trim <> "" AndAlso IsNumeric(p_objBoleto.CodigioCarteira.Trim), "    " + p_objBoleto.CodigioCarteira.Trim, "")
            Else
                objDados.Dados(0).NossoNumeroRecibo = p_objBoleto.NossoNumero
            End If
            ' Receipt and payer sections always show the same nosso número.
            objDados.Dados(0).NossoNumeroSacador = objDados.Dados(0).NossoNumeroRecibo

            ' Both amount fields show the net value, not the face value.
            objDados.Dados(0).ValorDocumentoRecibo = Globais.fnFormataValor(p_objBoleto.ValorLiquido)
            objDados.Dados(0).ValorDocumentoSacador = Globais.fnFormataValor(p_objBoleto.ValorLiquido)

            objDados.Dados(0).ValorDescontoSacador = ""
            objDados.Dados(0).ValorMoraSacador = ""
            objDados.Dados(0).ValorCobradoSacador = ""

            objDados.Dados(0).DataDocumentoSacador = Globais.fnFormatarData(p_objBoleto.DataEmissao)
            objDados.Dados(0).NumeroDocumentoRecibo = p_objBoleto.NumeroDuplicata
            objDados.Dados(0).NumeroDocumentoSacador = p_objBoleto.NumeroDuplicata
            ' The document species is fixed to "DM" and acceptance to "N" for every slip.
            objDados.Dados(0).EspecieDocumentoSacador = "DM"
            objDados.Dados(0).AceiteSacador = "N"

            objDados.Dados(0).DataProcesamentoSacador = Globais.fnFormatarData(p_objBoleto.DataEmissao)

            ' The carteira is printed with a fixed "-019" suffix whatever the bank.
            objDados.Dados(0).CarteiraSacador = p_objBoleto.CodigioCarteira + "-019"
            objDados.Dados(0).EspecieSacador = "R$"
            objDados.Dados(0).QuantidadeSacador = ""
            objDados.Dados(0).ValorUnitarioSacador = ""

            ' The four instruction lines are joined with CR/LF into one block.
            objDados.Dados(0).InstrucoesSacador = p_objBoleto.Instrucao01 + vbCrLf +
                                                    p_objBoleto.Instrucao02 + vbCrLf +
                                                    p_objBoleto.Instrucao03 + vbCrLf +
                                                    p_objBoleto.Instrucao04

            objDados.Dados(0).LinhaDigitavel = fnFormatalinhaDigitavel(p_objBoleto.LinhaDigitavel)
            objDados.Dados(0).CodigoDeBarras0 = p_objBoleto.CodigoDeBarra

            ' The payer line is the trimmed client name followed by the formatted CPF/CNPJ; the
            ' payer section reuses the same text.
            objDados.Dados(0).PagadorSacador = p_objBoleto.RazaoSocialDoCliente.Trim + " - " + Globais.fnFormataCPFouCNPJ(p_objBoleto.CPFDoCliente)
            objDados.Dados(0).PagadorPagador = objDados.Dados(0).PagadorSacador.Trim

            ' Street, number, district, city, state and postal code are joined with ", " and " -
            ' ". Each part except the postal code is trimmed, so each must be non-null.
            objDados.Dados(0).EnderecoPagador = p_objBoleto.EnderecoDoCliente.Trim + ", " +
                                                p_objBoleto.NumeroDoCliente.Trim + " - " +
                                                p_objBoleto.BairroDoCliente.Trim + " - " +
                                                p_objBoleto.CidadeDoCliente.Trim + " - " +
                                                p_objBoleto.UFDoCliente.Trim + " - " +
                                                p_objBoleto.CEPDoCliente

            Return objDados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Pads the digitable line with trailing zeros or cuts it to 47 characters, then groups it as
    ''' 5.5 5.6 5.6 1 14. A 44-character input gets three zeros at the end. The output is always 54
    ''' characters, and a Nothing input becomes all zeros.
    ''' </summary>
    Private Function fnFormatalinhaDigitavel(ByVal linhaDigitavel As String) As String
        Try
            linhaDigitavel = Left(linhaDigitavel & New String("0"c, 47), 47)

            Return linhaDigitavel.Substring(0, 5) & "." & linhaDigitavel.Substring(5, 5) & " " & _
                       linhaDigitavel.Substring(10, 5) & "." & linhaDigitavel.Substring(15, 6) & " " & _
                       linhaDigitavel.Substring(21, 5) & "." & linhaDigitavel.Substring(26, 6) & " " & _
                       linhaDigitavel.Substring(32, 1) & " " & _
                       linhaDigitavel.Substring(33, 14)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads a printable slip for a title id through the repository and applies the bank header,
    ''' payment place and bank-code suffix to the first data row only. Unlike
    ''' fnMontaDadosBoletoImpressao, this map includes 422 and not 004, and its Banco do Brasil text
    ''' differs.
    ''' </summary>
    Public Function fnConsultaDuplicatasCorporate(p_intEmpresa As Integer, p_strIdTitulo As String) As basBoletoSimples
        Dim p_objBoleto As basBoletoSimples
        Try
            ' The new instance is replaced right away by the repository result, which is what gets
            ' checked and returned.
            p_objBoleto = New basBoletoSimples
            p_objBoleto = objRepositorio.fnConsultaTituloCorporate(p_intEmpresa, p_strIdTitulo)

            ' When the repository returns no rows, the object comes back unchanged with no bank
            ' mapping applied.
            If p_objBoleto.Dados.Count > 0 Then
                If p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("104") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.CaixaEconomica
                    p_objBoleto.Dados.First.LocalPagamento = "PAGAR PREFERENCIALMENTE NA CAIXA ECONOMICA FEDERAL OU LOTERICAS"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-0"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                ElseIf p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("033") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.Santander
                    p_objBoleto.Dados.First.LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO SANTANDER"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-7"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                ElseIf p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("001") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.BancoBrasil
                    p_objBoleto.Dados.First.LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO DO BRASIL"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-9"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                ElseIf p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("341") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.Itau
                    p_objBoleto.Dados.First.LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO ITAÚ"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-7"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                ElseIf p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("237") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.Bradesco
                    p_objBoleto.Dados.First.LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO BRADESCO"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-2"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                ElseIf p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("399") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.HSBC
                    p_objBoleto.Dados.First.LocalPagamento = "PAGAR PREFERENCIALMENTE NO BANCO HSBC"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-9"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                ElseIf p_objBoleto.Dados.First.CodigoBanco.Trim.Contains("422") Then
                    p_objBoleto.Cabecalho.Banco = sa_glo_ImpressaoServer.basCabecalhoBoletoSimples.enm_Bancos.Safra
                    p_objBoleto.Dados.First.LocalPagamento = "PAGÁVEL EM QUALQUER BANCO DO SISTEMA DE COMPENSAÇÃO"
                    p_objBoleto.Dados.First.CodigoBanco = p_objBoleto.Dados.First.CodigoBanco.Trim + "-7"
                    p_objBoleto.Dados.First.CodigoBanco2 = p_objBoleto.Dados.First.CodigoBanco
                End If

                ' The digitable line is regrouped with the same 5.5 5.6 5.6 1 14 layout used for
                ' printed slips.
                p_objBoleto.Dados.First.LinhaDigitavel = formatalinhaDigitavel(p_objBoleto.Dados.First.LinhaDigitavel)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return p_objBoleto
    End Function

    ''' <summary>
    ''' Same padding and grouping as fnFormatalinhaDigitavel. Here the string "0" is converted to
    ''' the fill character, and there is no Try block, so errors go straight to the caller.
    ''' </summary>
    Private Function formatalinhaDigitavel(linhaDigitavel As String) As String
        linhaDigitavel = Left(linhaDigitavel & New String("0", 47), 47)
        Return linhaDigitavel.Substring(0, 5) & "." & linhaDigitavel.Substring(5, 5) & " " & _
                                    linhaDigitavel.Substring(10, 5) & "." & linhaDigitavel.Substring(15, 6) & " " & _
                                    linhaDigitavel.Substring(21, 5) & "." & linhaDigitavel.Substring(26, 6) & " " & _
                                    linhaDigitavel.Substring(32, 1) & " " & _
                                    linhaDigitavel.Substring(33, 14)
    End Function

#Region "Propriedades"
    ''' <summary>
    ''' These properties expose the instances created in the constructor, so changes made through
    ''' them are seen by this class's own methods.
    ''' </summary>
    Public ReadOnly Property NegocioBoleto As negBoleto
        Get
            Return Me.objNegBoleto
        End Get
    End Property

    Public ReadOnly Property NegocioRemessa As negRemessa
        Get
            Return Me.objNegRemessa
        End Get
    End Property

    Public ReadOnly Property NegocioBanco As sa_cad_banco.negbanco
        Get
            Return Me.objNegBanco
        End Get
    End Property
#End Region
End Class
