' Coordinates service orders. It stores orders and their items through two repositories, opens the
' related dialogs, and prints entry, exit and calibration reports. It also turns an order's items
' into sales orders, stock documents and receivable instalments. Billing runs from fnGerarPedido
' into sbGerarPedidoComercioServico, which splits the items into service and merchandise lists and
' asks the user for a movement type and payment terms; it then calls fnGeraAtendimentoCliente,
' fnGeraDocumentos and sbInseriTbCre once per kind, services first. These steps share instance
' fields rather than parameters: objOrdemServico receives the generated order and document
' numbers, the dialog results are kept in the totals and instalment fields, and sbLimparDoc
' cancels what was generated and resets that state. Company-wide settings come from
' Configuracao.Config, including whether multiple stock locations are used and which location the
' stock writes carry.
Imports System.Data.SqlClient
Imports sa_cad_Produto
Imports sa_cad_Cliente
Imports sa_log_Documento
Imports sa_log_AtendimentoCliente
Imports sa_cad_TipoMovimento
Imports sa_cad_Vendedor
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports Impressao.Relatorio
Imports sa_est_Estoque

''' <summary>
''' Totals such as dblGuardaValServico are added to and never reset when a billing run starts, so
''' they return to zero only through sbLimparDoc or a new instance.
''' </summary>
Public Class negordemServico

#Region "Atributos"

    ''' <summary>
    ''' Header repository. Besides reads and writes, it supplies the next ID, the
    ''' begin/commit/rollback calls used by fnInserir, the romaneio call and the last-change lookup.
    ''' </summary>
    Private objRepositorio As IordemServico
    ''' <summary>
    ''' Item repository used by fnInserir and sbAlterar for the order's item rows.
    ''' </summary>
    Private objRepositorioItem As IordemServicoItm
    ''' <summary>
    ''' Holds the value returned by fnAtivarLock when the constructor is the one that activates the
    ''' configuration lock; otherwise it stays empty.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Order currently being billed, replaced by sbCarergarOrdemServico. fnGeraAtendimentoCliente
    ''' reads its NumPed fields to choose between updating and inserting a sales order, and
    ''' fnGeraDocumentos writes the document sequences into it. sbLimparDoc and
    ''' sbIncluirHistoricoProdServOS need it loaded.
    ''' </summary>
    Public objOrdemServico As basordemServico
    ''' <summary>
    ''' True when the company record has MultiploEstoque equal to "SIM". It enables the
    ''' stock-location check, serial-number creation and the per-item romaneio.
    ''' </summary>
    Private blnUtilizaMultiploEstoque As Boolean
    ''' <summary>
    ''' Last movement type picked in the capture screen. fnBuscaTpMov overwrites it, so
    ''' sbGerarPedidoComercioServico reads it right after each call.
    ''' </summary>
    Private objTipoMov As basTipoMovimento
    ''' <summary>
    ''' Movement type code for the service document. Its Nothing state matters: sbInseriTbCre writes
    ''' service instalments while it is not Nothing. It writes merchandise instalments once
    ''' sbGerarPedidoComercioServico has set it to Nothing after the service step.
    ''' </summary>
    Private strGuardaTpMovServico As String
    ''' <summary>
    ''' Movement type code for the merchandise document. fnGeraAtendimentoCliente converts it with
    ''' CInt, so it must hold digits when that method runs for COMERCIO.
    ''' </summary>
    Private strGuardaTpMovComercio As String
    ''' <summary>
    ''' Payment-terms dialog, kept after it closes so that sbGerarPedidoComercioServico can read the
    ''' type, instalment count, days, dates and values the user chose.
    ''' </summary>
    Private frmCondPag As frmCondPag
    ''' <summary>
    ''' Payment type returned by the service dialog. An empty value means no terms were given, which
    ''' stops the service step and, through the check before the merchandise step, the merchandise
    ''' step too.
    ''' </summary>
    Private strTpSelecionado As String
    ''' <summary>
    ''' Sum of the two running totals, recomputed after each item is classified.
    ''' </summary>
    Private dblGuardaTotGeral As Double
    ''' <summary>
    ''' Running sum of equivalence price times quantity for the billed service items. It is added to
    ''' per item and reset only by sbLimparDoc: items at 50.0 × 2 and 30.0 × 1 give 130.0.
    ''' </summary>
    Private dblGuardaValServico As Double
    ''' <summary>
    ''' Same running sum for merchandise items. It is the amount shown in the merchandise dialog and
    ''' the value of a single merchandise instalment.
    ''' </summary>
    Private dblGuardaValComercio As Double
    ''' <summary>
    ''' Instalment count from the service dialog. Above 1, the per-instalment arrays are filled and
    ''' used; at 1 or below, the single day count and date fields are used.
    ''' </summary>
    Private intNumParc As Int32
    ''' <summary>
    ''' Instalment count from the merchandise dialog, under the same rules as intNumParc.
    ''' </summary>
    Private intNumParc1 As Int32
    Private strGuardaTpPag As String
    ''' <summary>
    ''' Per-instalment values with indices 0 to 9, so the dialog can supply at most ten instalments
    ''' before the copy loops go out of range. Fields ending in 1 hold the merchandise side.
    ''' </summary>
    Private dblGuardaValParc(9) As Double
    Private dblGuardaValParc1(9) As Double
    Private strTpSelecionado1 As String
    ''' <summary>
    ''' Day count for a single service instalment, copied from the dialog's GuardaQtdDias.
    ''' </summary>
    Private intGuardaQtdDias As Int32
    Private intGuardaQtdDias1 As Int32
    ''' <summary>
    ''' Days per instalment for the service side, filled in the same loop as dblGuardaValParc.
    ''' </summary>
    Private listQtdDias(9) As Int32
    Private listQtdDias1(9) As Int32
    ''' <summary>
    ''' Due date of a single service instalment, copied from the dialog's GuardaData.
    ''' </summary>
    Private strGuardaData As String
    Private strGuardaData1 As String
    ''' <summary>
    ''' Per-instalment due dates, converted to yyyyMMdd by fnFormatarData as they are copied from
    ''' the dialog.
    ''' </summary>
    Private strGuardaDatas(9) As String
    Private strGuardaDatas1(9) As String

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Exposes the stock mode decided in the constructor so that forms can skip location checks in
    ''' single-stock mode.
    ''' </summary>
    Public ReadOnly Property UtilizaMultiploEstoque() As Boolean
        Get
            Return blnUtilizaMultiploEstoque
        End Get
    End Property

#End Region

    Public Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""

            ' When no configuration lock is active yet, the global configuration is reset for this
            ' company and user and then a lock is taken. When one is active, the existing global
            ' settings are kept and strLockConfig stays empty.
            If Configuracao.Config.LockAtivo = False Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If

            ' The repositories come from their factories, so this class depends only on the
            ' IordemServico and IordemServicoItm interfaces.
            objRepositorio = facordemServico.fnConstruir()
            objRepositorioItem = facordemServicoItm.fnConstruir()

            ' The company is read from Configuracao.Config.Empresa rather than from p_intEmpresa.
            Dim objNegEmpresa As sa_cad_Empresa.negEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, _
                                           Configuracao.Config.Usuario)

            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            objNegEmpresa.Dispose()

            ' A missing company stops construction, because the stock mode below cannot be decided
            ' without it.
            If objEmpresa Is Nothing Then
                Throw New Exception("Empresa " & Configuracao.Config.Empresa & " não encontrada.")
            End If

            ' The flag is compared after trimming and uppercasing, so " sim " counts. In
            ' single-stock mode the global location ID is forced to 0, and that 0 is what later
            ' document and lot rows carry as their location.
            If objEmpresa.MultiploEstoque.ToUpper.Trim = "SIM" Then
                blnUtilizaMultiploEstoque = True
            Else
                blnUtilizaMultiploEstoque = False
                Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade = 0
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Pass-through search: p_strFiltro names the search field and p_strPesquisa its value.
    ''' sbCarergarOrdemServico uses the same repository call with the filter "Codigo da O.S.".
    ''' </summary>
    Public Function fnConsultaOS(ByVal p_strFiltro As String, ByVal p_strPesquisa As String) As List(Of basOrdemServicoCompleta)
        Try
            Return objRepositorio.fnConsultaOS(p_strFiltro, p_strPesquisa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Retorna uma lista com as Os Finalizadas Com Pendencia
    ''' </summary>
    ''' <param name="p_intIdordemservico">ID ordem de Serviço.</param>
    Public Function fnFinalizadoComPendencia(ByVal p_intIdordemservico As Integer) As List(Of basordemServico)
        Try
            Return objRepositorio.fnFinalizadoComPendencia(p_intIdordemservico)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Retorna uma lista com as Os Finalizadas Com Pendencia com DtFechamento diferente de Nulo
    ''' </summary>
    ''' <param name="p_intIdordemservico">ID ordem de Serviço.</param>
    Public Function fnChecaFinalizadoComPendencia(ByVal p_intIdordemservico As Integer) As List(Of basordemServico)
        Try
            Return objRepositorio.fnChecaFinalizadoComPendencia(p_intIdordemservico)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Persistência dos dados de uma ordemServico.
    ''' </summary>
    ''' <param name="p_objEntrada">A ordemServico a persistir.</param>
    Public Sub sbPersistir(ByVal p_objEntrada As basordemServico)
        ' An update is tried first. Only an exception whose message is at least three characters
        ' long and starts with "23" falls through to an insert. Any other failure is rethrown, and
        ' a failed insert replaces the original error.
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch ex2 As Exception
                        Throw ex2
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Function fnInserir(ByVal p_objEntrada As basordemServico, ByVal p_listaItens As List(Of basordemServicoItm)) As String
        Dim strData, strHora, strProximoCodigo As String
        Dim intCodigo As Integer
        Try
            ' The new ID is the repository's current value plus one: a stored "41" becomes 42 on
            ' the header, on each item and in the returned string. Integer.Parse throws on a
            ' non-numeric value.
            strProximoCodigo = objRepositorio.fnPegaProximoID
            intCodigo = Integer.Parse(strProximoCodigo)
            intCodigo = intCodigo + 1
            strProximoCodigo = intCodigo
            ' Date and time are taken once, so the header and every item carry the same
            ' Dtinc/Hrinc stamp.
            strData = Format(Now, "yyyyMMdd")
            strHora = Format(Now, "HHmmss")
            'Campos que são atualizados automaticamente.
            p_objEntrada.Idordemservico = intCodigo
            p_objEntrada.Dtinc = strData
            p_objEntrada.Hrinc = strHora
            p_objEntrada.Usuario = Configuracao.Config.Usuario
            ' The header insert and all item inserts run between sbFazBegin and sbFazCommit. A
            ' failure in any of them leads to sbFazRollBack, and the error is rethrown.
            objRepositorio.sbFazBegin()
            objRepositorio.sbInserir(p_objEntrada)
            ' Each item is tied to the new ID here, so callers need not set Idordemservico on
            ' items. An empty list commits a header with no items.
            For intCont As Int32 = 0 To p_listaItens.Count - 1
                p_listaItens(intCont).Idordemservico = intCodigo
                p_listaItens(intCont).Dtinc = strData
                p_listaItens(intCont).Hrinc = strHora
                p_listaItens(intCont).Usuario = Configuracao.Config.Usuario
                objRepositorioItem.sbInserir(p_listaItens(intCont))
            Next
            objRepositorio.sbFazCommit()
        Catch ex As Exception
            objRepositorio.sbFazRollBack()
            Throw ex
        End Try

        Return strProximoCodigo
    End Function

    ''' <summary>
    ''' Converts each summary item through the basordemServicoItm constructor and delegates, so both
    ''' overloads share the ID and transaction logic.
    ''' </summary>
    Public Function fnInserir(ByVal p_objEntrada As basordemServico, ByVal p_listaItens As List(Of basordemServicoItmResumo)) As String
        Dim strRetorno As String
        Dim lstBasItem As List(Of basordemServicoItm)
        Try
            lstBasItem = New List(Of basordemServicoItm)
            For intCont As Int32 = 0 To p_listaItens.Count - 1
                lstBasItem.Add(New basordemServicoItm(p_listaItens(intCont)))
            Next
            strRetorno = fnInserir(p_objEntrada, lstBasItem)
        Catch ex As Exception
            Throw ex
        End Try
        Return strRetorno
    End Function

    Public Sub sbAlterar(ByVal p_objEntrada As basordemServico, ByVal p_listaItens As List(Of basordemServicoItm))
        Dim strData, strHora As String
        Try
            ' No transaction is opened here. The header and then each item are written by separate
            ' calls, in that order.
            strData = Format(Now, "yyyyMMdd")
            strHora = Format(Now, "HHmmss")
            'Campos que são atualizados automaticamente.
            p_objEntrada.Dtatu = strData
            ' Only the header gets the update stamp in Dtatu/Hratu. The items receive the same
            ' moment in their Dtinc/Hrinc fields below.
            p_objEntrada.Hratu = strHora
            p_objEntrada.Usuario = Configuracao.Config.Usuario
            objRepositorio.sbAlterar(p_objEntrada)
            For intCont As Int32 = 0 To p_listaItens.Count - 1
                ' Items are linked again to the header's ID before their update, so the ID inside
                ' each item does not need to be set by the caller.
                p_listaItens(intCont).Idordemservico = p_objEntrada.Idordemservico
                p_listaItens(intCont).Dtinc = strData
                p_listaItens(intCont).Hrinc = strHora
                p_listaItens(intCont).Usuario = Configuracao.Config.Usuario
                objRepositorioItem.sbAlterar(p_listaItens(intCont))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same conversion as the summary overload of fnInserir, then delegates to the detailed
    ''' sbAlterar.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basordemServico, ByVal p_listaItens As List(Of basordemServicoItmResumo))
        Dim lstBasItem As List(Of basordemServicoItm)
        Try
            lstBasItem = New List(Of basordemServicoItm)
            For intCont As Int32 = 0 To p_listaItens.Count - 1
                lstBasItem.Add(New basordemServicoItm(p_listaItens(intCont)))
            Next
            sbAlterar(p_objEntrada, lstBasItem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the order form modally and disposes of it once the user closes it.
    ''' </summary>
    Public Shared Sub fnChamarTelaCadastro(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String)
        Try
            Dim frmInst As New sa_log_OrdemServico.frmOrdemServico(p_intEmpresa, p_strUsuario)
            frmInst.ShowDialog()
            frmInst.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same as the overload above, but passes p_idOrdem on to the form.
    ''' </summary>
    Public Shared Sub fnChamarTelaCadastro(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String, ByVal p_idOrdem As String)
        Try
            Dim frmInst As New sa_log_OrdemServico.frmOrdemServico(p_intEmpresa, p_strUsuario, p_idOrdem)
            frmInst.ShowDialog()
            frmInst.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Shared Sub fnChamarTelaConsulta(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String)
        Try
            'Local: TELA DE CONSULTA SIMPLES (Habilita Ações)
            Dim frmInst As New sa_log_OrdemServico.frmConsultarOrdemServico(p_intEmpresa, p_strUsuario)
            frmInst.ShowDialog()
            frmInst.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the query form with p_captura and returns the form's IdOs once the dialog has closed.
    ''' </summary>
    Public Shared Function fnChamarTelaConsulta(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String, p_captura As Boolean) As String
        Try
            Dim frmInst As New sa_log_OrdemServico.frmConsultarOrdemServico(p_intEmpresa, p_strUsuario, p_captura)
            frmInst.ShowDialog()
            frmInst.Dispose()
            Return frmInst.IdOs
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Sub fnChamarTelaConfiguracao(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String)
        Try
            Dim frmInst As New sa_log_OrdemServico.frmConfiguracaoOS(p_intEmpresa, p_strUsuario)
            frmInst.ShowDialog()
            frmInst.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shows the movement-type capture screen filtered by p_strTpmov and keeps the picked record in
    ''' objTipoMov. It returns that record's code, or "" when nothing is picked.
    ''' sbGerarPedidoComercioServico ignores the return value and reads objTipoMov directly.
    ''' </summary>
    Public Function fnBuscaTpMov(ByVal p_strTpmov As String) As String
        Try
            objTipoMov = negTipoMovimento.fnAbreTelaCaptura(Configuracao.Config.Empresa, Configuracao.Config.Usuario, p_strTpmov, False)
            If objTipoMov IsNot Nothing Then
                Return objTipoMov.Codigo
            End If

            Return ""

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The amount reaches the dialog as text through CStr, so it is formatted with the current
    ''' culture. The dialog is kept in frmCondPag so the caller can read the user's choices after it
    ''' closes.
    ''' </summary>
    Public Sub sbChamaTelaCondPag(ByVal p_Valor As Double, _
                                  ByVal p_TpCondPag As String, _
                                  ByVal p_blnPago As Boolean, _
                                  ByVal p_intSeq As Int32)
        Try

            Me.frmCondPag = New frmCondPag(Configuracao.Config.Empresa, _
                                       Configuracao.Config.Usuario, CStr(p_Valor), p_TpCondPag, p_blnPago, p_intSeq)
            Me.frmCondPag.ShowDialog()
            Me.frmCondPag.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbImprimirOsEntrada(ByVal p_Os As basOrdemServicoCompleta, ByVal caminho As String)
        Try
            Dim objOsEntrada As basOsentrada
            Dim objRelOsEntrada As negRelatorioOsentrada
            Dim objImpressaoOs As negRelatorioImpressaoOs = New negRelatorioImpressaoOs
            Dim objBasImpressaoOs As basImpressaoOs = New basImpressaoOs
            Dim objNegCliente As sa_cad_Cliente.negCliente
            Dim objBasCliente As sa_cad_Cliente.basCliente
            ' The client is the first row found for Codcli. An unknown client makes the (0) index
            ' throw before anything is printed.
            objNegCliente = New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa,
                                                              Configuracao.Config.Usuario)
            objBasCliente = New sa_cad_Cliente.basCliente(objNegCliente.fnConsultaCodigo(Configuracao.Config.Empresa, p_Os.Codcli)(0))
            Dim objNegEmpresa As sa_cad_Empresa.negEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa,
                                                                                                Configuracao.Config.Usuario)
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            objNegEmpresa.Dispose()
            Dim objNegOsItem As negordemServicoItm = New negordemServicoItm(Configuracao.Config.Empresa,
                                                                            Configuracao.Config.Usuario)

            ' An order with no items is refused with a message asking for the material left. The
            ' first item supplies the serial number and the product description.
            If objNegOsItem.fnConsultaItemOs(p_Os.Idordemservico).Count = 0 Then
                Throw New Exception("Favor preencher o material deixado")
            End If

            Dim objItem As basordemServicoItm = objNegOsItem.fnConsultaItemOs(p_Os.Idordemservico)(0)
            objOsEntrada = New basOsentrada
            objRelOsEntrada = New negRelatorioOsentrada

            ' The printed user is the first vendor row for CodAtendente. The (0) index throws when
            ' no such vendor exists.
            Dim objVendedor = New sa_cad_Vendedor.negVendedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, p_Os.CodAtendente)(0)
            ' The report holds a single data row, and all data-row fields below are written to
            ' Dados.Last.
            objOsEntrada.Dados.Add(New basDadosOsentrada)

            ' If formatting fails, the raw document number is printed instead, so an unusual
            ' CPF/CNPJ does not stop printing. The company's CNPJ and state registration below
            ' fall back the same way.
            Try
                objOsEntrada.Dados.Last.cnpjcpf = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(p_Os.CNPJCPF)
            Catch e As Exception
                objOsEntrada.Dados.Last.cnpjcpf = p_Os.CNPJCPF
            End Try
            objOsEntrada.Cabecalho.NomeEmpresa = objEmpresa.Razsocial
            Try
                objOsEntrada.Cabecalho.CNPJEmpresa = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc)
            Catch ex As Exception
                objOsEntrada.Cabecalho.CNPJEmpresa = objEmpresa.Cgc
            End Try
            Try
                objOsEntrada.Cabecalho.InscEsEmpresa = sa_glo_FuncoesGlobais.Globais.fnFormataInscricaoEstadual(objEmpresa.Inscestad, objEmpresa.Uf)
            Catch ex As Exception
                objOsEntrada.Cabecalho.InscEsEmpresa = objEmpresa.Inscestad
            End Try
            ' The phone is built as "(DDD) number", with any parentheses already in Ddd1 removed
            ' first. An empty DDD leaves just the number.
            objOsEntrada.Cabecalho.TelefoneEmpresa = ""
            If objEmpresa.Ddd1.Trim <> "" Then
                objOsEntrada.Cabecalho.TelefoneEmpresa = "(" & objEmpresa.Ddd1.Trim.Replace("(", "").Replace(")", "") & ") "
            End If
            objOsEntrada.Cabecalho.TelefoneEmpresa = objOsEntrada.Cabecalho.TelefoneEmpresa & objEmpresa.Telefone1.Trim
            ' The address is laid out as street, number, optional complement, district, city and
            ' uppercase UF. The complement and its comma appear only when the complement is not
            ' blank.
            objOsEntrada.Cabecalho.EnderecoEmpresa = objEmpresa.Endereco & ", " & objEmpresa.Numero & _
                                                     IIf(Not objEmpresa.Complemento.Trim = "", ", " & objEmpresa.Complemento, "") & _
                                                     " - " & objEmpresa.Bairro & " - " & objEmpresa.Cidade & " - " & _
                                                     objEmpresa.Uf.Trim.ToUpper
            objOsEntrada.Dados.Last.cliente = p_Os.RazSocial
            objOsEntrada.Dados.Last.clienteAss = p_Os.RazSocial
            objOsEntrada.Dados.Last.categoria = p_Os.Categoria
            objOsEntrada.Dados.Last.dataEntrega = sa_glo_FuncoesGlobais.Globais.fnFormatarData(p_Os.Dtabertura)
            ' A zero or negative PrevisaoEntrega prints the default "48 Horas"; a positive value n
            ' prints "n Horas".
            If p_Os.PrevisaoEntrega > 0 Then
                objOsEntrada.Dados.Last.previsao = p_Os.PrevisaoEntrega & " Horas"
            Else
                objOsEntrada.Dados.Last.previsao = "48 Horas"
            End If

            ' The attendant's name is printed as the user, but only when the order has a Usuario.
            If p_Os.Usuario IsNot Nothing Then
                objOsEntrada.Dados.Last.usuario = objVendedor.Nome
            End If
            objOsEntrada.Dados.Last.CodAtendente = p_Os.CodAtendente
            objOsEntrada.Dados.Last.numeroOrdem = p_Os.Idordemservico
            objOsEntrada.Dados.Last.bairro = objBasCliente.Bairro.Trim
            objOsEntrada.Dados.Last.cidade = objBasCliente.Cidade.Trim & "/" & objBasCliente.Uf.Trim
            objOsEntrada.Dados.Last.endereco = objBasCliente.Endereco.Trim & " CEP:" & objBasCliente.Cep.Trim
            objOsEntrada.Dados.Last.nserie = objItem.Numeroserie
            Dim strDesc() As String
            ' fnQuebraTexto splits the description with a width of 100. ReDim Preserve then
            ' resizes the result to exactly four slots, dropping extra pieces and leaving missing
            ' ones as Nothing, which the checks below print as empty.
            strDesc = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(objItem.Descricao, 100)
            ReDim Preserve strDesc(3)
            If strDesc(0) IsNot Nothing Then
                objOsEntrada.Dados.Last.produto1 = strDesc(0)
            Else
                objOsEntrada.Dados.Last.produto1 = ""
            End If

            If strDesc(1) IsNot Nothing Then
                objOsEntrada.Dados.Last.produto2 = strDesc(1)
            Else
                objOsEntrada.Dados.Last.produto2 = ""
            End If

            If strDesc(2) IsNot Nothing Then
                objOsEntrada.Dados.Last.produto3 = strDesc(2)
            Else
                objOsEntrada.Dados.Last.produto3 = ""
            End If

            If strDesc(3) IsNot Nothing Then
                objOsEntrada.Dados.Last.produto4 = strDesc(3)
            Else
                objOsEntrada.Dados.Last.produto4 = ""
            End If

            Dim strMat() As String

            ' The material text goes through the same four-slot split and fills material2 to
            ' material5.
            strMat = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(p_Os.Material, 100)
            ReDim Preserve strMat(3)
            If strMat(0) IsNot Nothing Then
                objOsEntrada.Dados.Last.material2 = strMat(0)
            Else
                objOsEntrada.Dados.Last.material2 = ""
            End If

            If strMat(1) IsNot Nothing Then
                objOsEntrada.Dados.Last.material3 = strMat(1)
            Else
                objOsEntrada.Dados.Last.material3 = ""
            End If

            If strMat(2) IsNot Nothing Then
                objOsEntrada.Dados.Last.material4 = strMat(2)
            Else
                objOsEntrada.Dados.Last.material4 = ""
            End If

            If strMat(3) IsNot Nothing Then
                objOsEntrada.Dados.Last.material5 = strMat(3)
            Else
                objOsEntrada.Dados.Last.material5 = ""
            End If

            Dim strProb() As String

            ' The problem text goes through the same split and fills defeito1 to defeito4.
            strProb = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(p_Os.Problema, 100)
            ReDim Preserve strProb(3)
            If strProb(0) IsNot Nothing Then
                objOsEntrada.Dados.Last.defeito1 = strProb(0)
            Else
                objOsEntrada.Dados.Last.defeito1 = ""
            End If

            If strProb(1) IsNot Nothing Then
                objOsEntrada.Dados.Last.defeito2 = strProb(1)
            Else
                objOsEntrada.Dados.Last.defeito2 = ""
            End If

            If strProb(2) IsNot Nothing Then
                objOsEntrada.Dados.Last.defeito3 = strProb(2)
            Else
                objOsEntrada.Dados.Last.defeito3 = ""
            End If

            If strProb(3) IsNot Nothing Then
                objOsEntrada.Dados.Last.defeito4 = strProb(3)
            Else
                objOsEntrada.Dados.Last.defeito4 = ""
            End If

            ' Each of the four order phones is routed by its Tipo: "0" fills the telefone line and
            ' "5" the celular line, and other types are ignored. Later slots overwrite earlier
            ' ones, so when Tipo1 and Tipo3 are both "0" the third phone is printed.
            Dim strDDDTelefone01, _
            strTelefone01, _
            strRamal01, _
            strDDDTelefone02, _
            strTelefone02, _
            strRamal02, _
            strTelefoneContato, _
            strCelularContato As String

            'Tratar os telefones e celulares
            If p_Os.Tipo1 = "0" Then
                strDDDTelefone01 = p_Os.DDD1
                strTelefone01 = p_Os.Telefone1
                strRamal01 = p_Os.Ramal1
            ElseIf p_Os.Tipo1 = "5" Then
                strDDDTelefone02 = p_Os.DDD1
                strTelefone02 = p_Os.Telefone1
                strRamal02 = p_Os.Ramal1
            End If
            If p_Os.Tipo2 = "0" Then
                strDDDTelefone01 = p_Os.DDD2
                strTelefone01 = p_Os.Telefone2
                strRamal01 = p_Os.Ramal2
            ElseIf p_Os.Tipo2 = "5" Then
                strDDDTelefone02 = p_Os.DDD2
                strTelefone02 = p_Os.Telefone2
                strRamal02 = p_Os.Ramal2
            End If
            If p_Os.Tipo3 = "0" Then
                strDDDTelefone01 = p_Os.DDD3
                strTelefone01 = p_Os.Telefone3
                strRamal01 = p_Os.Ramal3
            ElseIf p_Os.Tipo3 = "5" Then
                strDDDTelefone02 = p_Os.DDD3
                strTelefone02 = p_Os.Telefone3
                strRamal02 = p_Os.Ramal3
            End If
            If p_Os.Tipo4 = "0" Then
                strDDDTelefone01 = p_Os.DDD4
                strTelefone01 = p_Os.Telefone4
                strRamal01 = p_Os.Ramal4
            ElseIf p_Os.Tipo4 = "5" Then
                strDDDTelefone02 = p_Os.DDD4
                strTelefone02 = p_Os.Telefone4
                strRamal02 = p_Os.Ramal4
            End If

            ' DDD, number and extension are joined with single spaces. A line with no matching
            ' phone concatenates Nothing values and prints as two spaces.
            strTelefoneContato = strDDDTelefone01 & " " & strTelefone01 & " " & strRamal01
            strCelularContato = strDDDTelefone02 & " " & strTelefone02 & " " & strRamal02

            objOsEntrada.Dados.Last.telefone = strTelefoneContato
            objOsEntrada.Dados.Last.celular = strCelularContato

            ' False is passed as the second argument of sbImprimir here; sbImprimeOsIpem passes
            ' True.
            objRelOsEntrada.sbImprimir(objOsEntrada, False)

        Catch ex As Exception
            ' Throw without an argument rethrows the exception with its original stack trace.
            Throw

        End Try

    End Sub

    Public Sub sbImprimirOsSaida(ByVal p_Os As basOrdemServicoCompleta, ByVal caminho As String)
        Try
            Dim objOsSaida As basOsSaida
            Dim objRelOssaida As negRelatorioOsSaida
            Dim objNegCliente As sa_cad_Cliente.negCliente
            Dim objBasCliente As sa_cad_Cliente.basCliente
            objNegCliente = New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, _
                                                              Configuracao.Config.Usuario)
            ' As in the entry report, the first client row is used, and an unknown client makes
            ' the (0) index throw.
            objBasCliente = New sa_cad_Cliente.basCliente(objNegCliente.fnConsultaCodigo(Configuracao.Config.Empresa, p_Os.Codcli)(0))
            Dim objNegEmpresa As sa_cad_Empresa.negEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, _
                                                           Configuracao.Config.Usuario)
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            objNegEmpresa.Dispose()
            Dim objNegOsItem As negordemServicoItm = New negordemServicoItm(Configuracao.Config.Empresa, _
                                                                            Configuracao.Config.Usuario)
            ' When the order has no items, the (0) index throws and the report is not printed.
            Dim objItem As basordemServicoItm = objNegOsItem.fnConsultaItemOs(p_Os.Idordemservico)(0)
            objOsSaida = New basOsSaida
            objRelOssaida = New negRelatorioOsSaida
            objOsSaida.Dados.Add(New basDadosOsSaida)
            Dim objVendedor = New sa_cad_Vendedor.negVendedor(Configuracao.Config.Empresa, _
                                                              Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, _
                                                              p_Os.CodAtendente)(0)
            Try
                objOsSaida.Dados.Last.cnpjcpf = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(p_Os.CNPJCPF)
            Catch e As Exception
                objOsSaida.Dados.Last.cnpjcpf = p_Os.CNPJCPF
            End Try
            objOsSaida.Cabecalho.NomeEmpresa = objEmpresa.Razsocial
            Try
                objOsSaida.Cabecalho.CNPJEmpresa = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc)
            Catch ex As Exception
                objOsSaida.Cabecalho.CNPJEmpresa = objEmpresa.Cgc
            End Try
            Try
                objOsSaida.Cabecalho.InscEsEmpresa = sa_glo_FuncoesGlobais.Globais.fnFormataInscricaoEstadual(objEmpresa.Inscestad, objEmpresa.Uf)
            Catch ex As Exception
                objOsSaida.Cabecalho.InscEsEmpresa = objEmpresa.Inscestad
            End Try
            objOsSaida.Cabecalho.TelefoneEmpresa = ""
            If objEmpresa.Ddd1.Trim <> "" Then
                objOsSaida.Cabecalho.TelefoneEmpresa = "(" & objEmpresa.Ddd1.Trim.Replace("(", "").Replace(")", "") & ") "
            End If
            objOsSaida.Cabecalho.TelefoneEmpresa = objOsSaida.Cabecalho.TelefoneEmpresa & objEmpresa.Telefone1.Trim
            objOsSaida.Cabecalho.EnderecoEmpresa = objEmpresa.Endereco & ", " & objEmpresa.Numero & _
                                                    IIf(Not objEmpresa.Complemento.Trim = "", ", " & objEmpresa.Complemento, "") & _
                                                    " - " & objEmpresa.Bairro & " - " & objEmpresa.Cidade & " - " & _
                                                    objEmpresa.Uf.Trim.ToUpper
            objOsSaida.Dados.Last.cliente = p_Os.RazSocial
            objOsSaida.Dados.Last.clienteAss = p_Os.RazSocial
            objOsSaida.Dados.Last.categoria = p_Os.Categoria
            ' The date printed here is the last update date Dtatu, while the entry report prints
            ' Dtabertura.
            objOsSaida.Dados.Last.dataEntrega = sa_glo_FuncoesGlobais.Globais.fnFormatarData(p_Os.Dtatu)
            If p_Os.Usuario IsNot Nothing Then
                objOsSaida.Dados.Last.usuario = objVendedor.Nome
            End If
            objOsSaida.Dados.Last.CodAtendente = p_Os.CodAtendente
            objOsSaida.Dados.Last.numeroOrdem = p_Os.Idordemservico
            objOsSaida.Dados.Last.bairro = objBasCliente.Bairro.Trim
            objOsSaida.Dados.Last.cidade = objBasCliente.Cidade.Trim & "/" & objBasCliente.Uf.Trim
            objOsSaida.Dados.Last.endereco = objBasCliente.Endereco.Trim & " CEP:" & objBasCliente.Cep.Trim
            objOsSaida.Dados.Last.nserie = objItem.Numeroserie


            Dim strDesc() As String
            strDesc = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(objItem.Descricao, 100)
            ReDim Preserve strDesc(3)
            If strDesc(0) IsNot Nothing Then
                objOsSaida.Dados.Last.produto1 = strDesc(0)
            Else
                objOsSaida.Dados.Last.produto1 = ""
            End If

            If strDesc(1) IsNot Nothing Then
                objOsSaida.Dados.Last.produto2 = strDesc(1)
            Else
                objOsSaida.Dados.Last.produto2 = ""
            End If

            If strDesc(2) IsNot Nothing Then
                objOsSaida.Dados.Last.produto3 = strDesc(2)
            Else
                objOsSaida.Dados.Last.produto3 = ""
            End If

            If strDesc(3) IsNot Nothing Then
                objOsSaida.Dados.Last.produto4 = strDesc(3)
            Else
                objOsSaida.Dados.Last.produto4 = ""
            End If

            Dim strMat() As String
            strMat = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(p_Os.Material, 100)
            ReDim Preserve strMat(3)
            If strMat(0) IsNot Nothing Then
                objOsSaida.Dados.Last.material2 = strMat(0)
            Else
                objOsSaida.Dados.Last.material2 = ""
            End If

            If strMat(1) IsNot Nothing Then
                objOsSaida.Dados.Last.material3 = strMat(1)
            Else
                objOsSaida.Dados.Last.material3 = ""
            End If

            If strMat(2) IsNot Nothing Then
                objOsSaida.Dados.Last.material4 = strMat(2)
            Else
                objOsSaida.Dados.Last.material4 = ""
            End If

            If strMat(3) IsNot Nothing Then
                objOsSaida.Dados.Last.material5 = strMat(3)
            Else
                objOsSaida.Dados.Last.material5 = ""
            End If

            Dim strProb() As String
            strProb = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(p_Os.Problema, 100)
            ReDim Preserve strProb(3)
            If strProb(0) IsNot Nothing Then
                objOsSaida.Dados.Last.defeito1 = strProb(0)
            Else
                objOsSaida.Dados.Last.defeito1 = ""
            End If

            If strProb(1) IsNot Nothing Then
                objOsSaida.Dados.Last.defeito2 = strProb(1)
            Else
                objOsSaida.Dados.Last.defeito2 = ""
            End If

            If strProb(2) IsNot Nothing Then
                objOsSaida.Dados.Last.defeito3 = strProb(2)
            Else
                objOsSaida.Dados.Last.defeito3 = ""
            End If

            If strProb(3) IsNot Nothing Then
                objOsSaida.Dados.Last.defeito4 = strProb(3)
            Else
                objOsSaida.Dados.Last.defeito4 = ""
            End If

            Dim strSol() As String
            ' The solution lines come from the repository's last recorded change for this order.
            ' They go through the same four-slot split into solucao1 to solucao4.
            strSol = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(fnConsultarUltimaAlteracao(p_Os.Idordemservico), 100)
            ReDim Preserve strSol(3)
            If strSol(0) IsNot Nothing Then
                objOsSaida.Dados.Last.solucao1 = strSol(0)
            Else
                objOsSaida.Dados.Last.solucao1 = ""
            End If

            If strSol(1) IsNot Nothing Then
                objOsSaida.Dados.Last.solucao2 = strSol(1)
            Else
                objOsSaida.Dados.Last.solucao2 = ""
            End If

            If strSol(2) IsNot Nothing Then
                objOsSaida.Dados.Last.solucao3 = strSol(2)
            Else
                objOsSaida.Dados.Last.solucao3 = ""
            End If

            If strSol(3) IsNot Nothing Then
                objOsSaida.Dados.Last.solucao4 = strSol(3)
            Else
                objOsSaida.Dados.Last.solucao4 = ""
            End If


            ' Phones are routed as in the entry report: type "0" to telefone, type "5" to celular,
            ' and later slots win.
            Dim strDDDTelefone01, _
            strTelefone01, _
            strRamal01, _
            strDDDTelefone02, _
            strTelefone02, _
            strRamal02, _
            strTelefoneContato, _
            strCelularContato As String

            'Tratar os telefones e celulares
            If p_Os.Tipo1 = "0" Then
                strDDDTelefone01 = p_Os.DDD1
                strTelefone01 = p_Os.Telefone1
                strRamal01 = p_Os.Ramal1
            ElseIf p_Os.Tipo1 = "5" Then
                strDDDTelefone02 = p_Os.DDD1
                strTelefone02 = p_Os.Telefone1
                strRamal02 = p_Os.Ramal1
            End If
            If p_Os.Tipo2 = "0" Then
                strDDDTelefone01 = p_Os.DDD2
                strTelefone01 = p_Os.Telefone2
                strRamal01 = p_Os.Ramal2
            ElseIf p_Os.Tipo2 = "5" Then
                strDDDTelefone02 = p_Os.DDD2
                strTelefone02 = p_Os.Telefone2
                strRamal02 = p_Os.Ramal2
            End If
            If p_Os.Tipo3 = "0" Then
                strDDDTelefone01 = p_Os.DDD3
                strTelefone01 = p_Os.Telefone3
                strRamal01 = p_Os.Ramal3
            ElseIf p_Os.Tipo3 = "5" Then
                strDDDTelefone02 = p_Os.DDD3
                strTelefone02 = p_Os.Telefone3
                strRamal02 = p_Os.Ramal3
            End If
            If p_Os.Tipo4 = "0" Then
                strDDDTelefone01 = p_Os.DDD4
                strTelefone01 = p_Os.Telefone4
                strRamal01 = p_Os.Ramal4
            ElseIf p_Os.Tipo4 = "5" Then
                strDDDTelefone02 = p_Os.DDD4
                strTelefone02 = p_Os.Telefone4
                strRamal02 = p_Os.Ramal4
            End If

            strTelefoneContato = strDDDTelefone01 & " " & strTelefone01 & " " & strRamal01
            strCelularContato = strDDDTelefone02 & " " & strTelefone02 & " " & strRamal02

            objOsSaida.Dados.Last.telefone = strTelefoneContato
            objOsSaida.Dados.Last.celular = strCelularContato

            objRelOssaida.sbImprimir(objOsSaida, False)

        Catch ex As Exception
            Throw

        End Try


    End Sub

    Public Sub sbImprimeOsIpem(ByVal p_Os As basOrdemServicoCompleta)
        Try
            Dim objImpressaoOsIpem As basImpressaoOsIpem
            Dim objNegRelatorioImpressaoOsIpem As negRelatorioImpressaoOsIpem
            Dim objNegCliente As sa_cad_Cliente.negCliente
            Dim objBasCliente As sa_cad_Cliente.basCliente
            objNegCliente = New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, _
                                                              Configuracao.Config.Usuario)
            objBasCliente = New sa_cad_Cliente.basCliente(objNegCliente.fnConsultaCodigo(Configuracao.Config.Empresa, p_Os.Codcli)(0))
            Dim objNegEmpresa As sa_cad_Empresa.negEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, _
                                                           Configuracao.Config.Usuario)
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            objNegEmpresa.Dispose()
            Dim objNegOsItem As negordemServicoItm = New negordemServicoItm(Configuracao.Config.Empresa, _
                                                                            Configuracao.Config.Usuario)
            objImpressaoOsIpem = New basImpressaoOsIpem
            objNegRelatorioImpressaoOsIpem = New negRelatorioImpressaoOsIpem
            objImpressaoOsIpem.Dados.Add(New basDadosImpressaoOsIpem)
            ' The technician is the vendor for CodVendedor, not the attendant used by the other
            ' two reports. The (0) index throws when that vendor is missing.
            Dim objVendedor = New sa_cad_Vendedor.negVendedor(Configuracao.Config.Empresa, _
                                                              Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, _
                                                              p_Os.CodVendedor)(0)

            Dim objNegHistorioOS As negordemServicoHistorico = New negordemServicoHistorico(Configuracao.Config.Empresa, _
                                                                                       Configuracao.Config.Usuario)
            ' The service performed is built from the history entries that record item inclusions;
            ' see fnRetornaApenasItensDoHistorico.
            Dim listHistorio As List(Of basordemServicoHistorico) = objNegHistorioOS.fnConsultaHistorico(p_Os.Idordemservico)
            Dim strServicoEfetuado As String = fnRetornaApenasItensDoHistorico(listHistorio)
            ' The first item supplies the scale's serial number. An order with no items makes the
            ' (0) index throw.
            Dim objItem As basordemServicoItm = objNegOsItem.fnConsultaItemOs(p_Os.Idordemservico)(0)
            objImpressaoOsIpem.Dados.Last.numeroOS = p_Os.Idordemservico
            objImpressaoOsIpem.Dados.Last.clienteNome = objBasCliente.Razsocial.ToUpper.Trim
            objImpressaoOsIpem.Dados.Last.balancaIventario = p_Os.Iventario
            objImpressaoOsIpem.Dados.Last.balancaFabricante = p_Os.Fabricante
            objImpressaoOsIpem.Dados.Last.balancaModelo = p_Os.Modelo
            objImpressaoOsIpem.Dados.Last.balancaNumeroSerie = objItem.Numeroserie
            objImpressaoOsIpem.Dados.Last.balancaNumeroPortaria = p_Os.NumeroPortaria
            objImpressaoOsIpem.Dados.Last.etiquetasRetiradas = p_Os.EtiquetaRetirada
            objImpressaoOsIpem.Dados.Last.lacre01Retiradas = p_Os.Lacre01Retirado
            objImpressaoOsIpem.Dados.Last.lacre02Retiradas = p_Os.Lacre02Retirado
            objImpressaoOsIpem.Dados.Last.etiquetasFixadas = p_Os.EtiquetaAfixada
            objImpressaoOsIpem.Dados.Last.lacre01Fixadas = p_Os.Lacre01Afixado
            objImpressaoOsIpem.Dados.Last.lacre02Fixadas = p_Os.Lacre02Afixado
            ' Dtinc is stored as an eight-digit yyyyMMdd number. The {0:0000-00-00} pattern
            ' inserts dashes to give yyyy-MM-dd, which DateTime.Parse reads before the date is
            ' printed as dd/MM/yyyy. A non-numeric Dtinc makes CLng throw.
            objImpressaoOsIpem.Dados.Last.dataDataDoReparo = DateTime.Parse(String.Format("{0:0000-00-00}", CLng(p_Os.Dtinc))).ToString("dd/MM/yyyy")
            objImpressaoOsIpem.Dados.Last.clienteCPF = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objBasCliente.Cgccpf)
            objImpressaoOsIpem.Dados.Last.tecnicoResponsavel = objVendedor.Nome


            ' The footer lines are fixed text, not taken from the company record the other reports
            ' use.
            objImpressaoOsIpem.Dados.Last.rodape01 = "CNPJ: 00.000.000/0000-00 I.E. 0000000-0  - PERMISSIONARIA SOB O NUMERO : 0000000"
            objImpressaoOsIpem.Dados.Last.rodape02 = "RUA EXEMPLO,100.BAIRRO CENTRO"
            objImpressaoOsIpem.Dados.Last.rodape03 = "CIDADE-UF.CEP 00.000-000  FONE/FAX : (00)  0000-0000"
            objImpressaoOsIpem.Dados.Last.rodape04 = "E-MAIL: CONTATO@EMPRESA.EXAMPLE HOME PAGE: WWW.EMPRESA.EXAMPLE"

            ' When street plus district exceed 43 characters, city, UF and CEP move to a second
            ' address line; otherwise the whole address fits on one. Count here is the LINQ
            ' character count, which equals the string length.
            If (objBasCliente.Endereco & " ," & objBasCliente.Bairro).Count > 43 Then
                objImpressaoOsIpem.Dados.Last.clienteEndereco = objBasCliente.Endereco & " ," & objBasCliente.Bairro & ", "
                objImpressaoOsIpem.Dados.Last.clienteEndereco02 = objBasCliente.Cidade & " ," & objBasCliente.Uf & " ,CEP: " & sa_glo_FuncoesGlobais.Globais.fnFormataCEP(objBasCliente.Cep)
            Else
                objImpressaoOsIpem.Dados.Last.clienteEndereco = objBasCliente.Endereco & " ," & objBasCliente.Bairro & " ," & objBasCliente.Cidade & " ," & objBasCliente.Uf & " ,CEP: " & sa_glo_FuncoesGlobais.Globais.fnFormataCEP(objBasCliente.Cep)
            End If


            ' Only the exact value "OFICINA" marks the workshop box. Any other value, including an
            ' empty one, marks the client-site box.
            If p_Os.LocalRealizacaoServico = "OFICINA" Then
                objImpressaoOsIpem.Dados.Last.localizacaoServicoOficina = "X"
            Else
                objImpressaoOsIpem.Dados.Last.localizacaoServicoCliente = "X"
            End If

            ' Problem text longer than 85 characters is cut into up to four lines at word
            ' boundaries. Each pass takes the prefix that fnRetornaEspacoAnterior reports as
            ' ending after the last space within 85 characters, then removes that prefix from the
            ' remainder. Text left after the fourth line is not printed.
            If p_Os.Problema.Count > 85 Then

                Dim strText As String = p_Os.Problema
                Dim indexLimite As Int32 = 85
                For intCont As Int32 = 0 To 3
                    Dim intEspacoAnterior As Int32
                    If intCont = 0 Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.condicaoRecebimento = strText.Substring(0, intEspacoAnterior)
                        strText = strText.Remove(0, intEspacoAnterior)
                    ElseIf intCont = 1 And Not strText = "" Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.condicaoRecebimento02 = strText.Substring(0, intEspacoAnterior)
                        strText = strText.Remove(0, intEspacoAnterior)
                    ElseIf intCont = 2 And Not strText = "" Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.condicaoRecebimento03 = strText.Substring(0, intEspacoAnterior)
                        strText = strText.Remove(0, intEspacoAnterior)
                    ElseIf intCont = 3 And Not strText = "" Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.condicaoRecebimento04 = strText.Substring(0, intEspacoAnterior)
                    End If
                Next

            Else
                objImpressaoOsIpem.Dados.Last.condicaoRecebimento = p_Os.Problema
            End If

            ' The service text uses the same four-line, 85-character split as the problem text,
            ' filling servicoEfetuado to servicoEfetuado04.
            If strServicoEfetuado.Count > 85 Then

                Dim strText As String = strServicoEfetuado
                Dim indexLimite As Int32 = 85
                For intCont As Int32 = 0 To 3
                    Dim intEspacoAnterior As Int32
                    If intCont = 0 Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.servicoEfetuado = strText.Substring(0, intEspacoAnterior)
                        strText = strText.Remove(0, intEspacoAnterior)
                    ElseIf intCont = 1 And Not strText = "" Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.servicoEfetuado02 = strText.Substring(0, intEspacoAnterior)
                        strText = strText.Remove(0, intEspacoAnterior)
                    ElseIf intCont = 2 And Not strText = "" Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.servicoEfetuado03 = strText.Substring(0, intEspacoAnterior)
                        strText = strText.Remove(0, intEspacoAnterior)
                    ElseIf intCont = 3 And Not strText = "" Then
                        intEspacoAnterior = fnRetornaEspacoAnterior(strText, indexLimite)
                        objImpressaoOsIpem.Dados.Last.servicoEfetuado04 = strText.Substring(0, intEspacoAnterior)
                    End If
                Next

            Else
                objImpressaoOsIpem.Dados.Last.servicoEfetuado = strServicoEfetuado
            End If

            objNegRelatorioImpressaoOsIpem.sbImprimir(objImpressaoOsIpem, True)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Returns how many characters to take so that a line ends after the last space within
    ''' indexLimite. It keeps the first indexLimite characters, splits them on spaces, and joins all
    ''' words except the last, which may be cut, each followed by a space. Example: "abc def ghi"
    ''' with limit 6 gives "abc de", then the words "abc" and "de", so the result is 4 ("abc ").
    ''' Text no longer than the limit returns its full length. A prefix without any space returns 0.
    ''' </summary>
    Public Function fnRetornaEspacoAnterior(ByVal p_texto As String, ByVal indexLimite As Int32) As Int32
        Dim strText As String = ""
        If p_texto.Count > indexLimite Then
            Dim lstTexto As String() = p_texto.Substring(0, indexLimite).Split(CChar(" "))
            For intCont As Int32 = 0 To lstTexto.Count - 2
                strText = strText & lstTexto(intCont) & " "
            Next
            Return strText.Count
        End If

        Return p_texto.Count

    End Function

    ''' <summary>
    ''' Collects the text that follows "Inclusão do item" in each history entry that starts with it.
    ''' The 16-character prefix is compared, and Substring(17) skips it plus one more character.
    ''' Entries are joined with "  /  " and the last three characters are then removed, so "X  /  Y
    ''' /  " becomes "X  /  Y  ".
    ''' </summary>
    Private Function fnRetornaApenasItensDoHistorico(p_ObjListaHistorico As List(Of basordemServicoHistorico)) As String
        Dim strServicoEfetuado As String = ""
        For Each objHis As basordemServicoHistorico In p_ObjListaHistorico
            If objHis.Descricao.Count > 15 Then
                If objHis.Descricao.Substring(0, 16) = "Inclusão do item" Then
                    strServicoEfetuado = strServicoEfetuado & objHis.Descricao.Substring(17) & "  /  "
                End If
            End If

        Next

        ' Each match adds at least five characters, so fewer than three means nothing was
        ' collected and the empty string is returned as is.
        If strServicoEfetuado.Count < 3 Then
            Return strServicoEfetuado
        End If

        Return strServicoEfetuado.Substring(0, strServicoEfetuado.Count - 3)
    End Function

    ''' <summary>
    ''' The exit report uses this as its solution text.
    ''' </summary>
    Public Function fnConsultarUltimaAlteracao(ByVal p_idOrdem As String) As String
        Try
            Return objRepositorio.fnConsultarUltimaAlteracao(p_idOrdem)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds a sales order from the given items for one kind, "SERVICO" or "COMERCIO", then
    ''' inserts it or rewrites the existing one. Several inputs come from fields rather than
    ''' parameters. The existing order numbers and the observation text read objOrdemServico, and
    ''' the movement type reads strGuardaTpMovServico or strGuardaTpMovComercio. So
    ''' sbCarergarOrdemServico and the movement-type choice must come first.
    ''' </summary>
    Public Function fnGeraAtendimentoCliente(ByVal p_objOrdemServico As basordemServico, _
                                             ByVal p_listItensOS As List(Of basItensOS), _
                                             ByVal p_strTipoAtendimento As String) As basAtendimentoClienteExtendido
        Try
            Dim objBasAtendCli As basAtendimentoClienteExtendido
            Dim negEquiv As negEquivalencia = New negEquivalencia(Configuracao.Config.Empresa, _
                                                Configuracao.Config.Usuario)
            Dim negAtendCli As negAtendimentoCliente = New negAtendimentoCliente(Configuracao.Config.Empresa, _
                                                                                 Configuracao.Config.Usuario)
            Dim negEmpresa As sa_cad_Empresa.negEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, _
                                           Configuracao.Config.Usuario)
            Dim negProd As New negProduto(Configuracao.Config.Empresa, _
                               Configuracao.Config.Usuario)
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = negEmpresa.fnConsulta(Configuracao.Config.Empresa)
            negEmpresa.Dispose()

            ' Company, client and vendor are each required. A missing one stops the method before
            ' anything is written.
            If objEmpresa Is Nothing Then
                Throw New Exception("Empresa " & Configuracao.Config.Empresa & " não encontrada.")
            End If

            Dim objNegCli As New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, _
                                                            Configuracao.Config.Usuario)
            Dim objCli As sa_cad_Cliente.basClienteResumo = objNegCli.fnConsultaCodigo( _
                                                            Configuracao.Config.Empresa, p_objOrdemServico.Codcli).FirstOrDefault
            If objCli Is Nothing Then
                Throw New Exception("Cliente " & p_objOrdemServico.Codcli & " não encontrado.")
            End If
            Dim objCliBas As New sa_cad_Cliente.basCliente(objCli)

            Dim negVend As sa_cad_Vendedor.negVendedor = New sa_cad_Vendedor.negVendedor(Configuracao.Config.Empresa, _
                                         Configuracao.Config.Usuario)
            Dim objBuscarVend As sa_cad_Vendedor.basVendedor = negVend.fnConsulta01(Configuracao.Config.Empresa, _
                                                                                   p_objOrdemServico.CodVendedor).FirstOrDefault
            If objBuscarVend Is Nothing Then
                Throw New Exception("Vendedor " & p_objOrdemServico.CodVendedor & " não encontrado.")
            End If
            objBasAtendCli = New basAtendimentoClienteExtendido
            objBasAtendCli.Empresa = Configuracao.Config.Empresa
            objBasAtendCli.Codvendedor = p_objOrdemServico.CodVendedor
            ' An existing order number of the same kind is reused, so that order is updated in
            ' place; otherwise fnConsultaProximoCod supplies a new number. The same test at the
            ' end chooses between fnAlterarAtendimento and fnInsereAtendimento.
            If (p_strTipoAtendimento.Trim = "COMERCIO" And objOrdemServico.NumPedComercio > 0) Or _
                (p_strTipoAtendimento.Trim = "SERVICO" And objOrdemServico.NumPedServico > 0) Then
                If p_strTipoAtendimento.Trim = "COMERCIO" Then
                    objBasAtendCli.Numped = objOrdemServico.NumPedComercio
                Else
                    objBasAtendCli.Numped = objOrdemServico.NumPedServico
                End If
            Else
                objBasAtendCli.Numped = negAtendCli.fnConsultaProximoCod( _
                                   Configuracao.Config.Empresa)
            End If

            ' Any kind other than "COMERCIO" takes the service movement type. CInt throws when the
            ' stored code is empty or not numeric.
            If p_strTipoAtendimento.Trim = "COMERCIO" Then

                objBasAtendCli.Tpmov = CInt(strGuardaTpMovComercio)
            Else

                objBasAtendCli.Tpmov = CInt(strGuardaTpMovServico)
            End If

            If objCliBas IsNot Nothing Then
                objBasAtendCli.Codcli = objCliBas.Codcliente
                objBasAtendCli.Nomecli = objCliBas.Razsocial
                objBasAtendCli.Codcidade = objCliBas.Codcidade
                objBasAtendCli.Simples = objCliBas.Simples
                objBasAtendCli.Cidade = objCliBas.Cidade
                objBasAtendCli.Uf = objCliBas.Uf
                objBasAtendCli.Pais = objCliBas.Pais
                objBasAtendCli.Endereco = objCliBas.Endereco
                objBasAtendCli.Cep = objCliBas.Cep
                objBasAtendCli.Bairro = objCliBas.Bairro
            End If
            ' The order, validity and exit dates are all today's date in yyyyMMdd, and the time is
            ' in HHmmss.
            objBasAtendCli.Dataped = Format(Now, "yyyyMMdd")
            objBasAtendCli.Horaped = Format(Now, "HHmmss")
            objBasAtendCli.Dtval = Format(Now, "yyyyMMdd")
            objBasAtendCli.Datasai = Format(Now, "yyyyMMdd")
            objBasAtendCli.Usuario = Configuracao.Config.Usuario
            objBasAtendCli.Resfrete = CStr(1)
            objBasAtendCli.Tptrans = "2"
            objBasAtendCli.Status = "0"
            objBasAtendCli.Obs = "Gerado por Ordem de Serviço N° " & objOrdemServico.Idordemservico & ""

            ' The header operation code starts as 5 when company and client share a UF, as 3 when
            ' the client's UF is "EX", and as 6 for any other UF.
            If objEmpresa.Uf = objCliBas.Uf Then
                objBasAtendCli.Natoper = CInt("5")
            ElseIf objCliBas.Uf <> "EX" Then
                objBasAtendCli.Natoper = CInt("6")
            Else
                objBasAtendCli.Natoper = CInt("3")
            End If

            Dim int_item As Int32 = 1
            Dim lstBasEquiv As List(Of basEquivalencia)

            ' Each item's equivalence is looked up under the configured price list IN_PrecoVenda.
            ' The first equivalence row and its product supply price, unit, description and tax
            ' data. Item numbers start at 1 and follow the list order.
            For Each objItemOS As basItensOS In p_listItensOS
                lstBasEquiv = negEquiv.fnConsulta01(Configuracao.Config.Empresa, objItemOS.CodProduto, CInt(Configuracao.Config.IN_PrecoVenda))
                If lstBasEquiv Is Nothing OrElse lstBasEquiv.Count = 0 Then
                    Throw New Exception("Produto/Serviço " & objItemOS.CodProduto & " não encontrado.")
                End If
                Dim objModelobas As basProduto = negProd.fnConsulta01(Configuracao.Config.Empresa, lstBasEquiv.First.Coditem.Trim).FirstOrDefault
                If objModelobas Is Nothing Then
                    Throw New Exception("Produto/Serviço " & objItemOS.CodProduto & " não encontrado.")
                End If

                objBasAtendCli.Item.Add(New basAtendimentoClienteItem)
                objBasAtendCli.Item.Last.Empresa = Configuracao.Config.Empresa
                objBasAtendCli.Item.Last.Numped = objBasAtendCli.Numped
                objBasAtendCli.Item.Last.Item = int_item
                int_item = int_item + 1
                objBasAtendCli.Item.Last.Codmat = lstBasEquiv.First.Codequiv
                objBasAtendCli.Item.Last.Codmat2 = lstBasEquiv.First.Coditem
                objBasAtendCli.Item.Last.Dscmat = lstBasEquiv.First.Dscitem
                objBasAtendCli.Item.Last.Undmat = lstBasEquiv.First.Unditem
                objBasAtendCli.Item.Last.Valunit = lstBasEquiv.First.Valor
                objBasAtendCli.Item.Last.Qtdmat = objItemOS.Quantidade
                objBasAtendCli.Item.Last.Percicms = negProd.fnConsultaPercIcms(objModelobas.Percisen, Configuracao.Config.Empresa.ToString.Trim)

                objBasAtendCli.Item.Last.Sittrib = lstBasEquiv.First.Sittrib
                objBasAtendCli.Item.Last.Status = CInt("0")
                objBasAtendCli.Item.Last.Valdesc = 0
                objBasAtendCli.Item.Last.Grpmat = lstBasEquiv.First.Grpitem
                ' The line total is unit price times quantity, for example 25.0 × 3 = 75.0, and it
                ' is added to Valped below.
                objBasAtendCli.Item.Last.Valtotal = objBasAtendCli.Item.Last.Valunit * objItemOS.Quantidade
                objBasAtendCli.Item.Last.Stsconf = 1
                objBasAtendCli.Item.Last.Obsconf = "Ordem de Serviço nº" & p_objOrdemServico.Idordemservico & " Usuário " & Configuracao.Config.Usuario
                objBasAtendCli.Item.Last.Precovenda = lstBasEquiv.First.Tipo
                ' The item's operation code joins the header digit and the product's Natoper as
                ' text: header 5 and product 102 give 5102.
                objBasAtendCli.Item.Last.Natoper = CInt(objBasAtendCli.Natoper & objModelobas.Natoper)

                ' Percprc2 selects a two-digit situation code. The listed values map to
                ' themselves, and any other value maps to "00".
                Select Case objModelobas.Percprc2
                    Case 0
                        objBasAtendCli.Item.Last.Codsittrib = "00"
                    Case 10
                        objBasAtendCli.Item.Last.Codsittrib = "10"
                    Case 20
                        objBasAtendCli.Item.Last.Codsittrib = "20"
                    Case 30
                        objBasAtendCli.Item.Last.Codsittrib = "30"
                    Case 40
                        objBasAtendCli.Item.Last.Codsittrib = "40"
                    Case 41
                        objBasAtendCli.Item.Last.Codsittrib = "41"
                    Case 50
                        objBasAtendCli.Item.Last.Codsittrib = "50"
                    Case 51
                        objBasAtendCli.Item.Last.Codsittrib = "51"
                    Case 60
                        objBasAtendCli.Item.Last.Codsittrib = "60"
                    Case 70
                        objBasAtendCli.Item.Last.Codsittrib = "70"
                    Case 90
                        objBasAtendCli.Item.Last.Codsittrib = "90"
                    Case Else
                        objBasAtendCli.Item.Last.Codsittrib = "00"

                End Select

                objBasAtendCli.Item.Last.Valitem = lstBasEquiv.First.Valor
                ' Only merchandise items with a non-blank series create a lot record through
                ' sbGerarSerie (multi-stock only) and a document lot row tied to this order number
                ' and item.
                If p_strTipoAtendimento = "COMERCIO" AndAlso Not objItemOS.Serie.Trim = "" Then
                    sbGerarSerie(objItemOS, objModelobas)
                    sbGerarTbDocLt(objItemOS, lstBasEquiv.First, objBasAtendCli.Item.Last.Item, objBasAtendCli.Numped)
                End If

                objBasAtendCli.Valped = objBasAtendCli.Valped + objBasAtendCli.Item.Last.Valtotal

            Next

            ' The header's operation code is replaced by the first item's. With an empty item
            ' list, Item.First throws, so at least one item is required.
            objBasAtendCli.Valproduto = objBasAtendCli.Valped
            objBasAtendCli.Natoper = objBasAtendCli.Item.First.Natoper
            objBasAtendCli.Totitens = objBasAtendCli.Item.Count

            ' Same condition as the numbering step above: update the existing order and replace
            ' its items, or insert a new order.
            If (p_strTipoAtendimento.Trim = "COMERCIO" And objOrdemServico.NumPedComercio > 0) Or _
              (p_strTipoAtendimento.Trim = "SERVICO" And objOrdemServico.NumPedServico > 0) Then

                Dim intresp As Integer = fnAlterarAtendimento(objBasAtendCli)
                If intresp = 0 Then
                    Throw New Exception("Erro na geração do Pedido de venda.")
                End If
            Else
                Dim intresp As Integer = fnInsereAtendimento(objBasAtendCli)
                If intresp = 0 Then
                    Throw New Exception("Erro na geração do Pedido de venda.")
                End If
            End If

            Return objBasAtendCli

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes one document lot row per serialized item, with quantity 1, linked by order number and
    ''' item number. Its location is the global OS location, which is 0 in single-stock mode. Any
    ''' failure is replaced by a message naming the product and series.
    ''' </summary>
    Private Sub sbGerarTbDocLt(ByVal p_objItem As basItensOS, ByVal p_basEquivalencia As basEquivalencia, ByVal p_intItem As Integer, ByVal p_intNumPed As Integer)
        Try
            Dim negDocLt As sa_log_Documento.negDocumentoLotes = New sa_log_Documento.negDocumentoLotes(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim basDocLt As New sa_log_Documento.basDocumentoLotes
            basDocLt.Codequiv = p_basEquivalencia.Codequiv.Trim
            basDocLt.Coditem = p_basEquivalencia.Coditem.Trim
            basDocLt.Dscmat = p_basEquivalencia.Dscitem.Trim
            basDocLt.Idlocalidade = Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade
            basDocLt.Status = 0
            basDocLt.Serie = p_objItem.Serie
            basDocLt.Qtditem = 1
            basDocLt.Indsub = 0
            basDocLt.Tipoprod = 0
            basDocLt.Tipoped = 0
            basDocLt.Numped = p_intNumPed
            basDocLt.Precomax = 0
            basDocLt.Dtfab = ""
            basDocLt.Dtval = ""
            basDocLt.Empresa = p_basEquivalencia.Empresa
            basDocLt.Lote = ""
            basDocLt.Item = p_intItem
            negDocLt.sbInserir(basDocLt)
        Catch ex As Exception
            Throw New Exception("Erro ao gerar TBDOCLT do produto " & p_objItem.CodProduto.Trim & " Série " & p_objItem.Serie)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the header, then each item, then marks the order as conferred through
    ''' sbPedidoConferido. It returns 1 once all calls finish, and failures arrive as exceptions.
    ''' </summary>
    Private Function fnInsereAtendimento(ByVal objAtendCli As basAtendimentoClienteExtendido) As Int32
        Try
            Dim negAtendCli As negAtendimentoCliente = New negAtendimentoCliente(Configuracao.Config.Empresa,
                                                                                 Configuracao.Config.Usuario)
            Dim negItens As negAtendimentoClienteItem = New negAtendimentoClienteItem(Configuracao.Config.Empresa,
                                                                                        Configuracao.Config.Usuario)
            negAtendCli.sbInserir(New basAtendimentoCliente(objAtendCli))

            For Each obj As basAtendimentoClienteItem In objAtendCli.Item
                negItens.sbInserir(obj)
            Next

            negAtendCli.sbPedidoConferido(objAtendCli)
            Return 1

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates the header, deletes all items of that order and inserts the current ones again, so
    ''' items removed from the OS also disappear from the order.
    ''' </summary>
    Private Function fnAlterarAtendimento(ByVal objAtendCli As basAtendimentoClienteExtendido) As Int32
        Try
            Dim negAtendCli As sa_log_AtendimentoCliente.negAtendimentoCliente = New sa_log_AtendimentoCliente.negAtendimentoCliente(Configuracao.Config.Empresa, _
                                                                                 Configuracao.Config.Usuario)
            Dim negItens As negAtendimentoClienteItem = New negAtendimentoClienteItem(Configuracao.Config.Empresa, _
                                                                                        Configuracao.Config.Usuario)
            negAtendCli.sbAlterar(New basAtendimentoCliente(objAtendCli))
            negItens.sbDeletarItensDoDocumento(New basAtendimentoCliente(objAtendCli))
            For Each obj As basAtendimentoClienteItem In objAtendCli.Item
                negItens.sbInserir(obj)
            Next
            Return 1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a stock document from a sales order made by fnGeraAtendimentoCliente and inserts it
    ''' through fnInsereDoc. The returned sequence goes into objOrdemServico as SeqDocComercio or
    ''' SeqDocServico, depending on p_TipoDoc. The returned message is the empty string.
    ''' </summary>
    Public Function fnGeraDocumentos(ByVal p_objAtendCli As basAtendimentoClienteExtendido, _
                                     ByVal p_TipoMovimento As String, _
                                     ByVal p_TipoDoc As String, ByVal p_CCusto As String) As String
        Try
            Dim strMsg As String = ""
            Dim negEquiv As negEquivalencia = New negEquivalencia(Configuracao.Config.Empresa, _
                                                Configuracao.Config.Usuario)
            Dim lstBasEquiv As List(Of sa_cad_Produto.basEquivalencia)
            Dim intseq_doc As Int32 = 0
            Dim negTpMov As negTipoMovimento = New negTipoMovimento(Configuracao.Config.Empresa,
                                               Configuracao.Config.Usuario)
            Dim objDoc As New basDocumentoExtendido

            ' The movement type record supplies the Flgdup and Emite values tested below.
            Dim objTpMovNatOp As basTipoMovimento = negTpMov.fnConsulta01(Configuracao.Config.Empresa, CInt(p_TipoMovimento)).FirstOrDefault

            objDoc.Empresa = Configuracao.Config.Empresa

            Dim objNegCli As New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa,
                                                             Configuracao.Config.Usuario)
            Dim objCliBas As New sa_cad_Cliente.basCliente(objNegCli.fnConsultaCodigo( _
                                                           Configuracao.Config.Empresa, p_objAtendCli.Codcli).FirstOrDefault)
            objNegCli = Nothing

            If objCliBas Is Nothing Then
                Throw New Exception("Cliente não encontrado.")
            End If

            objDoc.Tpmov = CInt(p_TipoMovimento)
            objDoc.Tipofc = CStr(1)
            objDoc.Codfc = objCliBas.Codcliente

            ' Merchandise documents keep the order's operation code. Service documents use 9999
            ' and, when the movement type's Flgdup is "1", carry the service instalment count in
            ' Totdup.
            If p_TipoDoc.Trim = "COMERCIO" Then
                objDoc.Natoper = p_objAtendCli.Natoper
            Else
                If objTpMovNatOp.Flgdup = "1" Then
                    objDoc.Totdup = intNumParc
                End If
                objDoc.Natoper = CInt("9999")
            End If
            ' Nomenop is derived from the order's operation code, even for service documents whose
            ' Natoper is 9999.
            objDoc.Nomenop = sa_glo_FuncoesGlobais.Globais.fnVerificaCFOP(CStr(p_objAtendCli.Natoper))
            If objCliBas IsNot Nothing Then
                objDoc.Nomefc = objCliBas.Razsocial
                objDoc.Codcidade = objCliBas.Codcidade
                objDoc.Simples = objCliBas.Simples
                objDoc.Cidade = objCliBas.Cidade
                objDoc.Uf = objCliBas.Uf
                objDoc.Pais = objCliBas.Pais
                objDoc.Endereco = objCliBas.Endereco
                objDoc.Cep = objCliBas.Cep
                objDoc.Bairro = objCliBas.Bairro
            End If
            objDoc.Numnf = ""
            objDoc.Serienf = ""
            objDoc.Vendedor = p_objAtendCli.Codvendedor
            objDoc.Dtemdoc = Format(Now, "yyyyMMdd")
            objDoc.Dtesdoc = Format(Now, "yyyyMMdd")
            objDoc.Dtatdoc = Format(Now, "yyyyMMdd")
            objDoc.Hratdoc = Format(Now, "HHmmss")
            objDoc.Numped = p_objAtendCli.Numped

            ' Movement types whose Emite is "20", "18" or "16" create the document with status 3,
            ' and all others with status 1. fnInsereDoc writes the same status again after
            ' insertion.
            If objTpMovNatOp.Emite.Trim = "20" Or objTpMovNatOp.Emite.Trim = "18" Or objTpMovNatOp.Emite.Trim = "16" Then
                objDoc.Status = 3
            Else
                objDoc.Status = 1
            End If

            objDoc.Obs = "Gerado pelo módulo de Ordem de serviço N°" & objOrdemServico.Idordemservico & ""
            objDoc.Numpdv = 0
            objDoc.NumCupom = 0

            ' Each order item is looked up again by Codmat and its price list to refill codes,
            ' unit and quantity per unit; quantity, tax rate and totals come from the order item.
            ' PIS/COFINS fields are written as zero and Id_trib as 12.
            For Each objItemAtend As basAtendimentoClienteItem In p_objAtendCli.Item
                lstBasEquiv = negEquiv.fnConsulta01(Configuracao.Config.Empresa, objItemAtend.Codmat, objItemAtend.Precovenda)
                objDoc.Itens.Add(New basItemDocumento)
                objDoc.Itens.Last.Empresa = Configuracao.Config.Empresa
                objDoc.Itens.Last.Numnf = ""
                objDoc.Itens.Last.Serienf = ""
                objDoc.Itens.Last.Item = objItemAtend.Item
                objDoc.Itens.Last.Codmat = lstBasEquiv.First.Codequiv
                objDoc.Itens.Last.Codmat2 = lstBasEquiv.First.Coditem
                objDoc.Itens.Last.Dscmat = lstBasEquiv.First.Dscitem
                objDoc.Itens.Last.Undmat = lstBasEquiv.First.Unditem
                objDoc.Itens.Last.Valunit = lstBasEquiv.First.Valor
                objDoc.Itens.Last.Qtdund = lstBasEquiv.First.Qtdund
                objDoc.Itens.Last.Qtdmat = objItemAtend.Qtdmat
                objDoc.Itens.Last.Percicms = objItemAtend.Percicms
                objDoc.Itens.Last.Sittrib = objItemAtend.Sittrib
                objDoc.Itens.Last.Flcmes = 3
                objDoc.Itens.Last.Status = objDoc.Status
                objDoc.Itens.Last.Valacresc = 0
                objDoc.Itens.Last.Valdesc = 0
                objDoc.Itens.Last.Tpmov = CInt(p_TipoMovimento)
                objDoc.Itens.Last.Grpmat = lstBasEquiv.First.Grpitem
                objDoc.Itens.Last.Dtatdoc = Format(Now, "yyyyMMdd")
                objDoc.Itens.Last.Hratdoc = Format(Now, "HHmmss")
                objDoc.Itens.Last.Valtotal = objItemAtend.Valtotal
                objDoc.Itens.Last.Dtemdoc = Format(Now, "yyyyMMdd")
                objDoc.Itens.Last.Baseicms = 0
                objDoc.Itens.Last.Natoper = objItemAtend.Natoper
                objDoc.Itens.Last.Codsittrib = objItemAtend.Codsittrib

                objDoc.Itens.Last.Valitem = lstBasEquiv.First.Valor
                objDoc.Itens.Last.Precovenda = objItemAtend.Precovenda
                objDoc.Itens.Last.Cstpis = 0
                objDoc.Itens.Last.Aliquotapis = 0
                objDoc.Itens.Last.Basepis = 0
                objDoc.Itens.Last.Valpis = 0
                objDoc.Itens.Last.Basesubpis = 0
                objDoc.Itens.Last.Valsubpis = 0
                objDoc.Itens.Last.Cstcofins = 0
                objDoc.Itens.Last.Aliquotacofins = 0
                objDoc.Itens.Last.Basecofins = 0
                objDoc.Itens.Last.Valcofins = 0
                objDoc.Itens.Last.Basesubcofins = 0
                objDoc.Itens.Last.Valsubcofins = 0
                objDoc.Itens.Last.Id_trib = 12

                ' With multiple stock locations, each merchandise item also gets a romaneio at the
                ' OS location with origin "V". CInt turns the quantity into a whole number using
                ' banker's rounding.
                If p_TipoDoc.Trim = "COMERCIO" And blnUtilizaMultiploEstoque Then
                    Call sbGerarRomaneioPorItem(Configuracao.Config.Empresa, _
                                            objDoc.Numped, _
                                            "V", _
                                            objDoc.Codfc, _
                                            lstBasEquiv.First.Coditem, _
                                            objItemAtend.Item, _
                                            Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade, _
                                            CInt(objItemAtend.Qtdmat))
                End If
            Next

            ' Document totals are taken from the order rather than summed again from the document
            ' items.
            objDoc.Totitens = objDoc.Itens.Count
            objDoc.Valtotprod = p_objAtendCli.Valproduto
            objDoc.Valtotnota = p_objAtendCli.Valped
            intseq_doc = fnInsereDoc(objDoc)

            ' A zero sequence is treated as a failed insert.
            If intseq_doc = 0 Then
                Throw New Exception("Erro na geração do documento.")
            End If

            ' The sequence is only stored on objOrdemServico here; sbGerarPedidoComercioServico
            ' saves the order later through objRepositorio.sbAlterar.
            If p_TipoDoc.Trim = "COMERCIO" Then
                objOrdemServico.SeqDocComercio = intseq_doc
            Else
                objOrdemServico.SeqDocServico = intseq_doc
            End If

            Return strMsg

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbGerarRomaneioPorItem(ByVal p_intEmpresa As Int32,
                                      ByVal p_intNumPed As Int32,
                                      ByVal p_strOrigemPed As String,
                                      ByVal p_intCodCliente As Int32,
                                      ByVal p_strCodItem As String,
                                      ByVal p_intItem As Int32,
                                      ByVal p_intIdLocalidade As Int32,
                                      ByVal p_intQuantidade As Int32)
        Try
            ' Forwards to the repository with the same arguments, in the same order.
            objRepositorio.sbGerarRomaneioPorItem(p_intEmpresa,
                                                  p_intNumPed,
                                                  p_strOrigemPed,
                                                  p_intCodCliente,
                                                  p_strCodItem,
                                                  p_intItem,
                                                  p_intIdLocalidade,
                                                  p_intQuantidade)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes the document to the late-bound COM object zoleest.Estoque. Header properties are set
    ''' first, then LimpaItem runs, then each item's properties are set followed by InsereItem, and
    ''' finally InsereDoc creates the document.
    ''' </summary>
    Private Function fnInsereDoc(ByVal p_objDocumento As basDocumentoExtendido) As Int32
        Try
            Dim intseq_doc As Int32 = 0
            ' CreateObject resolves the ProgID at run time, so the component must be registered on
            ' the machine, and calls on objDoc are late-bound.
            Dim objDoc As Object = CreateObject("zoleest.Estoque")
            objDoc.cNumPed = p_objDocumento.Numped
            objDoc.cEmpresa = p_objDocumento.Empresa
            objDoc.cTpMov = p_objDocumento.Tpmov
            objDoc.cNumNF = p_objDocumento.Numnf
            objDoc.cSerieNF = p_objDocumento.Serienf
            objDoc.cNumpedfc = p_objDocumento.Numpedfc
            objDoc.cTipoFC = p_objDocumento.Tipofc
            objDoc.cCodFC = p_objDocumento.Codfc
            objDoc.cCidade = p_objDocumento.Cidade
            objDoc.cUF = p_objDocumento.Uf
            objDoc.cPais = p_objDocumento.Pais
            objDoc.cVendedor = p_objDocumento.Vendedor
            objDoc.cNatOper = p_objDocumento.Natoper
            objDoc.cDtEmDoc = p_objDocumento.Dtemdoc
            objDoc.cDTESDoc = p_objDocumento.Dtesdoc
            objDoc.cDtAtDoc = p_objDocumento.Dtatdoc
            objDoc.cHrAtDoc = p_objDocumento.Hratdoc
            objDoc.cStatus = p_objDocumento.Status
            objDoc.cOBS = p_objDocumento.Obs
            objDoc.cNomeNop = p_objDocumento.Nomenop
            objDoc.cTotItens = p_objDocumento.Totitens
            objDoc.cCodCidade = p_objDocumento.Codcidade
            objDoc.cSimples = p_objDocumento.Simples
            objDoc.cNumPDV = p_objDocumento.Numpdv
            objDoc.cNumCupom = p_objDocumento.NumCupom
            objDoc.cNomefc = p_objDocumento.Nomefc
            objDoc.cEndereco = p_objDocumento.Endereco
            objDoc.cCep = p_objDocumento.Cep
            objDoc.cBairro = p_objDocumento.Bairro
            objDoc.iQtdItem = p_objDocumento.Itens.Count
            objDoc.cTotDup = p_objDocumento.Totdup
            objDoc.cValtotnota = p_objDocumento.Valtotnota
            objDoc.cValtotprod = p_objDocumento.Valtotprod
            ' The stock location comes from the global OS configuration, not from the document.
            objDoc.cCodEstoque = Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade
            objDoc.cTipoCre = "2"
            objDoc.LimpaItem()
            For Each objItemDoc As basItemDocumento In p_objDocumento.Itens
                ' The item number also fills iNumItem and iItemrelacionado, so each item points to
                ' itself as its related item.
                objDoc.iNumItem = objItemDoc.Item
                objDoc.iNumNF = objItemDoc.Numnf
                objDoc.iSerieNF = objItemDoc.Serienf
                objDoc.iItem = objItemDoc.Item
                objDoc.iCodMat = objItemDoc.Codmat
                objDoc.iCodMat2 = objItemDoc.Codmat2
                objDoc.iDscMat = objItemDoc.Dscmat
                objDoc.iUndMat = objItemDoc.Undmat
                objDoc.iValUnit = objItemDoc.Valunit
                objDoc.iQtdUnd = objItemDoc.Qtdund
                objDoc.iQtdMat = objItemDoc.Qtdmat
                objDoc.iPercICMS = objItemDoc.Percicms
                objDoc.iSitTrib = objItemDoc.Sittrib
                objDoc.iFlCMES = objItemDoc.Flcmes
                objDoc.iStatus = objItemDoc.Status
                objDoc.iValAcresc = objItemDoc.Valacresc
                objDoc.iValDesc = objItemDoc.Valdesc
                objDoc.iTpMov = objItemDoc.Tpmov
                objDoc.iGrpMat = objItemDoc.Grpmat
                objDoc.iDtAtDoc = objItemDoc.Dtatdoc
                objDoc.iHrAtDoc = objItemDoc.Hratdoc
                objDoc.iValTotal = objItemDoc.Valtotal
                objDoc.iDtEmDoc = objItemDoc.Dtemdoc
                objDoc.iBaseICMS = objItemDoc.Baseicms
                objDoc.iNatOper = objItemDoc.Natoper
                objDoc.iCodSitTrib = objItemDoc.Codsittrib
                objDoc.iValItem = objItemDoc.Valitem
                objDoc.iPrecoVenda = objItemDoc.Precovenda
                objDoc.iCSTPis = objItemDoc.Cstpis
                objDoc.iAliquotaPis = objItemDoc.Aliquotapis
                objDoc.iBasePis = objItemDoc.Basepis
                objDoc.iValPis = objItemDoc.Valpis
                objDoc.iBaseSubPis = objItemDoc.Basesubpis
                objDoc.iValSubPis = objItemDoc.Valsubpis
                objDoc.iCSTCofins = objItemDoc.Cstcofins
                objDoc.iAliquotaCofins = objItemDoc.Aliquotacofins
                objDoc.iBaseCofins = objItemDoc.Basecofins
                objDoc.iValCofins = objItemDoc.Valcofins
                objDoc.iBaseSubCofins = objItemDoc.Basesubcofins
                objDoc.iValSubCofins = objItemDoc.Valsubcofins
                objDoc.iItemrelacionado = objItemDoc.Item
                objDoc.iId_trib = objItemDoc.Id_trib
                objDoc.InsereItem()
            Next

            Dim intEstabelecimento As Int16
            intEstabelecimento = p_objDocumento.Empresa
            Dim strMsg As String = ""
            Dim strMsg1 As String = ""
            Dim strArea As String = "V"
            Dim strAplicacao As String = "PJPEV"
            Dim intCodRet As Int16 = 0
            Dim strMsgRet As String = ""
            Dim blnDestaque As Boolean = False
            ' The message, return code and output arguments are passed by reference. After the
            ' call, intCodRet 0 means success and cSeq holds the new document sequence; any other
            ' value raises an error carrying strMsgRet.
            objDoc.InsereDoc(intEstabelecimento, strMsg, strMsg1, strArea, strAplicacao, intCodRet, strMsgRet, blnDestaque)
            If intCodRet = 0 Then
                intseq_doc = objDoc.cSeq
            Else
                Throw New Exception("Erro ao inserir o documento: " & strMsgRet)
            End If

            Dim negDocumento As sa_log_Documento.negDocumento = New sa_log_Documento.negDocumento(Configuracao.Config.Empresa,
                                                                                                   Configuracao.Config.Usuario)
            ' After insertion, the status chosen in fnGeraDocumentos (1 or 3) is written again
            ' through negDocumento.
            negDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, intseq_doc, p_objDocumento.Status)
            objDoc = Nothing

            Return intseq_doc

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks the COM component to update an existing document by sequence at the OS location. A
    ''' non-zero return code throws with the component's message.
    ''' </summary>
    Private Sub sbAtualizaDoc(ByVal p_intSeqDocumento As Int32)
        Try
            Dim objDoc As Object = CreateObject("zoleest.Estoque")
            Dim intEstabelecimento As Int16
            intEstabelecimento = CInt(Configuracao.Config.Empresa)
            Dim strMsg As String = ""
            Dim strMsg1 As String = ""
            Dim strArea As String = "V"
            Dim strAplicacao As String = "PJPEV"
            Dim intCodRet As Int16 = 0
            Dim strMsgRet As String = ""
            Dim blnDestaque As Boolean = False
            Dim intSeqDoc As Int32 = p_intSeqDocumento
            objDoc.cCodEstoque = Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade
            objDoc.AtualizaDoc(intEstabelecimento, strMsg, strMsg1, intSeqDoc, strArea, strAplicacao, intCodRet, strMsgRet, blnDestaque)
            If Not intCodRet = 0 Then
                Throw New Exception("Erro ao inserir o documento: " & strMsgRet)
            End If
            objDoc = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Cancels a document through the COM component with today's date. A non-zero return code only
    ''' shows a warning asking for manual cancellation, so sbLimparDoc goes on with the remaining
    ''' cancellations.
    ''' </summary>
    Private Sub sbCancelaDoc(ByVal p_intSeqDocumento As Int32)
        Try
            Dim objDoc As Object = CreateObject("zoleest.Estoque")
            Dim intEstabelecimento As Int16
            intEstabelecimento = CInt(Configuracao.Config.Empresa)
            Dim strMsg As String = ""
            Dim strMsg1 As String = ""
            Dim strAplicacao As String = "PJPEV"
            Dim intCodRet As Int16 = 0
            Dim strMsgRet As String = ""
            Dim blnDestaque As Boolean = False
            Dim intSeqDoc As Int32 = p_intSeqDocumento
            objDoc.cCodEstoque = Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade
            objDoc.CancelaDoc(intEstabelecimento, strMsg, strMsg1, intSeqDoc, _
                               Format(Now, "yyyyMMdd"), strAplicacao, intCodRet, strMsgRet, blnDestaque, _
                               1)
            If Not intCodRet = 0 Then
                sa_glo_Componentes.MostraMsg.sbMsgOk("O documento " & p_intSeqDocumento & " não foi cancelado automaticamente, favor cancelar manualmente na tela de Documento.",
                                                     "AVISO",
                                                     sa_glo_Componentes.ImagemMsg.Informacao)
            End If
            objDoc = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one item's product has Sittrib "4"; an empty list returns False.
    ''' Each item reaches its product through the first equivalence row under the configured price
    ''' list. A missing equivalence makes First throw, and a missing product throws a message.
    ''' </summary>
    Public Function fnVerificaServico(ByRef p_listItem As List(Of basItensOS)) As Boolean
        Try
            Dim blnServico As Boolean = False
            Dim negEquiv As negEquivalencia = New negEquivalencia(Configuracao.Config.Empresa, _
                                                Configuracao.Config.Usuario)
            Dim lstBasEquiv As List(Of sa_cad_Produto.basEquivalencia)
            Dim negProduto As New negProduto(Configuracao.Config.Empresa, _
                                Configuracao.Config.Usuario)

            For Each objItem In p_listItem
                lstBasEquiv = negEquiv.fnConsulta01(Configuracao.Config.Empresa, objItem.CodProduto, CInt(Configuracao.Config.IN_PrecoVenda))
                Dim objLst As List(Of basProduto) = negProduto.fnConsulta01(Configuracao.Config.Empresa, lstBasEquiv.First.Coditem)
                If objLst.Count = 0 Then
                    Throw New Exception("produto " & objItem.CodProduto & " não existe")

                Else
                    If objLst.First.Sittrib.ToString.Trim = "4" Then
                        blnServico = True
                    End If
                End If
            Next

            Return blnServico

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of fnVerificaServico: returns True when at least one product has a Sittrib other
    ''' than "4". This result decides whether the merchandise step runs.
    ''' </summary>
    Public Function fnVerificaProduto(ByRef p_listItem As List(Of basItensOS)) As Boolean
        Try
            Dim blnProduto As Boolean = False
            Dim negEquiv As negEquivalencia = New negEquivalencia(Configuracao.Config.Empresa, _
                                                Configuracao.Config.Usuario)
            Dim lstBasEquiv As List(Of sa_cad_Produto.basEquivalencia)

            Dim negProduto As New negProduto(Configuracao.Config.Empresa, _
                                Configuracao.Config.Usuario)
            For Each objItem In p_listItem
                lstBasEquiv = negEquiv.fnConsulta01(Configuracao.Config.Empresa, objItem.CodProduto, CInt(Configuracao.Config.IN_PrecoVenda))
                Dim objLst As List(Of basProduto) = negProduto.fnConsulta01(Configuracao.Config.Empresa, lstBasEquiv.First.Coditem)
                If objLst.Count = 0 Then
                    Throw New Exception("produto " & objItem.CodProduto & " não existe")

                Else
                    If objLst.First.Sittrib.ToString.Trim <> "4" Then
                        blnProduto = True
                    End If
                End If
            Next

            Return blnProduto

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnProdutoExisteNaLocalidade(ByVal p_objEquivalencia As sa_cad_Produto.basEquivalencia) As Boolean
        Try

            ' Single-stock companies skip the check and get True; otherwise the product layer
            ' checks the OS location.
            If blnUtilizaMultiploEstoque Then
                Dim objnegProduto As New negProduto(Configuracao.Config.Empresa, _
                                Configuracao.Config.Usuario)

                Return objnegProduto.fnProdutoExisteNaLocalidade(p_objEquivalencia, _
                                                                Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade)
            End If


            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Checks serialization against the OS location whatever the stock mode.
    ''' </summary>
    Public Function fnProdutoSerializa(ByVal p_objEquivalencia As sa_cad_Produto.basEquivalencia) As Boolean
        Try
            Dim objnegProduto As New negProduto(Configuracao.Config.Empresa, _
                            Configuracao.Config.Usuario)

            Return objnegProduto.fnProdutoSerializa(p_objEquivalencia, _
                                                            Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Asks the product layer whether this series exists at the OS location.
    ''' </summary>
    Public Function fnSerieExistenaLocalidade(ByVal p_objEquivalencia As sa_cad_Produto.basEquivalencia, _
                                              ByVal p_strSerie As String) As Boolean
        Try
            Dim objnegProduto As New negProduto(Configuracao.Config.Empresa, _
                            Configuracao.Config.Usuario)

            Return objnegProduto.fnSerieExistenaLocalidade(p_objEquivalencia, _
                                                           Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade, _
                                                           p_strSerie)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Loads the order into objOrdemServico by searching with the filter "Codigo da O.S." and the
    ''' ID as the search value; the first match is taken. An order that cannot be found throws.
    ''' </summary>
    Public Function sbCarergarOrdemServico(ByVal intIDOrdemServico As Int32) As Boolean
        Try
            objOrdemServico = objRepositorio.fnConsultaOS( _
                         "Codigo da O.S.", _
                         intIDOrdemServico).FirstOrDefault

            If objOrdemServico Is Nothing Then
                Throw New Exception("Erro ao carregar os dados da Ordem de Serviço " & intIDOrdemServico)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnBuscaItensDoPedido(ByVal p_intEmpresa As Int32, ByVal p_intIdOrdemServico As Int32) As List(Of basItensOS)
        Try
            Return objRepositorio.fnBuscaItensDoPedido(p_intEmpresa, p_intIdOrdemServico)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the billing of one order. It splits the items into service and merchandise lists,
    ''' reloads the order, and asks for movement types and payment terms. It then generates the
    ''' sales order, document and receivables for services, and for merchandise when there are such
    ''' items, before saving the order. An empty choice or any failure leads to sbLimparDoc, which
    ''' cancels what exists and clears the state.
    ''' </summary>
    Public Sub sbGerarPedidoComercioServico(ByVal p_objOrdemServico As basordemServico, _
                                            ByVal listItensOS As List(Of basItensOS))

        Try
            Dim listServicoOS As List(Of basItensOS) = New List(Of basItensOS)
            Dim listComercioOS As List(Of basItensOS) = New List(Of basItensOS)
            Dim lstBasEquiv As List(Of sa_cad_Produto.basEquivalencia)
            Dim negEquiv As negEquivalencia = New negEquivalencia(Configuracao.Config.Empresa,
                                                Configuracao.Config.Usuario)
            Dim negProduto As New negProduto(Configuracao.Config.Empresa,
                                Configuracao.Config.Usuario)
            Dim objBasAtendCli As basAtendimentoClienteExtendido = Nothing
            objTipoMov = New basTipoMovimento

            ' Items with Sittrib "4" are services. When the OS workshop setting is "SIM" and the
            ' order is "FINALIZADA COM PENDENCIA", only services marked Utilizado = "SIM" are
            ' billed; otherwise every service is. Every other item goes to the merchandise list.
            For Each objItem As basItensOS In listItensOS
                lstBasEquiv = negEquiv.fnConsulta01(Configuracao.Config.Empresa, objItem.CodProduto, CInt(Configuracao.Config.IN_PrecoVenda))
                ' The equivalence Valor times the quantity is what each item adds to its running
                ' total: Valor 40.0 with quantity 2 adds 80.0.
                If lstBasEquiv.Count = 0 Then
                    Throw New Exception("Produto/Serviço " & objItem.CodProduto & "inexistente em tbmateq.")
                End If

                Dim objModelo As basProduto = negProduto.fnConsulta01(Configuracao.Config.Empresa, lstBasEquiv.First.Coditem).FirstOrDefault
                If objModelo Is Nothing Then
                    Throw New Exception("Produto/Serviço " & lstBasEquiv.First.Coditem & "inexistente em tbmat.")
                Else
                    If objModelo.Sittrib.Trim = "4" Then
                        If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" And p_objOrdemServico.Status = "FINALIZADA COM PENDENCIA" Then
                            If objItem.Utilizado = "SIM" Then
                                listServicoOS.Add(objItem)
                                Me.dblGuardaValServico = dblGuardaValServico + (lstBasEquiv.First.Valor * objItem.Quantidade)
                            End If
                        Else
                            listServicoOS.Add(objItem)
                            Me.dblGuardaValServico = dblGuardaValServico + (lstBasEquiv.First.Valor * objItem.Quantidade)
                        End If

                    Else
                        listComercioOS.Add(objItem)
                        Me.dblGuardaValComercio = dblGuardaValComercio + (lstBasEquiv.First.Valor * objItem.Quantidade)

                    End If

                    ' The grand total is recalculated after every item from the two running sums.
                    dblGuardaTotGeral = dblGuardaValServico + dblGuardaValComercio

                End If
            Next

            ' Reloads the order into objOrdemServico, because later steps read the stored order
            ' numbers and status from there. Only CCusto is copied from the parameter.
            sbCarergarOrdemServico(p_objOrdemServico.Idordemservico)

            If objOrdemServico Is Nothing Then
                Throw New Exception("Ordem de Serviço " & p_objOrdemServico.Idordemservico & " não existe.")
            End If

            Try
                'Buscando os documentos de Serviço
                fnBuscaTpMov("Serviço")
                If objTipoMov IsNot Nothing Then
                    'Pegando CFOP
                    Me.strGuardaTpMovServico = objTipoMov.Codigo
                    'Chamando condicao de pagamento
                    sbChamaTelaCondPag(dblGuardaValServico, _
                                       "Serviço", False, objOrdemServico.SeqDocComercio)
                    'inicio do frm condição de pagamento
                    If frmCondPag IsNot Nothing Then
                        'Pegar tipo de pagamento
                        Me.strTpSelecionado = frmCondPag.TpSelecionado
                        ' A non-empty service payment type leads to copying the dialog's results.
                        ' An empty one warns the user and calls sbLimparDoc.
                        If strTpSelecionado <> "" Then
                            'pegando quantidade de parcelas
                            Me.intNumParc = frmCondPag.intQtdParc
                            ' Above one instalment, the days, the dates converted to yyyyMMdd and
                            ' the values are copied for each instalment. The arrays have no slot
                            ' beyond index 9.
                            If Me.intNumParc > 1 Then
                                For i = 0 To Me.intNumParc - 1
                                    'pegando dias
                                    Me.listQtdDias(i) = frmCondPag.ListGuardaQtdDias(i)
                                    'pegando data
                                    Me.strGuardaDatas(i) = sa_log_OrdemServico.negordemServico.fnFormatarData(frmCondPag.GuardaDatas(i))
                                    'pegando valor parcelado
                                    Me.dblGuardaValParc(i) = frmCondPag.ValParc(i)
                                Next
                            Else
                                'pegando quantidade de dias
                                Me.intGuardaQtdDias = frmCondPag.GuardaQtdDias
                                'pegando data
                                Me.strGuardaData = frmCondPag.GuardaData
                            End If
                        Else
                            ' Without payment terms the service step is dropped. sbLimparDoc
                            ' cancels any orders and documents already recorded on the OS and
                            ' clears the stored choices.
                            Call sa_glo_Componentes.MostraMsg.sbMsgOk("É necessario informar a Condição de Pagamento para o documento de serviço", "AVISO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                            Call sbLimparDoc()
                        End If ' Fim if tipo de pagamento servico
                    End If ' Fim frm condição de pagamento
                Else
                    ' Picking no movement type has the same effect as giving no payment terms.
                    Call sa_glo_Componentes.MostraMsg.sbMsgOk("É necessario informar o tipo movimento para o documento de serviço", "AVISO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                    Call sbLimparDoc()
                End If ' Fim tipo movimento
                'Buscando os documentos de produto
                If strTpSelecionado <> "" And fnVerificaProduto(listItensOS) Then
                    ' Merchandise terms are asked for only when service terms were given and some
                    ' item is not a service.
                    fnBuscaTpMov("Produto")
                    ' objTipoMov now holds the merchandise choice, replacing the service one.
                    If objTipoMov IsNot Nothing Then
                        'Pegando CFOP
                        Me.strGuardaTpMovComercio = objTipoMov.Codigo
                        'chamando condição de pagamento para o documento de Comercio
                        If strGuardaTpMovComercio <> "" Then
                            ' The merchandise dialog receives the merchandise running total.
                            sbChamaTelaCondPag(dblGuardaValComercio, _
                                        "Produto", False, objOrdemServico.SeqDocComercio)
                            'inicio frm condição de pagamento Produtos
                            If frmCondPag IsNot Nothing Then
                                'Pegando tipo de pagamento
                                Me.strTpSelecionado1 = frmCondPag.TpSelecionado
                                ' Same instalment handling as the service side, but into the
                                ' fields ending in 1.
                                If strTpSelecionado1 <> "" Then
                                    'pegando qtd de parcelas
                                    Me.intNumParc1 = frmCondPag.intQtdParc
                                    If Me.intNumParc1 > 1 Then
                                        For i = 0 To Me.intNumParc1 - 1
                                            'pegando dias
                                            Me.listQtdDias1(i) = frmCondPag.ListGuardaQtdDias(i)
                                            'pegando data
                                            Me.strGuardaDatas1(i) = sa_log_OrdemServico.negordemServico.fnFormatarData(frmCondPag.GuardaDatas(i))
                                            'pegando valor da parcela
                                            Me.dblGuardaValParc1(i) = frmCondPag.ValParc(i)
                                        Next
                                    Else
                                        'pegando quantidade de dias
                                        Me.intGuardaQtdDias1 = frmCondPag.GuardaQtdDias
                                        'pegando data
                                        Me.strGuardaData1 = frmCondPag.GuardaData
                                    End If
                                Else
                                    ' Missing merchandise terms cancel whatever is recorded on the
                                    ' OS and clear both sides' choices, so neither generation step
                                    ' below runs.
                                    Call sa_glo_Componentes.MostraMsg.sbMsgOk("É necessario informar a Condição de Pagamento para o documento de Comercio", "AVISO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                                    Call sbLimparDoc()
                                End If
                            End If ' Fim frm condição de pagamento Produtos
                        Else
                            ' An empty merchandise movement code is handled the same way as
                            ' missing terms.
                            Call sa_glo_Componentes.MostraMsg.sbMsgOk("É necessario  informar o tipo movimento para o documento de Comercio", "AVISO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                            Call sbLimparDoc()
                        End If
                    End If
                End If
                ' The service step needs both a movement type and payment terms. A wait message
                ' stays on screen while the steps run.
                If strGuardaTpMovServico <> "" And strTpSelecionado <> "" Then
                    sa_glo_Componentes.MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                    'Gerar pedido de venda para os serviços
                    objOrdemServico.CCusto = p_objOrdemServico.CCusto
                    ' The reloaded order, not the parameter, is passed on, carrying the
                    ' parameter's CCusto.
                    objBasAtendCli = fnGeraAtendimentoCliente(objOrdemServico, listServicoOS, "SERVICO")
                    ' The order number is stored right away, so sbLimparDoc can cancel it if a
                    ' later step fails.
                    objOrdemServico.NumPedServico = objBasAtendCli.Numped
                    ' History writes only log their own errors, so they do not interrupt
                    ' generation.
                    sbIncluirHistoricoProdServOS("Gerado o pedido nº" & objBasAtendCli.Numped & " para os serviços")
                    'Gerar documento para o Pedido de Venda
                    fnGeraDocumentos(objBasAtendCli, strGuardaTpMovServico, "SERVICO", objOrdemServico.CCusto)
                    ' fnGeraDocumentos has already stored the new document sequence on
                    ' objOrdemServico, and this history line reads it from there.
                    sbIncluirHistoricoProdServOS("Gerado o Documento nº" & objOrdemServico.SeqDocServico & " para os serviços")
                    'Gerar os lançamentos do Cre
                    sbInseriTbCre()

                    ' Setting the service movement type to Nothing makes the next sbInseriTbCre
                    ' call write merchandise instalments. Nothing also compares equal to "" in VB.
                    strGuardaTpMovServico = Nothing
                End If
                'Caso seja produto
                If strGuardaTpMovComercio <> "" And strTpSelecionado1 <> "" Then

                    ' The merchandise step requires that the service step created an order in this
                    ' same call and that there is at least one merchandise item.
                    If objBasAtendCli IsNot Nothing And listComercioOS IsNot Nothing Then
                        If listComercioOS.Count > 0 Then
                            'Gerar pedido de venda para o comercio
                            objBasAtendCli = fnGeraAtendimentoCliente(objOrdemServico, listComercioOS, "COMERCIO")
                            ' As on the service side, the number is stored immediately so that a
                            ' later failure can cancel it.
                            objOrdemServico.NumPedComercio = objBasAtendCli.Numped
                            sbIncluirHistoricoProdServOS("Gerado o pedido nº" & objBasAtendCli.Numped & " para os produtos de Comercio")
                            'Gerar documento para o Pedido de Venda
                            fnGeraDocumentos(objBasAtendCli, strGuardaTpMovComercio, "COMERCIO", "")
                            sbIncluirHistoricoProdServOS("Gerado o Documento nº" & objOrdemServico.SeqDocComercio & " de Comercio")
                            'Gerar os lançamentos do Cre
                            sbInseriTbCre()
                        End If
                    End If
                End If

                ' The order row is saved only when both a service document and a service order
                ' exist.
                If Not objOrdemServico.SeqDocServico = 0 And Not objOrdemServico.NumPedServico = 0 Then
                    objRepositorio.sbAlterar(objOrdemServico)
                End If

            Catch ex As Exception
                ' Any failure cancels what was generated and resets the state. The error is then
                ' rethrown with context, keeping the original as its inner exception.
                Call sbLimparDoc()
                Throw New Exception("Erro ao gerar os documentos. " & ex.Message, ex)
            End Try

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnGerarPedido(ByVal p_objOrdemServico As basordemServico) As Boolean

        Try
            ' Items are read from the database. The filter keeps every item, except that when the
            ' workshop setting is "SIM" and the order is "FINALIZADA COM PENDENCIA" only items
            ' marked Utilizado = "SIM" remain. Billing goes ahead only if a service survives this
            ' filter, which matches the selection in sbGerarPedidoComercioServico. The full list
            ' is passed on.
            Dim negOsItem As New negordemServicoItm(p_objOrdemServico.Empresa, Configuracao.Config.Usuario)

            'Pegando os produto do banco
            Dim listaItemOS As List(Of basItensOS) = negOsItem.fnConsultaProdServOs(p_objOrdemServico.Idordemservico)

            'Verificar se tem algum produto do tipo servico, entre os itens que o faturamento leva
            If fnVerificaServico(listaItemOS.FindAll(Function(objItem) Not (Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" And p_objOrdemServico.Status = "FINALIZADA COM PENDENCIA") OrElse objItem.Utilizado = "SIM")) Then
                'Agora que sabemos que tem algum serviço, gerar o pedido de venda e o documento
                sbGerarPedidoComercioServico(p_objOrdemServico, listaItemOS)
                Return True
            Else
                'Avisar que não existe serviço
                sa_glo_Componentes.MostraMsg.sbMsgOk("É necessario informar ao menos um item de serviço", "AVISO", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)
                ' Without a billable service the user is warned and False is returned, and nothing
                ' is generated.
                Return False
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao gerar o pedido.", ex)
        End Try

    End Function

    ''' <summary>
    ''' Cancels the sales order with today's date and then its conference record. Failures are
    ''' wrapped with the order number.
    ''' </summary>
    Private Sub sbCancelaAtendimentoCliente(ByVal p_intNumPed As Int32)
        Try
            Dim negAtendCli As negAtendimentoCliente = New negAtendimentoCliente(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            negAtendCli.sbCancelaAtendimento(Configuracao.Config.Empresa, p_intNumPed, Format(Now, "yyyyMMdd"))
            negAtendCli.sbCancelaConferencia(Configuracao.Config.Empresa, p_intNumPed)
        Catch ex As Exception
            Throw New Exception("Erro ao cancelar o Pedido " & CStr(p_intNumPed), ex)
        End Try
    End Sub

    ''' <summary>
    ''' History entries take their status and ID from objOrdemServico. Errors are only logged, so a
    ''' failed history write does not stop document generation or cancellation.
    ''' </summary>
    Public Sub sbIncluirHistoricoProdServOS(ByVal p_strInfoAlteracao As String)
        Try

            Dim objOsHist As New negordemServicoHistorico(Configuracao.Config.Empresa,
                                                            Configuracao.Config.Usuario)
            Dim objBasHist As New basordemServicoHistorico
            objBasHist.Descricao = p_strInfoAlteracao
            objBasHist.Status = objOrdemServico.Status
            objBasHist.Idordemservico = objOrdemServico.Idordemservico
            objOsHist.sbInserir(objBasHist)

        Catch ex As Exception
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ao alterar o historico da Ordem de Serviço.", ex)
        End Try
    End Sub

    Public Function fnVerificaPagamento(ByVal p_ordemServico As basordemServico) As Boolean
        Dim objDocServico As basDocumento = Nothing
        Dim objDocComercio As basDocumento = Nothing
        Dim blnContinuar As Boolean = True

        Try

            ' Returns True only if the service document exists with a trimmed status that does not
            ' occur in "023679", and the merchandise document, when found, has a non-blank status
            ' that does not occur there either. IndexOf tests substrings: "1" gives -1 and passes,
            ' while "" gives 0 and fails. Exceptions leave the Boolean default, False.
            Dim objNegDoc As New negDocumento(Configuracao.Config.Empresa,
                                            Configuracao.Config.Usuario)
            'Pegando o objeto do documento de Serviço

            objDocServico = objNegDoc.fnConsulta01(Configuracao.Config.Empresa, p_ordemServico.SeqDocServico).FirstOrDefault

            'Pegando o objeto do documento de Comercio

            objDocComercio = objNegDoc.fnConsulta01(Configuracao.Config.Empresa, p_ordemServico.SeqDocComercio).FirstOrDefault

            '' Status    0- Normal
            ''           2- Cancelado
            ''           3- Rejeitado.
            ''           4- Autorizado.
            ''           7- Cancelamento Homologado.
            ''           9- Total Homologado.


            If Not objDocServico Is Nothing Then

                If "023679".IndexOf(objDocServico.Status.Trim) >= 0 Then
                    blnContinuar = False
                End If

            Else
                blnContinuar = False

            End If

            If Not objDocComercio Is Nothing And blnContinuar Then
                If "023679".IndexOf(objDocComercio.Status.Trim) >= 0 Or objDocComercio.Status.Trim = "" Then
                    blnContinuar = False
                End If
            End If


            Return blnContinuar

        Catch ex As Exception
            'Sem Tratamento
        End Try
    End Function

    Public Function fnVerificaDocumentoValido(ByVal p_seqDoc As Integer) As Boolean
        Dim objDocServico As basDocumento = Nothing
        Dim blnContinuar As Boolean = True

        Try

            ' Returns True when the document exists and its trimmed status is not "2". A missing
            ' document, or an exception, gives False.
            Dim objNegDoc As New negDocumento(Configuracao.Config.Empresa,
                                            Configuracao.Config.Usuario)
            'Pegando o objeto do documento de Serviço

            objDocServico = objNegDoc.fnConsulta01(Configuracao.Config.Empresa, p_seqDoc).FirstOrDefault

            If Not objDocServico Is Nothing Then
                If objDocServico.Status.Trim = "2" Then
                    blnContinuar = False
                End If
            Else
                blnContinuar = False
            End If

            Return blnContinuar

        Catch ex As Exception
            'Sem Tratamento
        End Try
    End Function

    Public Sub sbVerificaPagamento(ByVal p_intIDOrdemServico As Int32)

        Try
            ' Reloads the order, then adds an emission history entry once for each referenced
            ' document, service first and merchandise second.
            sbCarergarOrdemServico(p_intIDOrdemServico)
            Dim objNegDoc As New negDocumento(Configuracao.Config.Empresa,
                                              Configuracao.Config.Usuario)
            Dim objDoc As basDocumento

            If Not objOrdemServico Is Nothing Then
                Dim objNegPrec As New negordemServicoHistorico(Configuracao.Config.Empresa,
                                                           Configuracao.Config.Usuario)

                If objOrdemServico.SeqDocServico > 0 Then
                    Dim listHist As List(Of basordemServicoHistorico)
                    listHist = objNegPrec.fnConsultaHistorico(p_intIDOrdemServico)
                    Dim objHist As basordemServicoHistorico = Nothing
                    ' A payment or emission phrase for services found anywhere in the history
                    ' stops the write. The entry written below contains the phrase searched for,
                    ' so repeated calls do not add it again.
                    For Each objHisto In listHist
                        If objHisto.Descricao.Trim.IndexOf("REALIZADO O PAGAMENTO DO SERVICO") >= 0 Or _
                            objHisto.Descricao.Trim.IndexOf("REALIZADO A EMISSÃO DO SERVICO") >= 0 Then
                            objHist = objHisto
                        End If
                    Next

                    If objHist Is Nothing Then

                        objDoc = objNegDoc.fnConsulta01(Configuracao.Config.Empresa, objOrdemServico.SeqDocServico).FirstOrDefault
                        'Status    0- Normal
                        '           2- Cancelado
                        '           3- Rejeitado, 
                        '           4- Autorizado
                        If Not objDoc Is Nothing Then
                            ' The entry is written when the trimmed status is not empty and does
                            ' not occur in "123679", for example "0" or "4"; status "2" or "9"
                            ' writes nothing.
                            If (Not objDoc.Status.Trim Is Nothing AndAlso Not "123679".IndexOf(objDoc.Status.Trim) >= 0) And Not objDoc.Status.Trim = "" Then
                                sbIncluirHistoricoProdServOS("REALIZADO A EMISSÃO DO SERVICO. DOC." & objOrdemServico.SeqDocServico & " " & sa_glo_FuncoesGlobais.Globais.fnFormatarData(objDoc.Dtatdoc))

                            End If
                        Else
                            ' A referenced service document that cannot be found stops the check;
                            ' the error is wrapped below with the order ID.
                            Throw New Exception("Documento " & CStr(objOrdemServico.SeqDocServico) & " não encontrado.")
                        End If
                    End If
                End If

                If objOrdemServico.SeqDocComercio > 0 Then
                    Dim listHist As List(Of basordemServicoHistorico)
                    listHist = objNegPrec.fnConsultaHistorico(p_intIDOrdemServico)
                    Dim objHist As basordemServicoHistorico = Nothing
                    For Each objHisto In listHist
                        ' The merchandise side searches its own phrases, with the same write-once
                        ' behavior and status rule.
                        If objHisto.Descricao.Trim.IndexOf("REALIZADO O PAGAMENTO DOS PRODUTOS") >= 0 Or _
                            objHisto.Descricao.Trim.IndexOf("REALIZADO A EMISSÃO DO PRODUTO. DOC.") >= 0 Then
                            objHist = objHisto
                        End If
                    Next

                    If objHist Is Nothing Then
                        objDoc = objNegDoc.fnConsulta01(Configuracao.Config.Empresa, objOrdemServico.SeqDocComercio).FirstOrDefault
                        'Status    0- Normal
                        '           2- Cancelado
                        '           3- Rejeitado, 
                        '           4- Autorizado
                        If Not objDoc Is Nothing Then
                            If (Not objDoc.Status.Trim Is Nothing AndAlso Not "123679".IndexOf(objDoc.Status.Trim) >= 0) And Not objDoc.Status.Trim = "" Then
                                sbIncluirHistoricoProdServOS("REALIZADO A EMISSÃO DO PRODUTO. DOC." & objOrdemServico.SeqDocComercio & " " & sa_glo_FuncoesGlobais.Globais.fnFormatarData(objDoc.Dtatdoc))

                            End If
                        Else
                            Throw New Exception("Documento " & CStr(objOrdemServico.SeqDocComercio) & " não encontrado.")
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao verificar o emissão da Ordem de Serviço " & p_intIDOrdemServico, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Only numeric codes are accepted. A numeric code found for the company returns True; an
    ''' unknown or non-numeric code shows a message and returns False.
    ''' </summary>
    Public Function fnVerificaVendedor(ByVal p_intEmpresa As Int32, ByVal p_strCodVendedor As String) As Boolean
        Dim objNeg As sa_cad_Vendedor.negVendedor
        Dim objVendedor As sa_cad_Vendedor.basVendedor
        Dim p_blnOK As Boolean = False

        Try
            objNeg = New sa_cad_Vendedor.negVendedor(p_intEmpresa, Configuracao.Config.Usuario)

            If IsNumeric(p_strCodVendedor) Then
                objVendedor = objNeg.fnConsulta01(p_intEmpresa, CInt(p_strCodVendedor)).FirstOrDefault
                If objVendedor IsNot Nothing Then
                    'Vendedor encontrado.
                    p_blnOK = True
                Else
                    Call sa_glo_Componentes.MostraMsg.sbMsgOk("Vendedor " & p_strCodVendedor.Trim & " não existe.", "Aviso", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)

                End If
            Else
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Código do vendedor inválido.", "Aviso", sa_glo_Componentes.ImagemMsg.Informacao, sa_glo_Componentes.ImagemMsg.Nenhuma)

            End If

            fnVerificaVendedor = p_blnOK

        Catch ex As Exception
            Throw New Exception("Erro ao verificar se o vendedor " & p_strCodVendedor.Trim & " existe.", ex)
        End Try

    End Function

    Public Function fnValidarUsuario(ByVal p_intIdOrdemServico As Integer, ByVal p_strUsuario As String) As Boolean
        ' Compares the user recorded on the order with p_strUsuario, ignoring case and surrounding
        ' spaces. Any exception returns False.
        Try
            'Validando se o usuario que esta logado que esta usando a ordem de serviço
            'e o mesmo que pegou a ordem de serviço
            If objRepositorio.fnConsultarUsuarioOrdemServico(p_intIdOrdemServico.ToString).Trim.ToUpper = p_strUsuario.Trim.ToUpper Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function fnBuscarUsuarioOS(ByVal p_intIdOrdemServico As Integer) As String
        Try
            ' Returns "" when the lookup throws.
            Return objRepositorio.fnConsultarUsuarioOrdemServico(p_intIdOrdemServico.ToString)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Acts only with multiple stock locations. When no lot row exists for the product code and
    ''' series, it creates one with quantity 1 at the OS location, dated today and "ATIVO", then
    ''' raises that location's balance for the series by 1. An existing row is left untouched, so
    ''' each series is registered once.
    ''' </summary>
    Private Sub sbGerarSerie(ByVal p_Item As basItensOS, ByVal p_objProduto As basProduto)
        Try
            If blnUtilizaMultiploEstoque Then
                Dim objNegMaterialLote As sa_cad_Produto.negMaterialLote
                objNegMaterialLote = New sa_cad_Produto.negMaterialLote(Configuracao.Config.Empresa,
                                                                Configuracao.Config.Usuario)

                Dim objBasMatLote As sa_cad_Produto.basMaterialLote

                objBasMatLote = objNegMaterialLote.fnConsulta01(Configuracao.Config.Empresa,
                                                                p_objProduto.Coditem.Trim,
                                                                p_Item.Serie.Trim).FirstOrDefault

                If objBasMatLote Is Nothing Then
                    objBasMatLote = New basMaterialLote
                    objBasMatLote.Empresa = Configuracao.Config.Empresa
                    objBasMatLote.Coditem = p_objProduto.Coditem.Trim
                    objBasMatLote.Numlote = ""
                    objBasMatLote.Serie = p_Item.Serie.Trim
                    objBasMatLote.Data = Format(Now, "yyyyMMdd")
                    objBasMatLote.Hora = Format(Now, "HHmmss")
                    objBasMatLote.Datafab = Format(Now, "yyyyMMdd")
                    objBasMatLote.Dataval = Format(Now, "yyyyMMdd")
                    objBasMatLote.Qtditatu = 1
                    objBasMatLote.Qtditbloq = 0
                    objBasMatLote.Idendereco = Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade
                    objBasMatLote.Usuario = Configuracao.Config.Usuario
                    objBasMatLote.Status = "ATIVO"
                    objNegMaterialLote.sbInserir(objBasMatLote)

                    Dim objMaterialEndereco As New sa_est_Estoque.negLocalidadeMaterial(Configuracao.Config.Empresa,
                                                                                        Configuracao.Config.Usuario)

                    objMaterialEndereco.sbAtualizarPorLote(Configuracao.Config.GLO_ConfiguracaoOS.IdLocalidade, _
                                                       p_objProduto.Coditem.Trim, _
                                                        "", _
                                                        p_Item.Serie, _
                                                        1, True)
                End If

            End If

        Catch ex As Exception
            ' The original exception is replaced by a message naming the series and product.
            Throw New Exception("Erro ao tentar gerar a série " & p_Item.Serie.Trim & " para o produto " & p_Item.CodProduto.Trim)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the code unchanged for ASCII a–z, A–Z and 0–9, and 1 for anything else: 65 ('A')
    ''' returns 65, and 32 (space) returns 1.
    ''' </summary>
    Public Function ApenasLetrasNumeros(p_AscCode As Int32) As Int32
        Try

            'Letras e números
            If (p_AscCode >= 97 And p_AscCode <= 122) Or 'a - z
                (p_AscCode >= 65 And p_AscCode <= 90) Or 'A - Z
                 (p_AscCode >= 48 And p_AscCode <= 57) Then 'Números
                Return p_AscCode
            Else
                Return 1
            End If

        Catch ex As Exception
            'Em caso de exceção retornando erro
            Return 1

        End Try

    End Function

    Public Function fnConsultaOS(ByVal p_strCodOS As String,
                             ByVal p_strSerie As String,
                             ByVal p_strUsuario As String,
                             ByVal p_strCodCliente As String,
                             ByVal p_strCodProduto As String,
                             ByVal p_strStatus As String,
                             ByVal p_strCategoria As String,
                             ByVal p_strRetorno As String,
                             ByVal p_dataInicial As String,
                             ByVal p_dataFinal As String,
                             ByVal p_strCodTec As String,
                             ByVal p_strOSorigem As String, p_strCCusto As String) As List(Of basOrdemServicoCompleta)
        Try
            ' Pass-through for the detailed search, which adds date range, technician, source OS
            ' and cost centre to the filters.
            Return objRepositorio.fnConsultaOS(p_strCodOS, p_strSerie, p_strUsuario, p_strCodCliente, p_strCodProduto, p_strStatus, p_strCategoria, p_strRetorno, p_dataInicial, p_dataFinal, p_strCodTec, p_strOSorigem, p_strCCusto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaOS(ByVal p_strCodOS As String,
                                 ByVal p_strSerie As String,
                                 ByVal p_strUsuario As String,
                                 ByVal p_strCodCliente As String,
                                 ByVal p_strCodProduto As String,
                                 ByVal p_strStatus As String,
                                 ByVal p_strCategoria As String,
                                 ByVal p_strRetorno As String,
                                 ByVal p_strCodTec As String) As List(Of basOrdemServicoCompleta)
        Try
            ' Detailed search without the date, source OS and cost centre filters.
            Return objRepositorio.fnConsultaOS(p_strCodOS, p_strSerie, p_strUsuario, p_strCodCliente, p_strCodProduto, p_strStatus, p_strCategoria, p_strRetorno, p_strCodTec)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Undoes a billing run. It cancels the merchandise document, its order, the service document
    ''' and its order, logging a history entry for each, then zeroes the four numbers on
    ''' objOrdemServico and clears the dialog fields. The order row is not saved here. Errors are
    ''' shown to the user and not rethrown.
    ''' </summary>
    Public Sub sbLimparDoc()
        Try

            ' Each cancellation runs only for a number above zero, so an OS without generated
            ' documents just has its state cleared.
            If objOrdemServico.SeqDocComercio > 0 Then
                sbCancelaDoc(objOrdemServico.SeqDocComercio)
                sbIncluirHistoricoProdServOS("Cancelado o Documento nº" & objOrdemServico.SeqDocComercio)
            End If
            If objOrdemServico.NumPedComercio > 0 Then
                sbCancelaAtendimentoCliente(objOrdemServico.NumPedComercio)
                sbIncluirHistoricoProdServOS("Cancelado o Pedido nº" & objOrdemServico.NumPedComercio)
            End If

            If objOrdemServico.SeqDocServico > 0 Then
                sbCancelaDoc(objOrdemServico.SeqDocServico)
                sbIncluirHistoricoProdServOS("Cancelado o Documento nº" & objOrdemServico.SeqDocServico)
            End If
            If objOrdemServico.NumPedServico > 0 Then
                sbCancelaAtendimentoCliente(objOrdemServico.NumPedServico)
                sbIncluirHistoricoProdServOS("Cancelado o Pedido nº" & objOrdemServico.NumPedServico)
            End If

            objOrdemServico.SeqDocComercio = 0
            objOrdemServico.NumPedComercio = 0
            objOrdemServico.SeqDocServico = 0
            objOrdemServico.NumPedServico = 0
            dblGuardaTotGeral = 0
            dblGuardaValServico = 0
            dblGuardaValComercio = 0
            objTipoMov = Nothing
            ' The service type is reset to "" rather than Nothing, so a later sbInseriTbCre takes
            ' the service branch.
            strGuardaTpMovServico = ""
            strGuardaTpMovComercio = ""
            frmCondPag = Nothing
            strTpSelecionado = ""
            intNumParc = Nothing
            strGuardaTpPag = ""
            dblGuardaValParc(9) = Nothing
            dblGuardaValParc1(9) = Nothing
            strGuardaData = ""
            strGuardaData1 = ""
            strGuardaDatas(9) = ""
            strGuardaDatas1(9) = ""
            intGuardaQtdDias = Nothing
            intGuardaQtdDias1 = Nothing
            listQtdDias(9) = Nothing
            listQtdDias1(9) = Nothing

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Writes receivable instalments for the document of the current step, with Numped set to the
    ''' service order ID. With more than one instalment, one row is written per instalment: for
    ''' example, 3 × 100 gives rows numbered 1, 2 and 3 with the dialog dates. Otherwise a single
    ''' row carries the whole total and intNumParc as its number. Errors are shown and then rethrown.
    ''' </summary>
    Public Sub sbInseriTbCre()
        Try

            Dim negcre As sa_log_Documento.negCRE = New sa_log_Documento.negCRE(Configuracao.Config.Empresa,
                                                                          Configuracao.Config.Usuario)
            Dim objBasCre As sa_log_Documento.basCRE = New sa_log_Documento.basCRE
            objBasCre.Empresa = Configuracao.Config.Empresa
            ' Numped holds the OS ID, not a sales order number. The fields set here are shared by
            ' every instalment row written below.
            objBasCre.Numped = objOrdemServico.Idordemservico
            objBasCre.SequenciaTrans = 0
            objBasCre.Statusvertis = "PENDENTE"
            objBasCre.CodTrans = 0

            ' Only Nothing selects the merchandise branch; an empty string still takes the service
            ' branch. sbGerarPedidoComercioServico sets the field to Nothing right after the
            ' service step, which is how its second call writes merchandise rows.
            If Me.strGuardaTpMovServico IsNot Nothing Then
                objBasCre.Seq = objOrdemServico.SeqDocServico
                objBasCre.Tipoped = 0
                If Me.intNumParc > 1 Then
                    ' The same object is changed and inserted once per instalment, taking the
                    ' value and date from the arrays filled from the dialog.
                    For i = 0 To Me.intNumParc - 1
                        Dim intCont As Int32 = 0
                        intCont = i + 1
                        objBasCre.Valparc = Me.dblGuardaValParc(i)
                        objBasCre.Numparc = intCont
                        objBasCre.Dataparc = Me.strGuardaDatas(i)
                        negcre.sbInserir(objBasCre)
                    Next
                Else
                    ' The single row's value is the service running total, not a value from the
                    ' dialog, and its date is the dialog's GuardaData as stored.
                    objBasCre.Valparc = Me.dblGuardaValServico
                    objBasCre.Numparc = Me.intNumParc
                    objBasCre.Dataparc = Me.strGuardaData
                    negcre.sbInserir(objBasCre)
                End If

            Else
                objBasCre.Seq = objOrdemServico.SeqDocComercio
                objBasCre.Tipoped = 0
                If Me.intNumParc1 > 1 Then
                    For i = 0 To Me.intNumParc1 - 1
                        Dim intCont As Int32 = 0
                        intCont = i + 1
                        objBasCre.Valparc = Me.dblGuardaValParc1(i)
                        objBasCre.Numparc = intCont
                        objBasCre.Dataparc = Me.strGuardaDatas1(i)
                        negcre.sbInserir(objBasCre)
                    Next
                Else
                    ' The merchandise single row uses the merchandise running total and
                    ' strGuardaData1.
                    objBasCre.Valparc = Me.dblGuardaValComercio
                    objBasCre.Numparc = Me.intNumParc1
                    objBasCre.Dataparc = Me.strGuardaData1
                    negcre.sbInserir(objBasCre)
                End If

            End If

        Catch ex As Exception
            ' The error is shown and then rethrown, so the caller's handler in
            ' sbGerarPedidoComercioServico also cancels the run.
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            Throw
        End Try
    End Sub

    Public Shared Function fnFormatarData(ByVal p_strData As String) As String

        Try
            ' Converts DD/MM/YYYY to YYYYMMDD by position, taking characters 7–10, then 4–5, then
            ' 1–2. Blank input throws, input shorter than ten characters makes Substring throw,
            ' and the separators are not checked.
            If p_strData.Trim = "" Then
                Throw New Exception("A data passada por parametro esta vazia.")
            Else
                'Fazendo a conversao de DD/MM/YYYY para YYYYMMDD
                Return p_strData.Substring(6, 4) & p_strData.Substring(3, 2) & p_strData.Substring(0, 2)

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
