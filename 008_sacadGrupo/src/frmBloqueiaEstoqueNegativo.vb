' Windows form that lets an operator mark or unmark a product group, typed into txtCodigo, as
' allowing negative stock. The mark and unmark buttons send 1 or 0 to
' sbAlteraPermiteEstoqueNegativo. That routine checks that the group exists and has products, then
' changes the product flag through negProduto. It writes a before/after change log for table TBMAT
' and then updates the group through NegGrupo. The company and user given to the constructor are
' passed to every query, update and log write, and handler errors are shown to the operator
' instead of propagating.
Imports sa_glo_Componentes
Imports System.Reflection

Public Class frmBloqueiaEstoqueNegativo

    ''' <summary>
    ''' Company and user received in the constructor; every query, update and log call below uses
    ''' these rather than reading Configuracao again.
    ''' </summary>
    Private intEmpresa As Integer
    Private strUsuario As String

    ''' <summary>
    ''' Created once in the constructor with the same company and user, then reused for the
    ''' existence check and the final group status update.
    ''' </summary>
    Private objNegGrupo As NegGrupo
    Private objGrupos As List(Of basGrupo)

    Sub New(ByVal p_intEmpresa As Integer,
            ByVal p_strUsuario As String)

        ' This call is required by the designer.
        InitializeComponent()

        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario

        objNegGrupo = New NegGrupo(p_intEmpresa, p_strUsuario)
        objGrupos = New List(Of basGrupo)

    End Sub

    Private Sub frmBloqueiaEstoqueNegativo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a bare Escape closes the form; Escape with Shift, Ctrl or Alt held does
            ' nothing.
            If e.KeyValue = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            ' Each handler catches and displays its own error, so a failure leaves the form open
            ' and usable.
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmBloqueiaEstoqueNegativo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnMarcar_Click(sender As Object, e As EventArgs) Handles btnMarcar.Click
        Try
            ' Value 1 means marked; it becomes both the product flag and the group value sent to
            ' sbAlterarSttr.
            sbAlteraPermiteEstoqueNegativo(1)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnDesmarcar_Click(sender As Object, e As EventArgs) Handles btnDesmarcar.Click
        Try
            ' Value 0 means unmarked and goes through the same path as marking.
            sbAlteraPermiteEstoqueNegativo(0)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub GeralNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigo.KeyPress
        Try
            ' The character returned by fnSoValor replaces the typed one, which lets it filter or
            ' alter keys entered in the group code box.
            e.KeyChar = sa_glo_FuncoesGlobais.Globais.fnSoValor(sender, e.KeyChar, False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#Region "Funções"

    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa

            ' The version shown is the file version of the assembly file that is currently
            ' running.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Verifica existencia de grupo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Data..........: 07/07/2016
    ''' OS............: 81688 - 81698
    ''' </remarks>
    Private Function fnVerificarExistenciaDeGrupo() As Boolean
        Try
            Dim _Existe As Boolean = False
            Dim p_objGrupos As New List(Of basGrupo)

            ' Looks up the group by company and the current text of txtCodigo; the empty list
            ' created above is simply replaced by this result.
            p_objGrupos = objNegGrupo.fnConsultaCodigoGrupo(intEmpresa, txtCodigo.Text)

            ' Any returned row, even more than one, counts as the group existing.
            If p_objGrupos.Count > 0 Then
                _Existe = True
            End If

            Return _Existe
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Function

    Private Sub sbAlteraPermiteEstoqueNegativo(ByVal p_intPermiteEstoqueNegativo As Integer)
        Try

            Dim neg_Produto As New sa_cad_Produto.negProduto(intEmpresa, strUsuario)
            Dim _strData As String
            Dim _strHora As String
            Dim _Produtos As New List(Of sa_cad_Produto.basProduto)

            Dim _ListCamposAnteriores As New List(Of sa_glo_Componentes.clsDadosAlteracao)
            Dim _ListCamposAtuais As New List(Of sa_glo_Componentes.clsDadosAlteracao)

            ' One timestamp is captured so that the date and time strings agree, and the product
            ' update, log and group update all carry it; at 14:05:09 the time string is "140509".
            Dim _dtAgora As Date = Date.Now
            _strData = _dtAgora.ToString("yyyyMMdd")
            _strHora = _dtAgora.ToString("HHmmss")

            ' The existence and product checks run before anything is written, so a missing or
            ' empty group only shows an alert and changes nothing.
            If fnVerificarExistenciaDeGrupo() Then
                _Produtos = neg_Produto.fnConsulta04(intEmpresa, txtCodigo.Text)

                If _Produtos.Count > 0 Then

                    ' Before values come only from the first product of the group, so the log
                    ' holds one snapshot for the whole group.
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "TABELA", .Valor = "TBMAT"})
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "Empresa", .Valor = _Produtos.First.Empresa})
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "Grpitem", .Valor = _Produtos.First.Grpitem})
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "Flaggrp", .Valor = _Produtos.First.Flaggrp})
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "StTr", .Valor = _Produtos.First.Sttr})
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "DtAtu", .Valor = _Produtos.First.Dtatu})
                    _ListCamposAnteriores.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "HrAtu", .Valor = _Produtos.First.Hratu})

                    ' The literal 1 is the status sent with the update and matches the StTr value
                    ' of 1 recorded in the after list.
                    neg_Produto.sbAlterarFlagGrp(intEmpresa,
                                                 txtCodigo.Text,
                                                 p_intPermiteEstoqueNegativo,
                                                 1,
                                                 _strData,
                                                 _strHora)

                    ' After values are built from the inputs sent to the update, not reread from
                    ' the database.
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "TABELA", .Valor = "TBMAT"})
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "Empresa", .Valor = intEmpresa})
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "Grpitem", .Valor = txtCodigo.Text})
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "Flaggrp", .Valor = p_intPermiteEstoqueNegativo})
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "StTr", .Valor = 1})
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "DtAtu", .Valor = _strData})
                    _ListCamposAtuais.Add(New sa_glo_Componentes.clsDadosAlteracao() With {.Campo = "HrAtu", .Valor = _strHora})

                    ' The log is written only after the product update returns; if the update
                    ' throws, neither the log nor the group update happens, and the button handler
                    ' shows the error.
                    sa_glo_Componentes.negLogSistema.sbGravarLogAlteracao(intEmpresa, strUsuario, 6, 1, "TBMAT",
                                                                  _ListCamposAnteriores, _ListCamposAtuais, strUsuario)

                    ' The group is updated last with the same 0 or 1 and the same timestamp used
                    ' for the products.
                    objNegGrupo.sbAlterarSttr(intEmpresa, p_intPermiteEstoqueNegativo, txtCodigo.Text, _strData, _strHora)

                    ' The success message depends only on the requested value and does not check
                    ' how many products changed.
                    If p_intPermiteEstoqueNegativo = 1 Then
                        MostraMsg.sbMsgOk("Grupo marcado com sucesso.", "Bloqueia Estoque Negativo", ImagemMsg.Informacao)
                    Else
                        MostraMsg.sbMsgOk("Grupo desmarcado com sucesso.", "Bloqueia Estoque Negativo", ImagemMsg.Informacao)
                    End If

                Else
                    MostraMsg.sbMsgOk("Não há produtos cadastrados nesse grupo.", "Bloqueia Estoque Negativo", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Grupo inexistente.", "Bloqueia Estoque Negativo", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Reached from the Escape handler; any error from Close is rethrown to that handler,
            ' which displays it.
            Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
