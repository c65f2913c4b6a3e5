' Builds the receivable credits (basCredito) for one basNFCEExtendida document by splitting its
' basCaixa transactions into groups by transaction type and handling each group in a fixed order.
' Cash-like groups are summed into a single credit each, boleto and credit card transactions are
' split into instalments using a due-date plan read through objRepositorio, and each cheque
' becomes its own credit. Every credit gets a Numdup key, the document's Seqdoc, an XML snapshot
' from basXmlCupom and the status "PENDENTE". The counter mSeqTrans is shared by every group, so
' the order of the blocks decides the suffixes. The cheque-a-prazo group also writes a basTBDOCCF
' record at once, while the credits are persisted only at the end and then returned.
Imports System.Windows.Documents
Imports sa_cad_CadastroGeral.Interfaces
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports sa_cad_fornecedor.basCliFor
Imports sa_cad_fornecedor.basFornecedor
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_cad_Vendedor
Imports sa_glo_Componentes
Imports sa_glo_PaisesCidades
Imports sa_log_AtendimentoCliente
Imports sa_log_AtendimentoCliente.NegAtendimento
Imports sa_log_AtendimentoCliente.Interfaces
Imports sa_log_Credito
Imports sa_log_Documento
Imports sa_log_Pagamento
Imports sa_pdv_PDV
Imports sa_pdv_PDV.basTransacao
Imports sa_pdv_PDV.Interfaces
Imports sa_pdv_Recebimento
Imports sa_pdv_Recebimento.basCaixa
Imports sa_seg_Seguranca
Imports sa_glo_FuncoesGlobais
Imports Configuracao

Partial Public Class negNFCE
    ''' <summary>
    ''' Returns every credit it built, after persisting each one. If the document has no
    ''' transactions, nothing is built or persisted and an empty list is returned. The list is
    ''' filled in this order: cash, cash receipt, cheque a prazo, boleto, credit card, cheques,
    ''' other credit, conditional sale, payment forecast, conditional purchase.
    ''' </summary>
    Public Function fnCriaTBCRE(p_objNFCE As basNFCEExtendida) As List(Of basCredito)
        ' Any exception is rethrown to the caller. A cheque-a-prazo basTBDOCCF record or credits
        ' already persisted before the failure are not rolled back here.
        Try
            ' Holds the Sangria and Pagamento transactions. Their total is taken off the cash
            ' total before the cash credit is built.
            Dim mDebito As List(Of basCaixa)
            Dim mDinheiro As List(Of basCaixa)
            Dim mRecebimentoDinheiro As List(Of basCaixa)
            Dim mChequeAPrazo As List(Of basCaixa)
            Dim mBoleto As List(Of basCaixa)
            Dim mCartaoCredito As List(Of basCaixa)
            Dim mCartaoDebito As List(Of basCaixa)
            Dim mCheque As List(Of basCaixa)
            Dim mOutroRecebimento As List(Of basCaixa)
            Dim mCondicionalVenda As List(Of basCaixa)
            Dim mPrevisaoPagamento As List(Of basCaixa)
            Dim mCondicionalCompra As List(Of basCaixa)
            ' Rebuilt for each credit or group, so its XML reflects only the payment currently
            ' being handled.
            Dim xmlCupom As basXmlCupom
            ' Due date for the current boleto or card instalment. It is set again on every pass
            ' through the plan entries.
            Dim dataBase As Date
            ' The due-date plan for one boleto or card transaction, as returned by
            ' fnBuscaVencimentoPlano for its Empresa and Codigoplano. Instalment numbers, dates
            ' and the count of entries all come from it.
            Dim mListPlanos As List(Of basPlanoVencimento)
            ' Running remainder of one boleto or card transaction's value. It is reset per
            ' transaction, lowered by each equal share, and whatever is left is given to the
            ' entries that take the remainder.
            Dim mSaldo As Double
            ' Aggregate for one summed group: a Clone of the group's first transaction with its
            ' value reset to 0, then increased by each member. It stays Nothing when the group is
            ' empty, and the group then adds no credit.
            Dim mClone As basCaixa
            ' Running suffix for Numdup. It is shared across groups and raised after every credit
            ' that uses it, so suffixes stay unique within one document. Credit card credits
            ' neither use it nor raise it.
            Dim mSeqTrans As Integer
            ' Collects every credit built. It is persisted item by item and returned at the end.
            Dim mListEnvio As New List(Of basCredito)

            ' With no transactions, every group is skipped and the method returns an empty list.
            If p_objNFCE.Transacoes.Count > 0 Then
                mSeqTrans = 1
                p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyRecebimento Or Trans.Tipotransacao = enmTipoTransacao.rcvMoneyDebito)
                ' Each FindAll below returns a new list that keeps the original order. A
                ' transaction lands in a group only if its Tipotransacao matches that group's
                ' filter.
                mDebito = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneySangria Or Trans.Tipotransacao = enmTipoTransacao.rcvMoneyPagamento)
                mDinheiro = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyDinheiro)
                ' Plain, gift and third-party cheques share one list. The XML type later tells
                ' plain cheques apart from the other two.
                mCheque = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyCheque Or Trans.Tipotransacao = enmTipoTransacao.rcvMoneyChequePresente Or Trans.Tipotransacao = enmTipoTransacao.rcvMoneyChequeTerceiro)
                mCartaoCredito = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyCartaoCredito)
                mCartaoDebito = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyCartaoDebito)
                mRecebimentoDinheiro = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyRecebimentoDinheiro)
                mChequeAPrazo = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyChequeAPrazo)
                mBoleto = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyBoleto)
                mOutroRecebimento = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyOutroCredito)
                mPrevisaoPagamento = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyPrevisaoPagamento)
                mCondicionalVenda = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyCondicionalVenda)
                mCondicionalCompra = p_objNFCE.Transacoes.FindAll(Function(Trans As basCaixa) Trans.Tipotransacao = enmTipoTransacao.rcvMoneyCondicionalCompra)

                'Somar o total de dinheiro, pois, o troco é deduzido no mesmo
                mClone = Nothing
                ' Only the first cash transaction is cloned, so the cash credit carries its
                ' Sequencial, Codigotransacao, Codigoplano and Tipotransacao. Example: cash of
                ' 50.00 and 30.00 gives one clone worth 80.00.
                If mDinheiro.Count > 0 Then
                    mClone = mDinheiro.First.Clone
                    mClone.Valortransacao = 0
                End If
                ' If mDinheiro is empty the loop body never runs, so the Nothing clone is never
                ' touched.
                For Each mTrans As basCaixa In mDinheiro
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                Dim mSoma As basCaixa = Nothing
                ' The Sangria/Pagamento total is built the same way, as a zeroed clone of the
                ' first debit plus each debit's value.
                If mDebito.Count > 0 Then
                    mSoma = mDebito(0).Clone
                    mSoma.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mDebito
                    mSoma.Valortransacao += mTrans.Valortransacao
                Next
                ' Netting happens only when both cash and debits exist. Debits with no cash
                ' produce no credit. Cash with no debits keeps its plain sum.
                If Not mClone Is Nothing And Not mSoma Is Nothing Then
                    ' Both totals are turned into two-decimal text by fnFormataValor, commas are
                    ' stripped, each is converted to Double, and the difference is divided by 100
                    ' to give the net cash value of the credit.
                    mClone.Valortransacao = ((CDbl(Globais.fnFormataValor(mClone.Valortransacao, 2).Replace(",", "")) - CDbl(Globais.fnFormataValor(mSoma.Valortransacao, 2).Replace(",", ""))) / 100)
                End If
                If Not mClone Is Nothing Then
                    ' A credit is built by adding a new basCredito and filling the list's Last
                    ' item, so each property assignment below targets the credit just added.
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    ' Numped is the coupon number turned into a number by fnToDbl.
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    ' Summed groups always give a single instalment, number 1, due on the
                    ' document's start date.
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    ' The Numdup key is the PDV number padded to 3 digits, then the coupon number
                    ' padded to 8, then "_" and the counter. Example: PDV 5, coupon "1234",
                    ' counter 1 gives "00500001234_1". For RecebimentosDiversos the document Id
                    ' takes the place of the coupon number.
                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    ' Raised only after the key is built, so the next credit gets the next suffix.
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc

                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.Dinheiro
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    ' The XML snapshot records the type, the transaction type and the plan code of
                    ' the aggregate. The other groups repeat this pattern with their own
                    ' enmTipoXmlCupom value.
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                End If

                mClone = Nothing
                ' Cash receipts are summed the same way as cash, but no debits are taken off them.
                If mRecebimentoDinheiro.Count > 0 Then
                    mClone = mRecebimentoDinheiro(0).Clone
                    mClone.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mRecebimentoDinheiro
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                If Not mClone Is Nothing Then
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc

                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.RecebimentoDinheiro
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                End If


                mClone = Nothing
                ' The document record and its business object are created whether or not any
                ' cheque-a-prazo transactions exist. They are used only when there are some.
                Dim mTBDOCCF As New basTBDOCCF
                Dim mNegTBDOCCF As New negTBDOCCF(Config.Empresa, Config.Usuario)
                ' Cheques a prazo are summed into one credit. Unlike the other summed groups, they
                ' also produce one basTBDOCCF document.
                If mChequeAPrazo.Count > 0 Then
                    mClone = mChequeAPrazo(0).Clone
                    mClone.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mChequeAPrazo
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                If Not mClone Is Nothing Then
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc

                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.ChequeAPrazo
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial

                    Dim mNegFormasDePagamento As New NegFormasDePagamento(Config.Empresa, Config.Usuario)
                    Dim mListaFormasDePagamento As New List(Of basFormasDePagamento)
                    ' Looks up the payment forms for the aggregate's transaction code. Only the
                    ' first result is used, for Tppagrec below. An empty result makes First throw,
                    ' which aborts the whole method.
                    mListaFormasDePagamento = mNegFormasDePagamento.fnConsulta01(Config.Empresa, mClone.Codigotransacao)

                    mTBDOCCF = New basTBDOCCF
                    ' Copies the credit just built into the document record, so its Numdup,
                    ' Numparcela, Seqtrans and Valor match the cheque-a-prazo credit.
                    With mTBDOCCF

                        .Empresa = Config.Empresa
                        .Codigo = p_objNFCE.Cliente
                        .Codtrans = mClone.Codigotransacao
                        .Dataabert = p_objNFCE.Datainicio
                        ' The change and insert stamps use today's date as yyyyMMdd and the time
                        ' as HHmmss. The issue and opening dates come from the document's
                        ' Datainicio.
                        .Dtatu = Now.ToString("yyyyMMdd")
                        .Dtemiss = p_objNFCE.Datainicio
                        .Dtinc = Now.ToString("yyyyMMdd")
                        .Hratu = Now.ToString("HHmmss")
                        .Hrinc = Now.ToString("HHmmss")
                        .Idtitulo = 0
                        .Idtitulosub = 0
                        .Numcupom = p_objNFCE.Numnfce
                        .Ncupomimp = p_objNFCE.Id
                        .Numdup = mListEnvio.Last.Numdup
                        .Numparcela = mListEnvio.Last.Numparc
                        .Numpdv = p_objNFCE.Numeropdv
                        .Seq = p_objNFCE.Seqdoc
                        .Seqtrans = mClone.Sequencial
                        ' The record starts with an open instalment, an open and issued document,
                        ' not converted and not selected.
                        .Sitparcela = eSitPagamento.Aberta
                        .Status = eDocumentoStatus.Aberto
                        .Statuscnv = eDocStatusConv.NaoConvertido
                        .Statusdoc = eDocStatus.Emitido
                        .Statussel = eSelecao.NaoSelecionado
                        .Tpcodigo = mClone.Codigoplano
                        .Tpdup = eDuplicata.ReceberCartao
                        .Tppagrec = mListaFormasDePagamento.First.Tppagrec
                        .Valor = mClone.Valortransacao
                    End With
                    ' Persisted at once, inside this block. Unlike the credits, it does not wait
                    ' for the final loop.
                    mNegTBDOCCF.sbPersistir(mTBDOCCF)
                End If

                ' Each boleto transaction is handled on its own, not summed. It gives one credit
                ' per plan entry, plus a summary credit when it has more than one instalment.
                If mBoleto.Count > 0 Then
                    For p_seq = 0 To mBoleto.Count - 1
                        xmlCupom = New basXmlCupom
                        xmlCupom.Tipo = enmTipoXmlCupom.Boleto
                        xmlCupom.CodPlan = mBoleto(p_seq).Codigoplano
                        xmlCupom.Boleto = New basCupomBoleto
                        xmlCupom.Boleto.QtdParcelas = mBoleto(p_seq).Qtdparcelas
                        xmlCupom.TpPagRec = mBoleto(p_seq).Tipotransacao
                        ' The plan is read per transaction, because each boleto can have its own
                        ' Codigoplano.
                        mListPlanos = objRepositorio.fnBuscaVencimentoPlano(mBoleto(p_seq).Empresa, mBoleto(p_seq).Codigoplano)
                        dataBase = Globais.fnConverterData(p_objNFCE.Datainicio)
                        ' The remainder starts at this boleto's full value, so each boleto is
                        ' split on its own.
                        mSaldo = mBoleto(p_seq).Valortransacao
                        ' One credit per plan entry, so the number of credits follows the plan's
                        ' length, not QtdParcelas.
                        For Each nfPagamentosPlano In mListPlanos
                            mListEnvio.Add(New basCredito)

                            ' A plan entry with Dias = 0 uses its own fixed date VENC. Otherwise
                            ' the due date is the document start date plus Dias. Example: start
                            ' date plus 30 days for Dias = 30.
                            If nfPagamentosPlano.Dias = 0 Then

                                dataBase = Globais.fnConverterData(nfPagamentosPlano.VENC)
                            Else
                                dataBase = Globais.fnConverterData(p_objNFCE.Datainicio).AddDays(nfPagamentosPlano.Dias)
                            End If

                            mListEnvio.Last.Empresa = p_objNFCE.Empresa
                            mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                            ' The instalment number is the entry's position in the plan plus one,
                            ' so the first entry is instalment 1.
                            mListEnvio.Last.Numparc = (mListPlanos.IndexOf(nfPagamentosPlano) + 1)
                            mListEnvio.Last.Dataparc = Globais.fnConverterData(dataBase)

                            ' Plan entries whose position is below QtdParcelas - 1 get an equal
                            ' share. Every other entry gets whatever is left in mSaldo, so the
                            ' instalments add up to the transaction value. For example, 100.00 in
                            ' 3 instalments with shares of 33.33 gives 33.33, 33.33 and 34.34 is
                            ' not possible; the last one is 100.00 - 66.66 = 33.34.
                            If mListPlanos.IndexOf(nfPagamentosPlano) < xmlCupom.Boleto.QtdParcelas - 1 Then
                                ' The equal share is the total over QtdParcelas, rounded to two
                                ' places by fnFormataValor. Example: 50.00 in 3 gives 16.67, 16.67
                                ' and then the remainder 16.66.
                                mListEnvio.Last.Valparc = Globais.fnToDbl(Globais.fnFormataValor(mBoleto(p_seq).Valortransacao / xmlCupom.Boleto.QtdParcelas, 2))
                                mSaldo -= mListEnvio.Last.Valparc
                            Else
                                ' mSaldo is lowered only in the equal-share branch, so every entry
                                ' at or after position QtdParcelas - 1 gets the same remaining
                                ' value.
                                mListEnvio.Last.Valparc = mSaldo
                            End If

                            mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                            If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                                ' Boleto keys add the transaction's Sequencial after the counter.
                                ' Example: "00500001234_3_2" for counter 3 and Sequencial 2.
                                mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans & "_" & mBoleto(p_seq).Sequencial
                            Else
                                mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans & "_" & mBoleto(p_seq).Sequencial
                            End If
                            ' The counter rises once per instalment, so each instalment gets its
                            ' own key.
                            mSeqTrans += 1
                            mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                            ' Every instalment of one boleto stores the same XML, built once
                            ' before the loop.
                            mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                            mListEnvio.Last.Statusvertis = "PENDENTE"
                            mListEnvio.Last.Sequenciatrans = mBoleto(p_seq).Sequencial
                            mListEnvio.Last.Codtrans = mBoleto(p_seq).Codigotransacao
                        Next
                        ' For more than one instalment, an extra credit with Numparc 0 carries the
                        ' boleto's full value. It is due on the start date plus the first plan
                        ' entry's Dias. An empty plan makes First throw here.
                        If xmlCupom.Boleto.QtdParcelas > 1 Then
                            mListEnvio.Add(New basCredito)
                            dataBase = Globais.fnConverterData(p_objNFCE.Datainicio).AddDays(mListPlanos.First.Dias)
                            mListEnvio.Last.Empresa = p_objNFCE.Empresa
                            mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                            mListEnvio.Last.Numparc = 0
                            mListEnvio.Last.Dataparc = Globais.fnConverterData(dataBase)
                            ' p_seq is still the current boleto's index, because this block sits
                            ' inside the For loop over mBoleto.
                            mListEnvio.Last.Valparc = mBoleto(p_seq).Valortransacao
                            mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                            mListEnvio.Last.Sequenciatrans = mBoleto(p_seq).Sequencial
                            mListEnvio.Last.Codtrans = mBoleto(p_seq).Codigotransacao
                            If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                                mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans & "_" & mBoleto(p_seq).Sequencial
                            Else
                                mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans & "_" & mBoleto(p_seq).Sequencial
                            End If
                            ' The summary credit takes its own counter value, after those of the
                            ' instalments.
                            mSeqTrans += 1
                            mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                            mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                            mListEnvio.Last.Statusvertis = "PENDENTE"

                            mListEnvio.Last.Sequenciatrans = mBoleto(p_seq).Sequencial
                        End If
                    Next
                End If

                ' Each credit card transaction is handled on its own. The branch depends on
                ' TipoFianciamento, trimmed and upper-cased: "L" makes instalments plus a
                ' full-value entry, "A" makes one entry on the plan's first due date, and anything
                ' else makes one entry on the start date.
                If mCartaoCredito.Count > 0 Then
                    For Each Trans In mCartaoCredito
                        xmlCupom = New basXmlCupom
                        xmlCupom.Tipo = enmTipoXmlCupom.CartaoCredito
                        xmlCupom.CodPlan = Trans.Codigoplano
                        ' One card entry is added per XML, so First and Last below both point to
                        ' this transaction's card data.
                        xmlCupom.Cartao.Add(New basCupomCartao)
                        xmlCupom.Cartao.Last.NSU = Trans.Nsu
                        xmlCupom.Cartao.Last.QtdParcelas = Trans.Qtdparcelas
                        xmlCupom.Cartao.Last.TipoFianciamento = Trans.Tipofinanciamento
                        xmlCupom.Cartao.Last.Redecartao = Trans.Redecartao
                        xmlCupom.TpPagRec = Trans.Tipotransacao
                        ' The plan is read for every card transaction, even though the last branch
                        ' does not use it.
                        mListPlanos = objRepositorio.fnBuscaVencimentoPlano(Trans.Empresa, Trans.Codigoplano)

                        'Tratamento de Crédito (Rotativo)
                        If xmlCupom.Cartao.First.TipoFianciamento.Trim.ToUpper = "L" Then
                            ' In this branch every plan entry is due on the start date plus its
                            ' Dias. There is no VENC override here, unlike boleto.
                            dataBase = Globais.fnConverterData(p_objNFCE.Datainicio)
                            mSaldo = Trans.Valortransacao
                            For Each nfPagamentosPlano In mListPlanos
                                mListEnvio.Add(New basCredito)
                                dataBase = Globais.fnConverterData(p_objNFCE.Datainicio).AddDays(nfPagamentosPlano.Dias)
                                mListEnvio.Last.Empresa = p_objNFCE.Empresa
                                mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                                mListEnvio.Last.Numparc = (mListPlanos.IndexOf(nfPagamentosPlano) + 1)
                                mListEnvio.Last.Dataparc = Globais.fnConverterData(dataBase)
                                If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                                    ' When the trimmed NSU is not "0", the key is the NSU padded
                                    ' to 12 digits, then "_" and the instalment number. Example:
                                    ' NSU "123456", instalment 1 gives "000000123456_1". Otherwise
                                    ' the key is the PDV and coupon number (or Id), then the
                                    ' Sequencial and the instalment number. mSeqTrans is not used.
                                    mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_" & CStr(mListPlanos.IndexOf(nfPagamentosPlano) + 1), p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & Trans.Sequencial & "_" & CStr(mListPlanos.IndexOf(nfPagamentosPlano) + 1))
                                Else
                                    mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_" & CStr(mListPlanos.IndexOf(nfPagamentosPlano) + 1), p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & Trans.Sequencial & "_" & CStr(mListPlanos.IndexOf(nfPagamentosPlano) + 1))
                                End If

                                ' This uses the same split as boleto. Entries below QtdParcelas -
                                ' 1 get an equal share, and the rest get the remainder in mSaldo, so
                                ' the instalments add up to Trans.Valortransacao.
                                If mListPlanos.IndexOf(nfPagamentosPlano) < xmlCupom.Cartao.First.QtdParcelas - 1 Then

                                    ' The equal share here is the card total divided by the card's
                                    ' own QtdParcelas, formatted with fnFormataValor's default
                                    ' arguments.
                                    mListEnvio.Last.Valparc = Globais.fnToDbl(Globais.fnFormataValor(Trans.Valortransacao / xmlCupom.Cartao.First.QtdParcelas))
                                    mSaldo -= mListEnvio.Last.Valparc
                                Else
                                    mListEnvio.Last.Valparc = mSaldo
                                End If

                                mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal

                                mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                                mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                                mListEnvio.Last.Statusvertis = "PENDENTE"

                                mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                                mListEnvio.Last.Codtrans = Trans.Codigotransacao
                            Next
                            'Parcela avista
                            mListEnvio.Add(New basCredito)
                            ' The full-value entry, Numparc 0, is added after the instalments. It
                            ' is due on the start date plus the first plan entry's Dias, and its
                            ' key ends in "_0", so it cannot clash with an instalment key.
                            dataBase = Globais.fnConverterData(p_objNFCE.Datainicio).AddDays(mListPlanos.First.Dias)
                            mListEnvio.Last.Empresa = p_objNFCE.Empresa
                            mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                            mListEnvio.Last.Numparc = 0
                            mListEnvio.Last.Dataparc = Globais.fnConverterData(dataBase)
                            mListEnvio.Last.Valparc = Trans.Valortransacao
                            mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                            If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                                mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_0", p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_0")
                            Else
                                mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_0", p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_0")
                            End If
                            mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                            mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                            mListEnvio.Last.Codtrans = Trans.Codigotransacao
                            mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                            mListEnvio.Last.Statusvertis = "PENDENTE"
                            mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                        ElseIf xmlCupom.Cartao.First.TipoFianciamento.Trim.ToUpper = "A" Then
                            mListEnvio.Add(New basCredito)
                            ' A single credit for the full value, instalment 1, due on the start
                            ' date plus the first plan entry's Dias. An empty plan makes First
                            ' throw.
                            dataBase = Globais.fnConverterData(p_objNFCE.Datainicio).AddDays(mListPlanos.First.Dias)
                            mListEnvio.Last.Empresa = p_objNFCE.Empresa
                            mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                            mListEnvio.Last.Numparc = 1
                            mListEnvio.Last.Dataparc = Globais.fnConverterData(dataBase)
                            mListEnvio.Last.Valparc = Trans.Valortransacao
                            mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal

                            mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                            mListEnvio.Last.Codtrans = Trans.Codigotransacao
                            If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                                ' With an NSU the key ends in "_1". Without one, the key is the
                                ' PDV and coupon number (or Id), then "_" and the transaction's
                                ' Sequencial.
                                mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_1", p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & Trans.Sequencial)
                            Else
                                mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_1", p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & Trans.Sequencial)
                            End If

                            mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                            mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                            mListEnvio.Last.Statusvertis = "PENDENTE"
                            mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                        Else
                            ' Any other financing type gives one credit for the full value, due on
                            ' the document start date. The plan is not consulted here.
                            mListEnvio.Add(New basCredito)
                            mListEnvio.Last.Empresa = p_objNFCE.Empresa
                            mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                            mListEnvio.Last.Numparc = 1
                            mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                            mListEnvio.Last.Valparc = Trans.Valortransacao
                            mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal

                            mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                            mListEnvio.Last.Codtrans = Trans.Codigotransacao
                            If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                                mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_1", p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & Trans.Sequencial)
                            Else
                                mListEnvio.Last.Numdup = IIf(xmlCupom.Cartao.Last.NSU.Trim <> "0", xmlCupom.Cartao.Last.NSU.PadLeft(12, "0") & "_1", p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & Trans.Sequencial)
                            End If

                            mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                            mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                            mListEnvio.Last.Statusvertis = "PENDENTE"
                            mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                        End If
                    Next
                End If

                ' Each cheque becomes one credit of instalment 1, due on the cheque's own date
                ' rather than the document's start date.
                If mCheque.Count > 0 Then
                    For Each Trans In mCheque
                        xmlCupom = New basXmlCupom
                        ' Only plain cheques (rcvMoneyCheque) are tagged ChequeAVista. Gift and
                        ' third-party cheques are both tagged ChequePresente.
                        xmlCupom.Tipo = If(Trans.Tipotransacao = enmTipoTransacao.rcvMoneyCheque, enmTipoXmlCupom.ChequeAVista, enmTipoXmlCupom.ChequePresente)
                        xmlCupom.CodPlan = Trans.Codigoplano
                        xmlCupom.Cheque.Add(New basCupomCheque)
                        xmlCupom.Cheque.Last.Banco = Trans.Banco
                        xmlCupom.Cheque.Last.Agencia = Trans.Agencia
                        xmlCupom.Cheque.Last.Conta = Trans.Conta
                        xmlCupom.Cheque.Last.NumeroDoCheque = Trans.Numerocheque
                        xmlCupom.Cheque.Last.DataDoCheque = Trans.Datacheque
                        xmlCupom.TpPagRec = Trans.Tipotransacao
                        mListEnvio.Add(New basCredito)
                        mListEnvio.Last.Empresa = p_objNFCE.Empresa
                        mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                        mListEnvio.Last.Numparc = 1
                        mListEnvio.Last.Dataparc = xmlCupom.Cheque.Last.DataDoCheque
                        mListEnvio.Last.Valparc = Trans.Valortransacao
                        mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                        mListEnvio.Last.Sequenciatrans = Trans.Sequencial
                        mListEnvio.Last.Codtrans = Trans.Codigotransacao

                        ' Cheque keys use the bank padded to 3 digits, then the cheque number
                        ' padded to 7, then the shared counter. Example: bank "1", cheque "4567",
                        ' counter 2 gives "0010004567_2".
                        mListEnvio.Last.Numdup = xmlCupom.Cheque.Last.Banco.PadLeft(3, "0") & xmlCupom.Cheque.Last.NumeroDoCheque.PadLeft(7, "0") & "_" & mSeqTrans
                        mSeqTrans += 1
                        mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                        mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                        mListEnvio.Last.Statusvertis = "PENDENTE"
                    Next
                End If
                mClone = Nothing
                ' Other credits are summed into one credit, using the first transaction's codes,
                ' in the same way as cash receipts.
                If mOutroRecebimento.Count > 0 Then
                    mClone = mOutroRecebimento(0).Clone
                    mClone.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mOutroRecebimento
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                If Not mClone Is Nothing Then
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.OutroCredito
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                End If
                mClone = Nothing
                ' Conditional-sale transactions are summed into one credit in the same way, with
                ' their own XML type.
                If mCondicionalVenda.Count > 0 Then
                    mClone = mCondicionalVenda(0).Clone
                    mClone.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mCondicionalVenda
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                If Not mClone Is Nothing Then
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.CondicionalVenda
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                End If

                mClone = Nothing
                ' Payment-forecast transactions are summed into one credit and keyed with the next
                ' counter value.
                If mPrevisaoPagamento.Count > 0 Then
                    mClone = mPrevisaoPagamento(0).Clone
                    mClone.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mPrevisaoPagamento
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                If Not mClone Is Nothing Then
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.PrevisaoPagamento
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                End If

                mClone = Nothing
                ' Conditional-purchase transactions are the last group, so their credit takes the
                ' highest counter value if one is present.
                If mCondicionalCompra.Count > 0 Then
                    mClone = mCondicionalCompra(0).Clone
                    mClone.Valortransacao = 0
                End If
                For Each mTrans As basCaixa In mCondicionalCompra
                    mClone.Valortransacao += mTrans.Valortransacao
                Next
                If Not mClone Is Nothing Then
                    mListEnvio.Add(New basCredito)
                    mListEnvio.Last.Empresa = p_objNFCE.Empresa
                    mListEnvio.Last.Numped = Globais.fnToDbl(p_objNFCE.Numnfce)
                    mListEnvio.Last.Numparc = 1
                    mListEnvio.Last.Dataparc = p_objNFCE.Datainicio
                    mListEnvio.Last.Valparc = mClone.Valortransacao
                    mListEnvio.Last.Tipoped = enmTipoNota.cupomFiscal
                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                    mListEnvio.Last.Codtrans = mClone.Codigotransacao

                    If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Numnfce.PadLeft(8, "0") & "_" & mSeqTrans
                    Else
                        mListEnvio.Last.Numdup = p_objNFCE.Numeropdv.ToString.PadLeft(3, "0") & p_objNFCE.Id.ToString.PadLeft(8, "0") & "_" & mSeqTrans
                    End If
                    mSeqTrans += 1
                    mListEnvio.Last.Seq = p_objNFCE.Seqdoc
                    xmlCupom = New basXmlCupom
                    xmlCupom.Tipo = enmTipoXmlCupom.CondicionalCompra
                    xmlCupom.TpPagRec = mClone.Tipotransacao
                    xmlCupom.CodPlan = mClone.Codigoplano
                    mListEnvio.Last.Xmlcupom = xmlCupom.fnToXml
                    mListEnvio.Last.Statusvertis = "PENDENTE"

                    mListEnvio.Last.Sequenciatrans = mClone.Sequencial
                End If

            End If

            ' Credits are persisted one by one through the document business object, in the order
            ' they were built. A failure partway leaves the earlier ones persisted and propagates
            ' the exception.
            If mListEnvio.Count > 0 Then
                For Each mListCredito In mListEnvio
                    objNegocioDocumento.NegCreditos.sbPersistir(mListCredito)
                Next
            End If

            ' The returned list holds the same credit objects that were just persisted.
            Return mListEnvio
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
