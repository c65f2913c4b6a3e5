' Handles production lots: a lot for one finished product is split into numbered units, each
' holding a list of components, plus a pool of components not yet given to any unit. The
' constructor prepares the shared Config and builds the repository. One lot is then loaded or
' created into the field objLoteCarregado. The editing methods change that lot only in memory, and
' sbSalvarLote, sbConcluirLote or fnFinalizarLote write it back through the repository and the
' item and pool classes. Finalizing first builds an output document for the components and an
' input document for the finished units in the external stock component, then saves the lot with
' status FINALIZADO. The shared methods open the entry, query and configuration forms, but only
' after fnVerificaConfiguracao confirms the production settings are filled in.
Imports sa_cad_Produto
Imports sa_est_Estoque
Imports sa_cad_TipoMovimento
Imports sa_cad_fornecedor
Imports sa_cad_Vendedor
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports BancoDados.cls_Tabelas
Imports sa_log_Documento
Imports Impressao
Imports sa_glo_FuncoesGlobais
Imports Configuracao
Imports System.Data.OleDb
Public Class negProducaoLote
    ''' <summary>
    ''' Returned by NomeAplicacao, which fnInsereDoc and sbAtualizaDoc pass as the application code
    ''' to the stock component. Changing it changes what those calls send.
    ''' </summary>
    Shared CONS_NomeAplicacao As String = "Produção"
    ''' <summary>
    ''' fnConsultaParametrizada sends the member's name, trimmed and upper-cased, to the repository
    ''' as the search mode. For example, ProdutoEtiqueta becomes "PRODUTOETIQUETA". Renaming a
    ''' member therefore changes the mode string the repository receives.
    ''' </summary>
    Public Enum enmTipoPesquisa
        Nenhum = 0
        IdLote = 1
        ProdutoDescricao = 2
        ProdutoCodigo = 3
        ProdutoEtiqueta = 4
        Serie = 5
    End Enum
    ''' <summary>
    ''' Set once in the constructor from the factory. Every read and write of a lot header passes
    ''' through it, and fnGeraDocumentos also reads its connection properties.
    ''' </summary>
    Private objRepositorio As IProducaoLote
    ''' <summary>
    ''' Holds the value returned by Config.fnAtivarLock when this instance activated the lock. It
    ''' holds "" when the lock was already active at construction.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' The lot in memory that every editing method works on. Changes made here reach the database
    ''' only when sbSalvarLote runs, except sbCancelarLote and sbCancelarItem, which persist at
    ''' once. The methods that check it throw "Nenhum lote carregado." when it is Nothing.
    ''' </summary>
    Private objLoteCarregado As basProducaoLoteExtendido
    ''' <summary>
    ''' Assigned and then set back to Nothing inside fnVerificaExistenciaDaSerieMatLote, so it holds
    ''' nothing between calls.
    ''' </summary>
    Private objNegMatLote As sa_cad_Produto.negMaterialLote
#Region "Construtores/Destrutores"
    ''' <summary>
    ''' Config is shared state. Only the first instance created while no lock is active clears and
    ''' reloads it for the given company and user. Later instances reuse whatever company and user
    ''' the lock holder set, even when they pass other values.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' Built after Config is ready, because the methods below read Config.Empresa and
            ' Config.Usuario on almost every call.
            objRepositorio = facProducaoLote.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Shared"
    ''' <summary>
    ''' The entry form opens only when fnVerificaConfiguracao returns True. If the settings are
    ''' blank and the user cancels the configuration form, nothing opens and no error is raised.
    ''' </summary>
    Public Shared Sub sbChamarTelaDigitacao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            If fnVerificaConfiguracao(p_intEmpresa, p_strUsuario) Then
                Dim objForm = New frmDigitacao(p_intEmpresa, p_strUsuario)
                objForm.ShowDialog()
                objForm.Dispose()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the lot chosen on the query form when the form closes with OK. It returns Nothing on
    ''' any other result, or when the configuration check fails. p_blnModoCaptura is passed to the
    ''' form unchanged.
    ''' </summary>
    Public Shared Function fnChamarTelaConsulta(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnModoCaptura As Boolean) As basProducaoLoteExtendido
        Try
            Dim objLoteCapturado As basProducaoLoteExtendido = Nothing
            If fnVerificaConfiguracao(p_intEmpresa, p_strUsuario) Then
                Dim objForm = New frmConsulta(p_intEmpresa, p_strUsuario, p_blnModoCaptura)
                If objForm.ShowDialog() = DialogResult.OK Then
                    objLoteCapturado = objForm.LoteCapturado
                End If
                objForm.Dispose()
                objForm = Nothing
            End If
            fnChamarTelaConsulta = objLoteCapturado
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the overload above, with capture mode fixed to False.
    ''' </summary>
    Public Shared Function fnChamarTelaConsulta(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As basProducaoLoteExtendido
        Try
            Dim objLoteCapturado As basProducaoLoteExtendido = Nothing
            If fnVerificaConfiguracao(p_intEmpresa, p_strUsuario) Then
                Dim objForm = New frmConsulta(p_intEmpresa, p_strUsuario, False)
                If objForm.ShowDialog() = DialogResult.OK Then
                    objLoteCapturado = objForm.LoteCapturado
                End If
                objForm.Dispose()
                objForm = Nothing
            End If
            fnChamarTelaConsulta = objLoteCapturado
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Opens the configuration form without checking the settings first, so it can be used to fill
    ''' them in.
    ''' </summary>
    Public Shared Sub sbChamarTelaConfiguracao(ByVal p_strEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objForm = New frmConfiguracao(p_strEmpresa, p_strUsuario)
            objForm.ShowDialog()
            objForm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Utilitários Específicos"
    ''' <summary>
    ''' Runs a filtered header query for the company in Config. The date bounds go to the repository
    ''' as strings from Globais.fnConverterData, or as "" when p_blnData is False, so the repository
    ''' can skip the date filter. The status list and the search term are passed through unchanged.
    ''' </summary>
    Public Function fnConsultaParametrizada(ByVal p_enmTipoPesquisa As enmTipoPesquisa _
                                            , ByVal p_strTermoPesquisa As String _
                                            , ByVal p_strStatus As List(Of String) _
                                            , ByVal p_blnData As Boolean _
                                            , ByVal p_dtaDatainicial As DateTime _
                                            , ByVal p_dtaDataFinal As DateTime) As List(Of basProducaoLote)
        Try
            Dim objListaLote As New List(Of basProducaoLote)
            Dim strDataInicial As String
            Dim strDataFinal As String
            If p_blnData Then
                strDataInicial = Globais.fnConverterData(p_dtaDatainicial)
                strDataFinal = Globais.fnConverterData(p_dtaDataFinal)
            Else
                strDataInicial = ""
                strDataFinal = ""
            End If
            ' Turns the enum into the mode text, for example enmTipoPesquisa.Serie into "SERIE".
            ' Nenhum becomes "NENHUM".
            Dim strModo As String = p_enmTipoPesquisa.ToString.Trim.ToUpper
            fnConsultaParametrizada = objRepositorio.fnConsultaParametrizada(Config.Empresa, strModo, p_strTermoPesquisa, p_strStatus, strDataInicial, strDataFinal)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds the extended form of a lot already read: the header plus its units, with components,
    ''' and its pool, read by lot id. It returns Nothing for a Nothing input. It never touches the
    ''' loaded lot.
    ''' </summary>
    Public Function fnBuscaExtendido(ByVal p_objLote As basProducaoLote) As basProducaoLoteExtendido
        Try
            ' This local shadows the field of the same name, so the lot that sbCarregarLote loaded
            ' stays as it was.
            Dim objLoteCarregado As basProducaoLoteExtendido = Nothing
            If Not p_objLote Is Nothing Then
                objLoteCarregado = New basProducaoLoteExtendido(p_objLote)
                Dim objNegItem = New negProducaoItem(Config.Empresa, Config.Usuario)
                Dim objNegNaoDist = New negProducaoNaoDistribuidos(Config.Empresa, Config.Usuario)
                objLoteCarregado.Itens = objNegItem.fnConsultaExtendidos(objLoteCarregado.Empresa, objLoteCarregado.Idlote)
                objLoteCarregado.NaoDistribuidos = objNegNaoDist.fnConsulta01(objLoteCarregado.Empresa, objLoteCarregado.Idlote)
            End If
            fnBuscaExtendido = objLoteCarregado
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Operações com Memória de Lote"
    ''' <summary>
    ''' Replaces the loaded lot with the one whose id is p_intIdLote in the Config company. Units
    ''' with components and the pool are read fresh, so unsaved edits to the previous lot are lost.
    ''' </summary>
    Public Sub sbCarregarLote(ByVal p_intIdLote As Integer)
        Try
            ' Cleared first, so a lot id that does not exist leaves no lot loaded. The next
            ' editing call then throws "Nenhum lote carregado.".
            objLoteCarregado = Nothing
            Dim objLote = fnConsultaUnico(Config.Empresa, p_intIdLote)
            If Not objLote Is Nothing Then
                objLoteCarregado = New basProducaoLoteExtendido(objLote)
                Dim objNegItem = New negProducaoItem(Config.Empresa, Config.Usuario)
                Dim objNegNaoDist = New negProducaoNaoDistribuidos(Config.Empresa, Config.Usuario)
                objLoteCarregado.Itens = objNegItem.fnConsultaExtendidos(objLoteCarregado.Empresa, objLoteCarregado.Idlote)
                objLoteCarregado.NaoDistribuidos = objNegNaoDist.fnConsulta01(objLoteCarregado.Empresa, objLoteCarregado.Idlote)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Creates a new lot header and its units, and writes both to the database at once instead of
    ''' waiting for sbSalvarLote. The new lot becomes the loaded one. Units start with no components
    ''' and the pool starts empty.
    ''' </summary>
    Public Sub sbCriarLote(ByVal p_strCodCliente As String, ByVal p_strCodMat As String, ByVal p_intQuantidade As Integer)
        Try
            objLoteCarregado = New basProducaoLoteExtendido

            Dim objNegProduto As New negProduto(Config.Empresa, Config.Usuario)
            Dim objProduto = objNegProduto.fnConsulta01(Config.Empresa, p_strCodMat)
            objNegProduto.Dispose()

            ' Only the first product returned for the code is used. An unknown code throws, but
            ' the loaded lot has already been replaced by an empty object.
            If objProduto.Count > 0 Then
                objLoteCarregado.Empresa = Config.Empresa
                ' CInt throws on a client code that is not numeric. In that case nothing has been
                ' written yet.
                objLoteCarregado.Codcliente = CInt(p_strCodCliente)
                objLoteCarregado.Codmat = objProduto.First.Coditem
                objLoteCarregado.Descricao = objProduto.First.Dscitem
                objLoteCarregado.Datainclusao = Globais.fnConverterData(Now)
                objLoteCarregado.Horainclusao = Globais.fnConverterHora(Now)
                objLoteCarregado.Usuario = Config.Usuario
                objLoteCarregado.Qtdmat = p_intQuantidade
                objLoteCarregado.Status = "PENDENTE"
                ' The id comes from the repository before the insert, and every unit below copies
                ' it into its Idlote.
                objLoteCarregado.Idlote = objRepositorio.fnConsultarIdLote

                ' Saved as a plain header copy. The extended lists are not part of this insert.
                objRepositorio.sbInserir(New basProducaoLote(objLoteCarregado))

                Dim objNegItem = New negProducaoItem(Config.Empresa, Config.Usuario)
                ' Units are numbered from 1. A quantity of 3 inserts units 1, 2 and 3, each with
                ' status OK. A quantity of 0 or less inserts a header with no units.
                For I = 0 To p_intQuantidade - 1
                    objLoteCarregado.Itens.Add(New basProducaoItemExtendido)
                    objLoteCarregado.Itens.Last.Empresa = Config.Empresa
                    objLoteCarregado.Itens.Last.Idlote = objLoteCarregado.Idlote
                    objLoteCarregado.Itens.Last.Iditem = I + 1
                    objLoteCarregado.Itens.Last.Status = "OK"
                    objNegItem.sbInserir(New basProducaoItem(objLoteCarregado.Itens.Last))
                Next
            Else
                Throw New Exception("Produto: " + p_strCodMat + " não encontrado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The header is saved first, by update or insert, then each unit with its components, then the pool of components not yet distributed.
    ''' </summary>
    Public Sub sbSalvarLote()
        Try
            If Not objLoteCarregado Is Nothing Then
                sbPersistir(New basProducaoLote(objLoteCarregado))
                Dim objNegItem = New negProducaoItem(Config.Empresa, Config.Usuario)
                For Each item In objLoteCarregado.Itens
                    objNegItem.sbPersistirExtendido(item)
                Next
                ' The pool is replaced as a unit's components are: all deleted, then reinserted numbered 1..n.
                Dim objNegNaoDist = New negProducaoNaoDistribuidos(Config.Empresa, Config.Usuario)
                objNegNaoDist.sbDeletar(objLoteCarregado.Empresa, objLoteCarregado.Idlote)
                For I = 0 To objLoteCarregado.NaoDistribuidos.Count - 1
                    objLoteCarregado.NaoDistribuidos(I).Idperiferico = I + 1
                    objNegNaoDist.sbInserir(objLoteCarregado.NaoDistribuidos(I))
                Next
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Only the header is written, with status CANCELADO and the reason. Units, components and the
    ''' pool keep their current values in memory and in the database.
    ''' </summary>
    Public Sub sbCancelarLote(ByVal p_strMotivoCancelamento As String)
        Try
            If Not objLoteCarregado Is Nothing Then
                objLoteCarregado.Status = "CANCELADO"
                objLoteCarregado.Motcancelamento = p_strMotivoCancelamento
                sbPersistir(New basProducaoLote(objLoteCarregado))
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Cancels one unit by its Iditem and persists that unit at once. Its components are discarded
    ''' rather than moved to the pool, so they are gone from memory and are written that way by
    ''' sbPersistirExtendido.
    ''' </summary>
    Public Sub sbCancelarItem(ByVal p_strMotivoCancelamento As String, ByVal p_intIdItem As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim objItem = objLoteCarregado.Itens.Find(Function(Item) Item.Iditem = p_intIdItem)
                If Not objItem Is Nothing Then
                    Dim objNegItem = New negProducaoItem(Config.Empresa, Config.Usuario)
                    objItem.Status = "CANCELADO"
                    objItem.Motcancelamento = p_strMotivoCancelamento
                    ' The list is replaced rather than cleared, so any other reference to the old
                    ' list keeps its items.
                    objItem.Perifericos = New List(Of basProducaoPeriferico)
                    objNegItem.sbPersistirExtendido(objItem)
                Else
                    Throw New Exception("Item não encontrado no lote.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Adds p_intQuantidadeUnitaria copies of the product to every unit not cancelled. For example,
    ''' with 3 units, one of them cancelled, and a quantity of 2, 4 components are added. Nothing is
    ''' saved until sbSalvarLote.
    ''' </summary>
    Public Sub sbAdicionarPeriferico(ByVal p_strCodMat As String, ByVal p_intQuantidadeUnitaria As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim objNegProduto As New negProduto(Config.Empresa, Config.Usuario)
                Dim objProduto = objNegProduto.fnConsulta01(Config.Empresa, p_strCodMat)
                objNegProduto.Dispose()
                If objProduto.Count > 0 Then
                    For Each Item In objLoteCarregado.Itens
                        ' The status is compared after Trim and ToUpper, so " cancelado" also
                        ' counts as cancelled.
                        If Item.Status.Trim.ToUpper <> "CANCELADO" Then
                            For I = 0 To p_intQuantidadeUnitaria - 1
                                Item.Perifericos.Add(New basProducaoPeriferico)
                                Item.Perifericos.Last.Empresa = Config.Empresa
                                Item.Perifericos.Last.Codmat = objProduto.First.Coditem
                                Item.Perifericos.Last.Descricao = objProduto.First.Dscitem
                                Item.Perifericos.Last.Idlote = Item.Idlote
                                Item.Perifericos.Last.Iditem = Item.Iditem
                                ' A product with Obrigalote = 1 gets Serializa "SIM", which marks
                                ' the component as needing a series. Any other value gives "NAO".
                                If objProduto.First.Obrigalote = 1 Then
                                    Item.Perifericos.Last.Serializa = "SIM"
                                Else
                                    Item.Perifericos.Last.Serializa = "NAO"
                                End If
                            Next
                        End If
                    Next
                Else
                    Throw New Exception("Produto: " + p_strCodMat + " não encontrado.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Puts p_intQuantidadeTotal copies of the product into the pool only, none into units. A total
    ''' of 0 or less adds nothing, but the product code is still checked and throws if it is
    ''' unknown.
    ''' </summary>
    Public Sub sbAdicionarPerifericoNaoDistribuido(ByVal p_strCodMat As String, ByVal p_intQuantidadeTotal As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim intQtdTotalAux = p_intQuantidadeTotal
                Dim objNegProduto As New negProduto(Config.Empresa, Config.Usuario)
                Dim objProduto = objNegProduto.fnConsulta01(Config.Empresa, p_strCodMat)
                objNegProduto.Dispose()
                If objProduto.Count > 0 Then
                    ' Each copy is a separate pool entry with quantity implied as 1. It gets its
                    ' Idperiferico only when sbSalvarLote renumbers the pool.
                    If intQtdTotalAux > 0 Then
                        For I = 0 To intQtdTotalAux - 1
                            objLoteCarregado.NaoDistribuidos.Add(New basProducaoNaoDistribuidos)
                            objLoteCarregado.NaoDistribuidos.Last.Empresa = Config.Empresa
                            objLoteCarregado.NaoDistribuidos.Last.Codmat = objProduto.First.Coditem
                            objLoteCarregado.NaoDistribuidos.Last.Descricao = objProduto.First.Dscitem
                            objLoteCarregado.NaoDistribuidos.Last.Idlote = objLoteCarregado.Idlote
                            If objProduto.First.Obrigalote = 1 Then
                                objLoteCarregado.NaoDistribuidos.Last.Serializa = "SIM"
                            Else
                                objLoteCarregado.NaoDistribuidos.Last.Serializa = "NAO"
                            End If
                        Next
                    End If
                Else
                    Throw New Exception("Produto: " + p_strCodMat + " não encontrado.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
            For Each Item In objLoteCarregado.Itens
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Gives up to p_intQuantidadeUnitaria copies to each unit not cancelled, in list order, until
    ''' p_intQuantidadeTotal is used up. Whatever is left goes to the pool. For example, with 3
    ''' units, a unit quantity of 2 and a total of 5, the units get 2, 2 and 1. With a total of 8
    ''' they get 2 each and the pool gets 2.
    ''' </summary>
    Public Sub sbAdicionarPeriferico(ByVal p_strCodMat As String, ByVal p_intQuantidadeUnitaria As Integer, ByVal p_intQuantidadeTotal As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim intQtdTotalAux = p_intQuantidadeTotal
                Dim objNegProduto As New negProduto(Config.Empresa, Config.Usuario)
                Dim objProduto = objNegProduto.fnConsulta01(Config.Empresa, p_strCodMat)
                objNegProduto.Dispose()
                If objProduto.Count > 0 Then
                    ' The counter is shared across all units. Once it reaches 0, the inner Exit
                    ' For leaves the component loop and the check after it leaves the unit loop,
                    ' so later units get nothing.
                    For Each Item In objLoteCarregado.Itens
                        If Item.Status.Trim.ToUpper <> "CANCELADO" Then
                            For I = 0 To p_intQuantidadeUnitaria - 1
                                Item.Perifericos.Add(New basProducaoPeriferico)
                                Item.Perifericos.Last.Empresa = Config.Empresa
                                Item.Perifericos.Last.Codmat = objProduto.First.Coditem
                                Item.Perifericos.Last.Descricao = objProduto.First.Dscitem
                                Item.Perifericos.Last.Idlote = Item.Idlote
                                Item.Perifericos.Last.Iditem = Item.Iditem
                                If objProduto.First.Obrigalote = 1 Then
                                    Item.Perifericos.Last.Serializa = "SIM"
                                Else
                                    Item.Perifericos.Last.Serializa = "NAO"
                                End If
                                ' The counter is decremented after each component is added, so the
                                ' last unit served can end up with fewer than the unit quantity.
                                intQtdTotalAux -= 1
                                If intQtdTotalAux <= 0 Then Exit For
                            Next
                            If intQtdTotalAux <= 0 Then Exit For
                        End If
                    Next
                    ' Only the leftover after distribution reaches the pool. A total smaller than
                    ' units times unit quantity leaves nothing here.
                    If intQtdTotalAux > 0 Then
                        For I = 0 To intQtdTotalAux - 1
                            objLoteCarregado.NaoDistribuidos.Add(New basProducaoNaoDistribuidos)
                            objLoteCarregado.NaoDistribuidos.Last.Empresa = Config.Empresa
                            objLoteCarregado.NaoDistribuidos.Last.Codmat = objProduto.First.Coditem
                            objLoteCarregado.NaoDistribuidos.Last.Descricao = objProduto.First.Dscitem
                            objLoteCarregado.NaoDistribuidos.Last.Idlote = objLoteCarregado.Idlote
                            If objProduto.First.Obrigalote = 1 Then
                                objLoteCarregado.NaoDistribuidos.Last.Serializa = "SIM"
                            Else
                                objLoteCarregado.NaoDistribuidos.Last.Serializa = "NAO"
                            End If
                        Next
                    End If
                Else
                    Throw New Exception("Produto: " + p_strCodMat + " não encontrado.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
            For Each Item In objLoteCarregado.Itens
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Adds p_intQuantidadeUnitaria copies of the product to one unit found by Iditem. The unit's
    ''' status is not checked, so a cancelled unit can also receive components. It throws when the
    ''' unit or the product is not found.
    ''' </summary>
    Public Sub sbAdicionarPerifericoAoItem(ByVal p_strCodMat As String, ByVal p_intQuantidadeUnitaria As Integer, ByVal p_intIdItem As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim objItem = objLoteCarregado.Itens.Find(Function(Item) Item.Iditem = p_intIdItem)
                If Not objItem Is Nothing Then
                    Dim objNegProduto As New negProduto(Config.Empresa, Config.Usuario)
                    Dim objProduto = objNegProduto.fnConsulta01(Config.Empresa, p_strCodMat)
                    objNegProduto.Dispose()
                    If objProduto.Count > 0 Then
                        For I = 0 To p_intQuantidadeUnitaria - 1
                            objItem.Perifericos.Add(New basProducaoPeriferico)
                            objItem.Perifericos.Last.Empresa = Config.Empresa
                            objItem.Perifericos.Last.Codmat = objProduto.First.Coditem
                            objItem.Perifericos.Last.Descricao = objProduto.First.Dscitem
                            objItem.Perifericos.Last.Idlote = objItem.Idlote
                            objItem.Perifericos.Last.Iditem = objItem.Iditem
                            If objProduto.First.Obrigalote = 1 Then
                                objItem.Perifericos.Last.Serializa = "SIM"
                            Else
                                objItem.Perifericos.Last.Serializa = "NAO"
                            End If
                        Next
                    Else
                        Throw New Exception("Produto: " + p_strCodMat + " não encontrado.")
                    End If
                Else
                    Throw New Exception("Item não encontrado no lote.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Moves up to p_intQuantidadeUnitaria components with the given code from one unit to the
    ''' pool, taking the last match each time. For example, if the unit holds 3 such components and
    ''' 5 are asked for, 3 are moved and the loop stops.
    ''' </summary>
    Public Sub sbRemoverPerifericoDoItem(ByVal p_strCodMat As String, ByVal p_intQuantidadeUnitaria As Integer, ByVal p_intIdItem As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim objItem = objLoteCarregado.Itens.Find(Function(Item) Item.Iditem = p_intIdItem)
                If Not objItem Is Nothing Then
                    For I = 0 To p_intQuantidadeUnitaria - 1
                        ' Codes are compared after Trim and ToUpper, so "abc " matches "ABC". The
                        ' search is repeated after each removal, so it always finds the current
                        ' last match.
                        Dim objAuxPeriferico = objItem.Perifericos.FindLast(Function(Per) Per.Codmat.Trim.ToUpper = p_strCodMat.Trim.ToUpper)
                        If Not objAuxPeriferico Is Nothing Then
                            ' The pool entry is built from the component before the component is
                            ' removed from the unit. LoteCarregado returns the same object as the
                            ' field.
                            LoteCarregado.NaoDistribuidos.Add(New basProducaoNaoDistribuidos(objAuxPeriferico))
                            objItem.Perifericos.Remove(objAuxPeriferico)
                        Else
                            Exit For
                        End If
                    Next
                Else
                    Throw New Exception("Item não encontrado no lote.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Moves every component with the given code from one unit to the pool. A code with no match
    ''' leaves both lists unchanged.
    ''' </summary>
    Public Sub sbRemoverPerifericoDoItem(ByVal p_strCodMat As String, ByVal p_intIdItem As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim objItem = objLoteCarregado.Itens.Find(Function(Item) Item.Iditem = p_intIdItem)
                If Not objItem Is Nothing Then
                    Dim lstAuxPeriferico = objItem.Perifericos.FindAll(Function(Per) Per.Codmat.Trim.ToUpper = p_strCodMat.Trim.ToUpper)
                    If lstAuxPeriferico.Count > 0 Then
                        For Each p In lstAuxPeriferico
                            LoteCarregado.NaoDistribuidos.Add(New basProducaoNaoDistribuidos(p))
                        Next
                        ' FindAll above made a separate list, so the pool is filled before the
                        ' unit's own list is changed. RemoveAll then uses the same trimmed,
                        ' upper-case match.
                        objItem.Perifericos.RemoveAll(Function(Per) Per.Codmat.Trim.ToUpper = p_strCodMat.Trim.ToUpper)
                    End If
                Else
                    Throw New Exception("Item não encontrado no lote.")
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every component with this code from all units and from the pool. Unlike the methods
    ''' that take an Iditem, nothing is moved to the pool, so the components disappear from the lot.
    ''' </summary>
    Public Sub sbRemoverPeriferico(ByVal p_strCodigo As String)
        Try
            For Each Item In objLoteCarregado.Itens
                Item.Perifericos.RemoveAll(Function(Auxperiferico) Auxperiferico.Codmat.Trim.ToUpper = p_strCodigo.Trim.ToUpper)
            Next
            objLoteCarregado.NaoDistribuidos.RemoveAll(Function(Auxperiferico) Auxperiferico.Codmat.Trim.ToUpper = p_strCodigo.Trim.ToUpper)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deletes up to p_intQuantidade components with this code, taking them from the pool before
    ''' any unit. For example, if the pool holds 2 and 5 are asked for, the 2 in the pool go first,
    ''' then 3 from the units in list order.
    ''' </summary>
    Public Sub sbRemoverPeriferico(ByVal p_strCodigo As String, ByVal p_intQuantidade As Integer)
        Try
            Dim intQtdAux = p_intQuantidade
            ' FindAll returns a separate list, so entries can be removed from NaoDistribuidos
            ' while looping over this copy without breaking the enumeration.
            Dim lstAuxNaoDist = objLoteCarregado.NaoDistribuidos.FindAll(Function(Auxperiferico) Auxperiferico.Codmat.Trim.ToUpper = p_strCodigo.Trim.ToUpper)
            For Each item In lstAuxNaoDist
                objLoteCarregado.NaoDistribuidos.Remove(item)
                intQtdAux -= 1
                If intQtdAux <= 0 Then Exit For
            Next
            ' Units are touched only if the pool did not cover the whole quantity. Each unit's
            ' matches are again copied with FindAll before removal.
            If intQtdAux > 0 Then
                For Each Item In objLoteCarregado.Itens
                    Dim lstAuxPeriferico = Item.Perifericos.FindAll(Function(Auxperiferico) Auxperiferico.Codmat.Trim.ToUpper = p_strCodigo.Trim.ToUpper)
                    For Each per In lstAuxPeriferico
                        Item.Perifericos.Remove(per)
                        intQtdAux -= 1
                        If intQtdAux <= 0 Then Exit For
                    Next
                    If intQtdAux <= 0 Then Exit For
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Adds units to the loaded lot in memory only. They reach the database when sbSalvarLote
    ''' persists each unit.
    ''' </summary>
    Public Sub sbAdicionarItens(ByVal p_intQuantidade As Integer)
        Try
            For I = 0 To p_intQuantidade - 1
                objLoteCarregado.Itens.Add(New basProducaoItemExtendido)
                objLoteCarregado.Itens.Last.Empresa = objLoteCarregado.Empresa
                objLoteCarregado.Itens.Last.Idlote = objLoteCarregado.Idlote
                ' The id is the list count after the add. With 4 units, adding 2 gives ids 5 and
                ' 6.
                objLoteCarregado.Itens.Last.Iditem = objLoteCarregado.Itens.Count
                objLoteCarregado.Itens.Last.Status = "OK"
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Removes units from the end of the list. Each removed unit's components are first copied into
    ''' the pool, so they stay in the lot.
    ''' </summary>
    Public Sub sbRemoverItens(ByVal p_intQuantidade As Integer)
        Try
            For I = 0 To p_intQuantidade - 1
                ' Last throws InvalidOperationException when the list is empty. Asking to remove
                ' more units than exist therefore raises an error part-way, after the earlier
                ' removals have already happened.
                Dim objItem = objLoteCarregado.Itens.Last
                For Each p In objItem.Perifericos
                    objLoteCarregado.NaoDistribuidos.Add(New basProducaoNaoDistribuidos(p))
                Next
                objLoteCarregado.Itens.Remove(objItem)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Removes the unit with this Iditem from memory. Its components are not moved to the pool. An
    ''' unknown id, or no loaded lot, returns without error.
    ''' </summary>
    Public Sub sbRemoverItem(ByVal p_intIdItem As Integer)
        Try
            If Not objLoteCarregado Is Nothing Then
                Dim objItem = objLoteCarregado.Itens.Find(Function(Item) Item.Iditem = p_intIdItem)
                If Not objItem Is Nothing Then
                    objLoteCarregado.Itens.Remove(objItem)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Marks the lot CONCLUIDO and gives every unit, cancelled ones included, a label code, then
    ''' saves the whole lot through sbSalvarLote.
    ''' </summary>
    Public Sub sbConcluirLote()
        Try
            If Not objLoteCarregado Is Nothing Then
                objLoteCarregado.Status = "CONCLUIDO"
                For Each Item In objLoteCarregado.Itens
                    ' The code joins three parts with no separator: today's date from
                    ' Globais.fnConverterData, the lot id, and the repository's
                    ' fnConsultarMaxEtiqueta result. The repository is asked again for each unit
                    ' before anything is saved.
                    Item.Etiqueta = Globais.fnConverterData(Now) & objLoteCarregado.Idlote & objRepositorio.fnConsultarMaxEtiqueta()
                Next
                sbSalvarLote()
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text listing the documents created. The order matters: fnGeraDocumentos runs
    ''' first, so if it throws, the status does not become FINALIZADO and the lot is not saved here.
    ''' </summary>
    Public Function fnFinalizarLote() As String
        Try
            Dim strRetorno As String = ""
            If Not objLoteCarregado Is Nothing Then
                ' Any document whose sequence is already stored on the lot is skipped inside this
                ' call, so calling it again after a partial failure creates only the missing one.
                strRetorno = fnGeraDocumentos()
                objLoteCarregado.Status = "FINALIZADO"
                sbSalvarLote()
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
            fnFinalizarLote = strRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Passes the code straight to the repository and returns its count unchanged.
    ''' </summary>
    Public Function fnConsultaEstoqueProducao(ByVal p_codigo As String) As Integer
        Try
            fnConsultaEstoqueProducao = objRepositorio.fnConsultaEstoqueProducao(p_codigo)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the first header from the repository for this company and lot id, or Nothing when
    ''' there is none. sbCarregarLote depends on that Nothing.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer) As basProducaoLote
        Try
            Dim objlstRetorno As List(Of basProducaoLote)
            Dim objItemRetorno As basProducaoLote = Nothing
            objlstRetorno = objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE)
            If objlstRetorno.Count > 0 Then objItemRetorno = objlstRetorno.First
            fnConsultaUnico = objItemRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This and the following query overloads forward to the repository method of the same
    ''' signature and return its list unchanged.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer) As List(Of basProducaoLote)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strSTATUS As String) As List(Of basProducaoLote)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_strSTATUS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intCODCLIENTE As Integer, ByVal p_strSTATUS As String) As List(Of basProducaoLote)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_intCODCLIENTE, p_strSTATUS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strCODMAT As String, ByVal p_strSTATUS As String) As List(Of basProducaoLote)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODMAT, p_strSTATUS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta02(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer) As List(Of basProducaoLote)
        Try
            fnConsulta02 = objRepositorio.fnConsulta02(p_intEMPRESA, p_intIDLOTE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta02(ByVal p_intEMPRESA As Integer, ByVal p_strCODMAT As String) As List(Of basProducaoLote)
        Try
            fnConsulta02 = objRepositorio.fnConsulta02(p_intEMPRESA, p_strCODMAT)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Tries an update first. If the update throws and the message, of at least 3 characters,
    ''' starts with "23", it inserts instead. Any other failure, or a failure of the insert, is
    ''' rethrown. sbSalvarLote, sbCancelarLote and fnGeraDocumentos all save the header through this
    ''' method.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basProducaoLote)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' The length check keeps Substring from throwing on a short or empty message. The
            ' original exception is rethrown for every message that does not start with "23".
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch ex3 As Exception
                        Throw ex3
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Direct insert with no fallback, unlike sbPersistir.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basProducaoLote)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Direct update with no fallback, unlike sbPersistir.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basProducaoLote)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Lists the series the repository holds for this product in the production stock taken from
    ''' the configuration. CInt throws when Idestoque is not numeric.
    ''' </summary>
    Public Function fnVerificaSeries(ByVal p_strCodProduto As String) As List(Of String)
        Try
            Dim objRetorno As New List(Of String)
            Return objRepositorio.fnConsultarSeries(Config.Empresa, CInt(Config.GLO_ConfiguracaoProducao.Idestoque), p_strCodProduto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Compares each component of the loaded lot with the list fnConsultaSeriesPendentes returns
    ''' for this lot. Every match, by equal code and equal series after Trim and ToUpper, is added
    ''' to the result, and that component's series is cleared in memory. When the list is empty the
    ''' result is empty and no series changes.
    ''' </summary>
    Public Function fnVerificaSeriesGlobal() As List(Of basProducaoPeriferico)
        Try
            Dim objSeriesRepetidas As New List(Of basProducaoPeriferico)
            Dim objNegPeriferico As New negProducaoPeriferico(Config.Empresa, Config.Usuario)
            Dim objlstPerifericosLote = objNegPeriferico.fnConsultaSeriesPendentes(Config.Empresa, objLoteCarregado.Idlote)
            If objlstPerifericosLote.Count > 0 Then
                For Each p In objLoteCarregado.Perifericos
                    Dim objTempPer = p
                    ' And rather than AndAlso, so both comparisons are evaluated for every entry.
                    Dim objSeriesRepAux = objlstPerifericosLote.FindAll(Function(AuxPeriferico) AuxPeriferico.Codmat.Trim.ToUpper = objTempPer.Codmat.Trim.ToUpper And AuxPeriferico.Serie.Trim.ToUpper = objTempPer.Serie.Trim.ToUpper)
                    If objSeriesRepAux.Count > 0 Then
                        objSeriesRepetidas.AddRange(objSeriesRepAux)
                        p.Serie = ""
                    End If
                Next

            End If
            Return objSeriesRepetidas
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the material-lot records contain at least one entry for this company, item
    ''' code and series, and False otherwise.
    ''' </summary>
    Public Function fnVerificaExistenciaDaSerieMatLote(ByVal p_strCodItem As String, ByVal p_strSerie As String) As Boolean
        Try
            Dim blnRetorno As Boolean = False
            objNegMatLote = New sa_cad_Produto.negMaterialLote(Config.Empresa, Config.Usuario)
            Dim objListaMatLote As List(Of sa_cad_Produto.basMaterialLote) = objNegMatLote.fnConsulta01(Config.Empresa, p_strCodItem, p_strSerie)
            objNegMatLote = Nothing
            If objListaMatLote.Count > 0 Then
                blnRetorno = True
            End If
            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds one label per unit passed in. Each label carries the loaded lot's product code and
    ''' one line per component with its description and series. The whole list is then sent to
    ''' sbImprimirEtiquetas.
    ''' </summary>
    Public Sub sbGerarEtiquetas(ByVal p_objItens As List(Of basProducaoItemExtendido))
        Try
            Dim objAuxItensImprimir As New List(Of basProducaoItemExtendido)
            Dim objlsImprimir As New List(Of basImprimir)
            Dim objAuxImprimir As basImprimir
            For Each PItem In p_objItens
                objAuxImprimir = New basImprimir
                ' Produto is the lot's Codmat, so every label in the list carries the same value.
                objAuxImprimir.Produto = objLoteCarregado.Codmat
                For Each p In PItem.Perifericos
                    objAuxImprimir.Itens.Add(New basItem())
                    objAuxImprimir.Itens.Last.Nome = p.Descricao
                    objAuxImprimir.Itens.Last.Serie = p.Serie
                Next
                objlsImprimir.Add(objAuxImprimir)
            Next
            sbImprimirEtiquetas(objlsImprimir)
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace, unlike Throw ex in the other handlers.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sends each label as ZPL text lines to a late-bound COM object created from its ProgID, and
    ''' calls sbFinaliza after each label. A failure on any label stops the loop, and the labels
    ''' already sent stay printed.
    ''' </summary>
    Private Sub sbImprimirEtiquetas(ByVal objlsImprimir As List(Of basImprimir))

        Try
            Dim objImp As Object
            ' Created once for the whole list. CreateObject throws if the ProgID is not registered
            ' on the machine.
            objImp = CreateObject("ZOleMatEt.etiquetas")
            For I = 0 To objlsImprimir.Count - 1
                ' The same setup and layout lines are sent before every label, so each label is
                ' complete on its own.
                objImp.sbImprimir("CT~~CD,~CC^~CT~")
                objImp.sbImprimir("^XA~TA000~JSN^LT0^MNW^MTD^PON^PMN^LH0,0^JMA^PR4,4~SD15^JUS^LRN^CI0^XZ")
                objImp.sbImprimir("^XA")
                objImp.sbImprimir("^MMT")
                objImp.sbImprimir("^PW799")
                objImp.sbImprimir("^LL0591")
                objImp.sbImprimir("^LS0")
                objImp.sbImprimir("^F020,20^XGE:LOGO.GRF,1,1^FS")
                objImp.sbImprimir("^FO283,8^GB500,574,2^FS")
                objImp.sbImprimir("^FO205,7^GB71,576,2^FS")
                objImp.sbImprimir("^FO193,3^GB0,587,8^FS")
                objImp.sbImprimir("^FT223,576^AAB,18,10^FH\^FDComputador^FS")
                ' The product text is cut to 40 characters. It is read from the first entry of the
                ' list, so when the list is empty the loop does not run and this line is never
                ' reached.
                If objlsImprimir(0).Produto.Trim.Length > 40 Then
                    objImp.sbImprimir("^FT261,575^A0B,28,28^FH\^FD" + objlsImprimir(0).Produto.Trim.Substring(0, 40) + "^FS")
                Else
                    objImp.sbImprimir("^FT261,575^A0B,28,28^FH\^FD" + objlsImprimir(0).Produto.Trim + "^FS")
                End If
                objImp.sbImprimir("^FT303,577^AAB,18,10^FH\^FDComponentes^FS")
                ' Component lines start at FT 342 and move 28 dots per component, so three
                ' components sit at 342, 370 and 398. The description prints at 570 and the series
                ' at 265 on the other axis.
                Dim intAuxY = 342
                For J = 0 To objlsImprimir(I).Itens.Count - 1
                    ' Descriptions longer than 23 characters are cut to 23 and series longer than
                    ' 20 are cut to 20, so long values do not run into the neighbouring field.
                    If objlsImprimir(I).Itens(J).Nome.Trim.Length > 23 Then
                        objImp.sbImprimir("^FT" & intAuxY & ",570^A0B,23,24^FH\^FD" + objlsImprimir(I).Itens(J).Nome.Trim.Substring(0, 23) + "^FS")
                    Else
                        objImp.sbImprimir("^FT" & intAuxY & ",570^A0B,23,24^FH\^FD" + objlsImprimir(I).Itens(J).Nome.Trim + "^FS")
                    End If
                    If objlsImprimir(I).Itens(J).Serie.Trim.Length > 20 Then
                        objImp.sbImprimir("^FT" & intAuxY & ",265^A0B,23,24^FH\^FD" + objlsImprimir(I).Itens(J).Serie.Trim.Substring(0, 20) + "^FS")
                    Else
                        objImp.sbImprimir("^FT" & intAuxY & ",265^A0B,23,24^FH\^FD" + objlsImprimir(I).Itens(J).Serie.Trim + "^FS")
                    End If
                    intAuxY += 28
                Next
                ' PQ1 asks for one copy of the label, and XZ closes the format before sbFinaliza
                ' sends it.
                objImp.sbImprimir(" ^PQ1,0,1,Y^XZ")
                objImp.sbFinaliza()
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#Region "Criação de Documentos"
    ''' <summary>
    ''' Creates up to two stock documents for the loaded lot, output first and input second. Each is
    ''' created only while the lot's SeqSaida or SeqEntrada is 0. Its sequence is saved on the
    ''' header right after creation, so a later call skips the documents that already exist. It
    ''' returns a message naming the sequences created, or "" if both already existed.
    ''' </summary>
    Private Function fnGeraDocumentos() As String
        Try
            Dim strMensagem As String = ""
            Dim objDocumento As basDocumentoExtendido
            Dim objLocalidade As sa_est_Estoque.negLocalidadeMaterial = Nothing
            If Not objLoteCarregado Is Nothing Then
                Dim objNegEquivalencia As New negEquivalencia(Config.Empresa, Config.Usuario)
                Dim objNegLote As New sa_log_Documento.negDocumentoLotes(Config.Empresa, Config.Usuario)
                ' Reused for the input document below. Reset to 0 there before the second phase.
                Dim intResultado As Integer = 0

                '-------- Inclusão do documento de saída --------
                If objLoteCarregado.SeqSaida = 0 Then
                    ' Output document: one line per component of the lot, addressed to the client
                    ' in the production configuration, with the output movement type and CFOP.
                    objDocumento = New basDocumentoExtendido
                    objDocumento.Empresa = Config.Empresa


                    Dim objNegCliente As sa_cad_Cliente.negCliente = New sa_cad_Cliente.negCliente(Config.Empresa, Config.Usuario)
                    Dim objCliente As sa_cad_Cliente.basCliente

                    ' The client code comes from Config.GLO_ConfiguracaoProducao. A client that
                    ' does not exist stops the whole finalization before anything is written.
                    objCliente = objNegCliente.fnConsultaUnico(Config.Empresa, Config.GLO_ConfiguracaoProducao.Cliente)

                    If objCliente Is Nothing Then
                        Throw New Exception("Cliente não encontrado.")
                    End If

                    ' Tipofc "1" marks the counterpart as a client here. The input document uses
                    ' "0" with a supplier.
                    objDocumento.Tpmov = CInt(Config.GLO_ConfiguracaoProducao.Tpmovsaida)
                    objDocumento.Tipofc = CStr(1)
                    objDocumento.Codfc = objCliente.Codcliente
                    objDocumento.Natoper = CInt(Config.GLO_ConfiguracaoProducao.Cfopsaida)
                    objDocumento.Nomenop = Globais.fnVerificaCFOP(Config.GLO_ConfiguracaoProducao.Cfopsaida)

                    If Not objCliente Is Nothing Then
                        objDocumento.Nomefc = objCliente.Razsocial
                        objDocumento.Codcidade = objCliente.Codcidade
                        objDocumento.Simples = objCliente.Simples
                        objDocumento.Cidade = objCliente.Cidade
                        objDocumento.Uf = objCliente.Uf
                        objDocumento.Pais = objCliente.Pais
                        objDocumento.Endereco = objCliente.Endereco
                        objDocumento.Cep = objCliente.Cep
                        objDocumento.Bairro = objCliente.Bairro
                    End If

                    objDocumento.Numnf = ""
                    objDocumento.Serienf = ""
                    ' The lot id is stored as the document's order number, and the Obs text
                    ' repeats it, which links the document back to the lot.
                    objDocumento.Numpedfc = CStr(objLoteCarregado.Idlote)
                    objDocumento.Vendedor = CInt(Config.GLO_ConfiguracaoProducao.Idvendedor)
                    objDocumento.Dtemdoc = Globais.fnConverterData(Now)
                    objDocumento.Dtesdoc = Globais.fnConverterData(Now)
                    objDocumento.Dtatdoc = Globais.fnConverterData(Now)
                    objDocumento.Hratdoc = Globais.fnConverterHora(Now)
                    objDocumento.Status = "1"
                    objDocumento.Obs = "Gerado pelo módulo de produção, Lote: " & objLoteCarregado.Idlote
                    Dim objListaPerifericos = objLoteCarregado.Perifericos
                    objDocumento.Numpdv = 0
                    objDocumento.NumCupom = 0

                    ' Line numbers start at 1 and go up by one for each component. The
                    ' document-lot record below copies the line number so the series can be
                    ' matched to its line.
                    Dim iItem = 1
                    Dim objListaLote As New List(Of basDocumentoLotes)
                    Dim objListaMatLote As New List(Of sa_cad_Produto.basMaterialLote)
                    For Each item In objListaPerifericos
                        Dim objAuxPeriferico = item
                        ' The component's code is translated through the equivalence query. First
                        ' below throws InvalidOperationException when no equivalence exists for a
                        ' code, which aborts before the document is inserted.
                        Dim objEQ = objNegEquivalencia.fnConsulta03(Config.Empresa, objAuxPeriferico.Codmat)
                        '-------------------------------------------- Item ----------------------------------------------------------------
                        objDocumento.Itens.Add(New basItemDocumento)

                        objDocumento.Itens.Last.Empresa = Config.Empresa
                        objDocumento.Itens.Last.Numnf = ""
                        objDocumento.Itens.Last.Serienf = ""
                        objDocumento.Itens.Last.Item = iItem
                        iItem += 1
                        ' Codmat takes the equivalent code and Codmat2 the item's own code. Both
                        ' come from the first equivalence row.
                        objDocumento.Itens.Last.Codmat = objEQ.First.Codequiv
                        objDocumento.Itens.Last.Codmat2 = objEQ.First.Coditem
                        objDocumento.Itens.Last.Dscmat = objEQ.First.Dscitem
                        objDocumento.Itens.Last.Undmat = objEQ.First.Unditem
                        ' The unit price is the row value divided by its units per package. For
                        ' example, Valor 120 with Qtdund 12 gives 10. Valtotal and Valitem keep
                        ' the full 120.
                        objDocumento.Itens.Last.Valunit = objEQ.First.Valor / objEQ.First.Qtdund
                        objDocumento.Itens.Last.Qtdund = objEQ.First.Qtdund
                        objDocumento.Itens.Last.Qtdmat = 1
                        objDocumento.Itens.Last.Percicms = 0
                        objDocumento.Itens.Last.Sittrib = CStr(0)
                        objDocumento.Itens.Last.Flcmes = CStr(3)
                        objDocumento.Itens.Last.Status = "1"
                        objDocumento.Itens.Last.Valacresc = 0
                        objDocumento.Itens.Last.Valdesc = 0
                        objDocumento.Itens.Last.Tpmov = CInt(Config.GLO_ConfiguracaoProducao.Tpmovsaida)
                        objDocumento.Itens.Last.Grpmat = objEQ.First.Grpitem
                        objDocumento.Itens.Last.Dtatdoc = Globais.fnConverterData(Now)
                        objDocumento.Itens.Last.Hratdoc = Globais.fnConverterHora(Now)
                        objDocumento.Itens.Last.Valtotal = objEQ.First.Valor
                        objDocumento.Itens.Last.Dtemdoc = Globais.fnConverterData(Now)
                        objDocumento.Itens.Last.Baseicms = 0
                        objDocumento.Itens.Last.Natoper = CInt(Config.GLO_ConfiguracaoProducao.Cfopsaida)
                        objDocumento.Itens.Last.Codsittrib = "41"
                        objDocumento.Itens.Last.Valitem = objEQ.First.Valor
                        objDocumento.Itens.Last.Precovenda = 0
                        objDocumento.Itens.Last.Cstpis = "49"
                        objDocumento.Itens.Last.Aliquotapis = 0
                        objDocumento.Itens.Last.Basepis = 0
                        objDocumento.Itens.Last.Valpis = 0
                        objDocumento.Itens.Last.Basesubpis = 0
                        objDocumento.Itens.Last.Valsubpis = 0
                        objDocumento.Itens.Last.Cstcofins = "49"
                        objDocumento.Itens.Last.Aliquotacofins = 0
                        objDocumento.Itens.Last.Basecofins = 0
                        objDocumento.Itens.Last.Valcofins = 0
                        objDocumento.Itens.Last.Basesubcofins = 0
                        objDocumento.Itens.Last.Valsubcofins = 0
                        '-------------------------------------------- Itens ----------------------------------------------------------------

                        If objAuxPeriferico.Serie.Trim <> "" Then
                            ' Only components with a non-blank series get a document-lot record
                            ' and a material-lot record. Components without a series appear only
                            ' as document lines.
                            objListaLote.Add(New basDocumentoLotes)

                            objListaLote.Last.Empresa = Config.Empresa
                            objListaLote.Last.Tipoped = 2
                            objListaLote.Last.Numped = 0
                            objListaLote.Last.Item = objDocumento.Itens.Last.Item
                            objListaLote.Last.Lote = ""
                            objListaLote.Last.Serie = objAuxPeriferico.Serie
                            objListaLote.Last.Dtfab = ""
                            objListaLote.Last.Dtval = ""
                            objListaLote.Last.Qtditem = 1
                            objListaLote.Last.Precomax = objDocumento.Itens.Last.Valtotal
                            objListaLote.Last.Tipoprod = 0
                            objListaLote.Last.Indsub = 0
                            objListaLote.Last.Status = 0

                            objListaLote.Last.Codequiv = objEQ.First.Codequiv
                            objListaLote.Last.Coditem = objEQ.First.Coditem
                            objListaLote.Last.Dscmat = objEQ.First.Dscitem
                            objListaLote.Last.Idlocalidade = CInt(Config.GLO_ConfiguracaoProducao.Idestoque)

                            ' Each series becomes an active material-lot record with quantity 1.
                            ' These are written only after the document is inserted, inside the
                            ' locality transaction below.
                            objListaMatLote.Add(New sa_cad_Produto.basMaterialLote)
                            objListaMatLote.Last.Empresa = Config.Empresa
                            objListaMatLote.Last.Usuario = Config.Usuario
                            objListaMatLote.Last.Coditem = objEQ.First.Coditem
                            objListaMatLote.Last.Serie = objAuxPeriferico.Serie
                            objListaMatLote.Last.Data = Globais.fnConverterData(Now)
                            objListaMatLote.Last.Hora = Globais.fnConverterHora(Now)
                            objListaMatLote.Last.Qtditatu = 1
                            objListaMatLote.Last.Status = "ATIVO"
                        End If
                    Next
                    ' Totitens is set from the line count just before insert, since fnInsereDoc
                    ' passes it to the stock component.
                    objDocumento.Totitens = objDocumento.Itens.Count
                    intResultado = fnInsereDoc(objDocumento)
                    If intResultado = 0 Then
                        Throw New Exception("Erro na inserção do documento de saída.")
                    End If

                    ' Material-lot records and locality updates go together. The locality object
                    ' runs its own transaction on the repository's connection settings and the
                    ' production connection id from Config.
                    Dim objNegMatLote As New sa_cad_Produto.negMaterialLote(Config.Empresa, Config.Usuario)
                    objLocalidade = New sa_est_Estoque.negLocalidadeMaterial(objRepositorio.Servidor, objRepositorio.Banco, objRepositorio.Usuario, objRepositorio.Senha, CInt(Config.GLO_IDsConexoes.ID_Producao_LocalidadeMaterial))
                    Dim intGravados As Integer = 0
                    ' The transaction stays open until sbAtualizaDoc and the header save succeed,
                    ' and is committed only after them.
                    objLocalidade.sbBegin()
                    ' A counter tracks how many records are already inserted, so a failure can
                    ' undo exactly those. For example, if the third insert fails, Take(2) deletes
                    ' the first two.
                    For Each matLote In objListaMatLote
                        Try
                            objNegMatLote.sbInserir(matLote)
                            intGravados += 1
                            objLocalidade.sbAtualizarPorLote(CInt(Config.GLO_ConfiguracaoProducao.Idestoque), matLote.Coditem, "", matLote.Serie, 1, False)
                        Catch exL As Exception
                            objLocalidade.sbRollBack()
                            objLocalidade.Dispose()
                            objLocalidade = Nothing
                            For Each matLoteGravado In objListaMatLote.Take(intGravados)
                                objNegMatLote.sbDelete(matLoteGravado.Empresa, matLoteGravado.Coditem, matLoteGravado.Serie)
                            Next
                            Throw New Exception("Erro ao inserir em matLote, Item : " + matLote.Coditem + " Serie: " + matLote.Serie + " Erro: " + exL.Message)
                        End Try
                    Next

                    ' The document-lot records get the sequence returned by fnInsereDoc as their
                    ' order number only now, because it is unknown until the document exists.
                    For Each Lote In objListaLote
                        Lote.Numped = intResultado
                        objNegLote.sbPersistir(Lote)
                    Next
                    ' sbAtualizaDoc runs before SeqSaida is stored and saved, so the sequence is
                    ' recorded on the lot only after the stock component has accepted the update.
                    Try
                        sbAtualizaDoc(intResultado)
                        objLoteCarregado.SeqSaida = intResultado
                        sbPersistir(New basProducaoLote(objLoteCarregado))
                        strMensagem = "Documento de saída: " & intResultado & ChrW(13) + ChrW(10)
                        ' Commit happens after the header save. If the header save throws, the
                        ' catch below rolls the locality changes back instead.
                        objLocalidade.sbCommit()
                        objLocalidade.Dispose()
                        objLocalidade = Nothing
                        objNegMatLote = Nothing
                    Catch ex As Exception
                        ' Cleanup rolls back the locality transaction and deletes the material-lot
                        ' records for every series in the list. Errors raised during cleanup are
                        ' swallowed so that the exception rethrown is the original one.
                        Try
                            If Not objLocalidade Is Nothing Then
                                objLocalidade.sbRollBack()
                                objLocalidade.Dispose()
                                objLocalidade = Nothing
                            End If
                            If Not objNegLote Is Nothing Then
                                For Each matLote In objListaMatLote
                                    objNegMatLote.sbDelete(matLote.Empresa, matLote.Coditem, matLote.Serie)
                                Next
                            End If

                        Catch exnv As Exception

                        End Try
                        Throw ex
                    End Try
                End If
                ' Reset so the input phase starts from 0 whether or not the output phase ran.
                intResultado = 0
                ' Input document: the finished product coming in from the supplier in the
                ' production configuration, with the input movement type and CFOP.
                If objLoteCarregado.SeqEntrada = 0 Then
                    objDocumento = New basDocumentoExtendido
                    objDocumento.Empresa = Config.Empresa

                    Dim objNegFornecedor As sa_cad_fornecedor.negFornecedor = New sa_cad_fornecedor.negFornecedor(Config.Empresa, Config.Usuario)
                    Dim objFornecedor As sa_cad_fornecedor.basTBFOR

                    ' CInt throws when the configured supplier is not numeric, and a supplier that
                    ' is not found throws before any line is built.
                    objFornecedor = objNegFornecedor.fnConsultarFornecedor(Config.Empresa, CInt(Config.GLO_ConfiguracaoProducao.Fornecedor))

                    If objFornecedor Is Nothing Then
                        Throw New Exception("Fornecedor não encontrado.")
                    End If

                    objDocumento.Tpmov = CInt(Config.GLO_ConfiguracaoProducao.Tpmoventrada)
                    objDocumento.Tipofc = CStr(0)
                    objDocumento.Codfc = objFornecedor.Codforn
                    objDocumento.Natoper = CInt(Config.GLO_ConfiguracaoProducao.Cfopentrada)
                    '14/09/2010 - Inclusão para buscar o nome do CFOP a partir da tabela OrgContabil
                    objDocumento.Nomenop = Globais.fnVerificaCFOP(Config.GLO_ConfiguracaoProducao.Cfopentrada)
                    If Not objFornecedor Is Nothing Then
                        objDocumento.Nomefc = objFornecedor.Razsocial
                        objDocumento.Codcidade = objFornecedor.Codcidade
                        objDocumento.Simples = objFornecedor.Simples
                        objDocumento.Cidade = objFornecedor.Cidade
                        objDocumento.Uf = objFornecedor.Uf
                        objDocumento.Pais = objFornecedor.Pais
                        objDocumento.Endereco = objFornecedor.Endereco
                        objDocumento.Cep = objFornecedor.Cep
                        objDocumento.Bairro = objFornecedor.Bairro
                    End If
                    objDocumento.Numpedfc = CStr(objLoteCarregado.Idlote)
                    objDocumento.Numnf = ""
                    objDocumento.Serienf = ""
                    objDocumento.Vendedor = CInt(Config.GLO_ConfiguracaoProducao.Idvendedor)
                    objDocumento.Dtemdoc = Globais.fnConverterData(Now)
                    objDocumento.Dtesdoc = Globais.fnConverterData(Now)
                    objDocumento.Dtatdoc = Globais.fnConverterData(Now)
                    objDocumento.Hratdoc = Globais.fnConverterHora(Now)
                    objDocumento.Status = "1"
                    objDocumento.Obs = "Gerado pelo módulo de produção, Lote: " & objLoteCarregado.Idlote
                    Dim objListaPerifericos = objLoteCarregado.Perifericos
                    objDocumento.Numpdv = 0
                    objDocumento.NumCupom = 0

                    Dim iItem = 1
                    ' Looked up once for the lot's product code and reused for every line. First
                    ' throws if there is no equivalence. With no unit left uncancelled, the loop
                    ' adds nothing and a document with zero lines is still inserted.
                    Dim objEQ = objNegEquivalencia.fnConsulta03(Config.Empresa, objLoteCarregado.Codmat)
                    Dim objListaLote As New List(Of basDocumentoLotes)
                    ' One document line is written per unit in Itens that was not cancelled, with quantity 1.
                    For Each item In objLoteCarregado.Itens.FindAll(Function(i) i.Status.Trim.ToUpper <> "CANCELADO")
                        Dim objItem = item
                        '-------------------------------------------- Item ----------------------------------------------------------------
                        objDocumento.Itens.Add(New basItemDocumento)

                        objDocumento.Itens.Last.Empresa = Config.Empresa
                        objDocumento.Itens.Last.Numnf = ""
                        objDocumento.Itens.Last.Serienf = ""
                        objDocumento.Itens.Last.Item = iItem
                        iItem += 1
                        objDocumento.Itens.Last.Codmat = objEQ.First.Codequiv
                        objDocumento.Itens.Last.Codmat2 = objEQ.First.Coditem
                        objDocumento.Itens.Last.Dscmat = objEQ.First.Dscitem
                        objDocumento.Itens.Last.Undmat = objEQ.First.Unditem
                        objDocumento.Itens.Last.Valunit = objEQ.First.Valor / objEQ.First.Qtdund
                        objDocumento.Itens.Last.Qtdund = objEQ.First.Qtdund
                        objDocumento.Itens.Last.Qtdmat = 1
                        objDocumento.Itens.Last.Percicms = 0
                        objDocumento.Itens.Last.Sittrib = CStr(0)
                        objDocumento.Itens.Last.Flcmes = CStr(3)
                        objDocumento.Itens.Last.Status = "1"
                        objDocumento.Itens.Last.Valacresc = 0
                        objDocumento.Itens.Last.Valdesc = 0
                        objDocumento.Itens.Last.Tpmov = CInt(Config.GLO_ConfiguracaoProducao.Tpmoventrada)
                        objDocumento.Itens.Last.Grpmat = objEQ.First.Grpitem
                        objDocumento.Itens.Last.Dtatdoc = Globais.fnConverterData(Now)
                        objDocumento.Itens.Last.Hratdoc = Globais.fnConverterHora(Now)
                        objDocumento.Itens.Last.Valtotal = objEQ.First.Valor
                        objDocumento.Itens.Last.Dtemdoc = Globais.fnConverterData(Now)
                        objDocumento.Itens.Last.Baseicms = 0
                        objDocumento.Itens.Last.Natoper = CInt(Config.GLO_ConfiguracaoProducao.Cfopentrada)
                        objDocumento.Itens.Last.Codsittrib = "41"
                        objDocumento.Itens.Last.Valitem = objEQ.First.Valor
                        objDocumento.Itens.Last.Precovenda = 0
                        objDocumento.Itens.Last.Cstpis = "49"
                        objDocumento.Itens.Last.Aliquotapis = 0
                        objDocumento.Itens.Last.Basepis = 0
                        objDocumento.Itens.Last.Valpis = 0
                        objDocumento.Itens.Last.Basesubpis = 0
                        objDocumento.Itens.Last.Valsubpis = 0
                        objDocumento.Itens.Last.Cstcofins = "49"
                        objDocumento.Itens.Last.Aliquotacofins = 0
                        objDocumento.Itens.Last.Basecofins = 0
                        objDocumento.Itens.Last.Valcofins = 0
                        objDocumento.Itens.Last.Basesubcofins = 0
                        objDocumento.Itens.Last.Valsubcofins = 0
                        '-------------------------------------------- Itens ----------------------------------------------------------------
                        objListaLote.Add(New basDocumentoLotes)
                        objListaLote.Last.Empresa = Config.Empresa
                        objListaLote.Last.Tipoped = 2
                        objListaLote.Last.Numped = 0
                        objListaLote.Last.Item = objDocumento.Itens.Last.Item
                        objListaLote.Last.Lote = ""
                        ' Each unit's label code from sbConcluirLote is stored as the series of
                        ' its line, which ties the stock entry to the printed label.
                        objListaLote.Last.Serie = objItem.Etiqueta
                        objListaLote.Last.Dtfab = ""
                        objListaLote.Last.Dtval = ""
                        objListaLote.Last.Qtditem = 1
                        objListaLote.Last.Precomax = objDocumento.Itens.Last.Valtotal
                        objListaLote.Last.Tipoprod = 0
                        objListaLote.Last.Indsub = 0
                        objListaLote.Last.Status = 0


                        objListaLote.Last.Codequiv = objEQ.First.Codequiv
                        objListaLote.Last.Coditem = objEQ.First.Coditem
                        objListaLote.Last.Dscmat = objEQ.First.Dscitem
                        objListaLote.Last.Idlocalidade = CInt(Config.GLO_ConfiguracaoProducao.Idestoque)
                    Next
                    ' As in the output phase, Totitens is set just before insert, and a returned
                    ' sequence of 0 throws.
                    objDocumento.Totitens = objDocumento.Itens.Count
                    intResultado = fnInsereDoc(objDocumento)
                    If intResultado = 0 Then
                        Throw New Exception("Erro na inserção do documento de entrada.")
                    End If

                    ' These records are written after the document exists, and no locality
                    ' transaction is used in this phase.
                    For Each Lote In objListaLote
                        Lote.Numped = intResultado
                        objNegLote.sbPersistir(Lote)
                    Next

                    ' SeqEntrada is stored and saved only after sbAtualizaDoc succeeds. If it
                    ' throws, the next finalization recreates the input document.
                    sbAtualizaDoc(intResultado)
                    objLoteCarregado.SeqEntrada = intResultado
                    sbPersistir(New basProducaoLote(objLoteCarregado))
                    ' The input line is added after the output line. When only the input document
                    ' is created, the message holds only this line.
                    strMensagem = strMensagem + "Documento de entrada: " & intResultado
                End If
            Else
                Throw New Exception("Nenhum lote carregado.")
            End If
            ' The message is "" when both sequences were already stored, and fnFinalizarLote
            ' returns it as is.
            fnGeraDocumentos = strMensagem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Copies the document header onto the stock component's c-properties and each line onto its
    ''' i-properties. Each line is added with InsereItem, then InsereDocDig is called. It returns
    ''' the component's cSeq when the error code is 0 and throws with the component's message
    ''' otherwise.
    ''' </summary>
    Private Function fnInsereDoc(ByVal p_objDocumento As basDocumentoExtendido) As Integer
        Try
            Dim intDevolucao As Integer = 0
            Dim objEstoque As Object
            intDevolucao = 0
            ' Late binding: a new component instance per document, created from its ProgID.
            ' Property names are resolved at run time, so a misspelt one fails only when reached.
            objEstoque = CreateObject("Zoleest.Estoque")
            objEstoque.cEmpresa = p_objDocumento.Empresa
            objEstoque.cTpMov = p_objDocumento.Tpmov
            objEstoque.cNumNF = p_objDocumento.Numnf
            objEstoque.cSerieNF = p_objDocumento.Serienf
            objEstoque.cNumpedfc = p_objDocumento.Numpedfc
            objEstoque.cTipoFC = p_objDocumento.Tipofc
            objEstoque.cCodFC = p_objDocumento.Codfc

            objEstoque.cCidade = p_objDocumento.Cidade
            objEstoque.cUF = p_objDocumento.Uf
            objEstoque.cPais = p_objDocumento.Pais

            objEstoque.cVendedor = p_objDocumento.Vendedor

            objEstoque.cNatOper = p_objDocumento.Natoper
            objEstoque.cDtEmDoc = p_objDocumento.Dtemdoc
            objEstoque.cDTESDoc = p_objDocumento.Dtesdoc
            objEstoque.cDtAtDoc = p_objDocumento.Dtatdoc
            objEstoque.cHrAtDoc = p_objDocumento.Hratdoc
            objEstoque.cStatus = p_objDocumento.Status
            objEstoque.cOBS = p_objDocumento.Obs
            objEstoque.cNomeNop = p_objDocumento.Nomenop
            objEstoque.cTotItens = p_objDocumento.Totitens
            objEstoque.cCodCidade = p_objDocumento.Codcidade
            objEstoque.cSimples = p_objDocumento.Simples
            objEstoque.cNumPDV = p_objDocumento.Numpdv
            objEstoque.cNumCupom = p_objDocumento.NumCupom
            objEstoque.cNomefc = p_objDocumento.Nomefc
            objEstoque.cEndereco = p_objDocumento.Endereco
            objEstoque.cCep = p_objDocumento.Cep
            objEstoque.cBairro = p_objDocumento.Bairro
            'SUP-33688  - Atualizar também o total de itens no cadastro
            objEstoque.iQtdItem = p_objDocumento.Itens.Count
            'SUP-46960 - Permitir alterar valor Total do Movimento(Notas fisicas)
            objEstoque.cValtotnota = p_objDocumento.Valtotnota
            objEstoque.cValtotprod = p_objDocumento.Valtotprod

            ' The stock id comes from the production configuration, not from the document, and is
            ' set before any line is added.
            objEstoque.cCodEstoque = Config.GLO_ConfiguracaoProducao.Idestoque
            ' Clears the component's pending lines before new ones are added.
            objEstoque.LimpaItem()

            ' For each line, the i-properties must all be set before InsereItem, which reads them
            ' and queues the line.
            For Each Item In p_objDocumento.Itens
                objEstoque.iNumItem = Item.Item
                objEstoque.iNumNF = Item.Numnf
                objEstoque.iSerieNF = Item.Serienf

                objEstoque.iItem = Item.Item
                objEstoque.iCodMat = Item.Codmat
                objEstoque.iCodMat2 = Item.Codmat2
                objEstoque.iDscMat = Item.Dscmat
                objEstoque.iUndMat = Item.Undmat
                objEstoque.iValUnit = Item.Valunit
                objEstoque.iQtdUnd = Item.Qtdund
                objEstoque.iQtdMat = Item.Qtdmat
                objEstoque.iPercICMS = Item.Percicms
                objEstoque.iSitTrib = Item.Sittrib
                objEstoque.iFlCMES = Item.Flcmes
                objEstoque.iStatus = Item.Status
                objEstoque.iValAcresc = Item.Valacresc
                objEstoque.iValDesc = Item.Valdesc
                objEstoque.iTpMov = Item.Tpmov

                objEstoque.iGrpMat = Item.Grpmat
                objEstoque.iDtAtDoc = Item.Dtatdoc
                objEstoque.iHrAtDoc = Item.Hratdoc
                objEstoque.iValTotal = Item.Valtotal
                objEstoque.iDtEmDoc = Item.Dtemdoc

                objEstoque.iBaseICMS = Item.Baseicms
                objEstoque.iNatOper = Item.Natoper
                objEstoque.iCodSitTrib = Item.Codsittrib
                objEstoque.iValItem = Item.Valitem
                objEstoque.iPrecoVenda = Item.Precovenda
                objEstoque.iCSTPis = Item.Cstpis
                objEstoque.iAliquotaPis = Item.Aliquotapis
                objEstoque.iBasePis = Item.Basepis
                objEstoque.iValPis = Item.Valpis
                objEstoque.iBaseSubPis = Item.Basesubpis
                objEstoque.iValSubPis = Item.Valsubpis

                objEstoque.iCSTCofins = Item.Cstcofins
                objEstoque.iAliquotaCofins = Item.Aliquotacofins
                objEstoque.iBaseCofins = Item.Basecofins
                objEstoque.iValCofins = Item.Valcofins
                objEstoque.iBaseSubCofins = Item.Basesubcofins
                objEstoque.iValSubCofins = Item.Valsubcofins

                ' Each line is marked as related to itself by using its own line number.
                objEstoque.iItemrelacionado = Item.Item

                objEstoque.InsereItem()

            Next Item

            ' CShort throws OverflowException for a company number above 32767.
            Dim intEmpresa As Int16 = CShort(p_objDocumento.Empresa)
            Dim strCodAplicacao As String = CStr(NomeAplicacao)
            Dim strUsuario As String = ""
            Dim strTipoMovimento As String = "D"
            Dim strTipoAplicacao As String = "PRODUCAO"

            Dim sErroEst As Int16 = 0
            Dim strErroEst As String = ""
            Dim blnOK As Boolean = False

            ' The last three arguments are filled in by the component. sErroEst and strErroEst are
            ' read below; blnOK is not checked.
            objEstoque.InsereDocDig(intEmpresa, strCodAplicacao, strUsuario, strTipoMovimento, strTipoAplicacao, sErroEst, strErroEst, blnOK)

            '   19/06/06 - Quando houver erro ao inserir o documento, ele lança a  Exceção
            '   contendo a mensagem do erro.
            '---------------------------------------------------------------------
            If sErroEst = 0 Then
                ' cSeq is read only on success, and a result of 0 is treated as a failure by
                ' fnGeraDocumentos.
                intDevolucao = CInt(objEstoque.cSeq)
            Else
                Throw New Exception("Erro ao inserir o documento: " + strErroEst)
            End If
            objEstoque = Nothing
            fnInsereDoc = intDevolucao
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Asks a new stock component instance to update the document with this sequence for the
    ''' configured stock. A non-zero error code throws with the component's message.
    ''' </summary>
    Private Sub sbAtualizaDoc(ByVal p_intSeqDocumento As Integer)
        Try
            Dim objEstoque As Object

            objEstoque = CreateObject("Zoleest.Estoque")

            Dim intEmpresa As Int16 = CShort(Config.Empresa)
            Dim strCodAplicacao As String = CStr(NomeAplicacao)
            Dim strUsuario As String = ""
            Dim intSeqDocumento As Integer = p_intSeqDocumento
            Dim strTipoMovimento As String = "D"
            Dim strTipoAplicacao As String = "PRODUCAO"
            Dim sErroEst As Int16 = 0
            Dim strErroEst As String = ""
            Dim blnOK As Boolean = False
            objEstoque.cCodEstoque = Config.GLO_ConfiguracaoProducao.Idestoque
            ' Uses the same application code, movement type "D" and application type as
            ' fnInsereDoc. The sequence returned there is passed back here.
            objEstoque.AtualizaDoc(intEmpresa, strCodAplicacao, strUsuario, intSeqDocumento, strTipoMovimento, strTipoAplicacao, sErroEst, strErroEst, blnOK)
            '   19/06/06 - Quando houver erro ao atualizar o documento, ele lança a  Exceção
            '   contendo a mensagem do erro.
            '---------------------------------------------------------------------
            If sErroEst <> 0 Then
                Throw New Exception("Erro ao inserir o documento: " + strErroEst)
            End If
            objEstoque = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Checks that eight production settings are filled in: stock, seller, supplier, client, input
    ''' and output CFOP, and input and output movement type. If one is blank, the configuration form
    ''' opens, and closing it with OK returns True without checking the settings again.
    ''' </summary>
    Private Shared Function fnVerificaConfiguracao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As Boolean
        Try
            Dim blnRetorno As Boolean = True
            ' Each check runs only while the previous ones passed, so the first blank setting
            ' decides the result and the later ones are skipped.
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Idestoque.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Idvendedor.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Fornecedor.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Cliente.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Cfopentrada.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Cfopsaida.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Tpmoventrada.Trim = "" Then blnRetorno = False
            End If
            If blnRetorno Then
                If Config.GLO_ConfiguracaoProducao.Tpmovsaida.Trim = "" Then blnRetorno = False
            End If
            If Not blnRetorno Then

                Dim objForm = New frmConfiguracao(p_intEmpresa, p_strUsuario)
                ' Any result other than OK, such as Cancel or closing the window, keeps the return
                ' value False, and the calling form does not open.
                If objForm.ShowDialog() = DialogResult.OK Then
                    blnRetorno = True
                End If
                objForm.Dispose()
            End If
            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Declared without an As clause, so it is typed Object. Callers convert it with CStr.
    ''' </summary>
    Public Shared ReadOnly Property NomeAplicacao()
        Get
            Return CONS_NomeAplicacao
        End Get
    End Property
    ''' <summary>
    ''' Get and set the loaded lot directly. Setting it swaps the lot every editing method works on
    ''' without reading the database, and setting Nothing makes those methods throw "Nenhum lote
    ''' carregado.".
    ''' </summary>
    Public Property LoteCarregado() As basProducaoLoteExtendido
        Get
            Return objLoteCarregado
        End Get
        Set(ByVal value As basProducaoLoteExtendido)
            objLoteCarregado = value
        End Set
    End Property
End Class
