' Implements part of the service-order form: it resets fields, checks the creation date, totals
' services and products from the order's items, checks that a technician and at least one service
' item are present, and opens the cost-centre capture and Ipem dialogs. The form-level
' objOrdemServico is the shared state: sbLimpar replaces it with a fresh instance, sbChamaTelaIpem
' takes back the instance the dialog holds, and fnValidaItens reads its Idordemservico to load
' items. Item lookups go from each order item through its equivalence record to the product. A
' product whose Sittrib trims to "4" counts as a service and everything else counts as a product.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_log_AtendimentoCliente
Imports sa_cad_Empresa
Imports sa_cad_Cliente
Imports sa_cad_Vendedor
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_glo_Componentes
Imports sa_log_Documento
Imports System.Windows.Forms
Imports Configuracao
Imports Configuracao.Config
Imports sa_seg_Seguranca

Partial Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the form to its new-order state: text fields are emptied, the description, extra and
    ''' attendant fields are re-enabled, the combos are reset, Alterar is disabled and Incluir is
    ''' enabled.
    ''' </summary>
    Public Sub sbLimpar()
        Try

            txtExtra.Enabled = True
            txtDescricao.Enabled = True
            txtExtra.Text = ""
            txtDescricao.Text = ""
            objOrdemServico.Problema = ""
            txtCodigo.Text = ""
            txtCodigoCliente.Text = ""
            txtAtendente.Text = ""
            txtVendedor.Text = ""
            txtNome.Text = ""
            txtNomeAtendente.Text = ""
            txtNomeVendedor.Text = ""
            txtCNPJCPF.Text = ""
            txtEndereco.Text = ""
            txtDDD1.Text = ""
            txtDDD2.Text = ""
            txtTelefone1.Text = ""
            txtTelefone2.Text = ""
            txtRamal1.Text = ""
            txtRamal2.Text = ""
            txtRetorno.Text = ""
            txtObservacao.Text = ""

            cmbCategoria.SelectedIndex = 0

            ' With OficinaSelecionada set to "SIM" the seal combo starts at its third entry (index
            ' 2); any other value selects the first entry.
            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                cmbLacre.SelectedIndex = 2
            Else
                cmbLacre.SelectedIndex = 0
            End If

            cmbRetorno.SelectedIndex = 0
            cmbStatus.SelectedIndex = 0
            btnAlterar.Enabled = False
            btnIncluir.Enabled = True

            objOrdemServico.Material = ""

            txtAtendente.Enabled = True

            ' Problema and Material are cleared on the outgoing object before it is replaced here;
            ' sbLimparItem runs afterwards, so it works on the fresh instance.
            objOrdemServico = New basordemServico()

            sbLimparItem()

        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Function sbValidaItem() As Boolean
        Try


        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only in CADASTRAR mode, a creation date earlier than today asks for confirmation; answering
    ''' No puts the picker back to the current date and time, while Yes keeps the earlier date.
    ''' </summary>
    Public Sub sbVerificaData()
        Try
            If fnFormatarData(dtpDataCriacao.Value) < fnFormatarData(Now) AndAlso strModo = "CADASTRAR" Then
                If MostraMsg.sbMsgSimNao("A Data selecionada é menor que a Atual. Deseja Prossequir?", "Ordem de Serviço", 0) = vbNo Then
                    dtpDataCriacao.Text = Now
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Adds value times quantity for each item of the given order into dblServico (Sittrib "4") or
    ''' dblProdutos, then writes both totals and their sum to the labels. Example: a service at 10
    ''' with quantity 2 and a product at 5 with quantity 3 give 20,00, 15,00 and 35,00.
    ''' </summary>
    Public Sub sbPreencherValor(p_intOrdemServico As Integer)
        Try

            Dim negOS As New negordemServicoItm(Empresa, Usuario)
            Dim objItensOS As List(Of basItensOS) = negOS.fnConsultaProdServOs(p_intOrdemServico)

            Dim objProduto As basProduto
            Dim objNegProduto As New negProduto(Empresa, Usuario)

            Dim objEquivalencia As basEquivalencia
            Dim objNegEquivalencia As New negEquivalencia(Empresa, Usuario)


            ' When the query returns Nothing the labels are left untouched; an empty list skips
            ' the loop and rewrites the labels from the current field values.
            If Not objItensOS Is Nothing Then
                Dim intContador As Integer = 0
                For Each i As basItensOS In objItensOS

                    objEquivalencia = objNegEquivalencia.fnConsultaCodEquiv(Empresa, i.CodProduto).FirstOrDefault

                    objProduto = objNegProduto.fnConsulta01(Empresa, objEquivalencia.Coditem).FirstOrDefault

                    If objProduto Is Nothing Then
                        Throw New Exception("Produto/Serviço " + objEquivalencia.Coditem + "inexistente em tbmat.")
                    End If

                    ' While both labels still read "0,00" the items are added to whatever
                    ' dblServico and dblProdutos already hold; otherwise the first item zeroes
                    ' both fields, so the totals are rebuilt from this order alone.
                    If LbltotServ.Text = "0,00" And lbltotProd.Text = "0,00" Then
                        If objProduto.Sittrib.Trim = "4" Then 'Serviço
                            dblServico = dblServico + (objEquivalencia.Valor * i.Quantidade)
                        Else
                            dblProdutos = dblProdutos + (objEquivalencia.Valor * i.Quantidade)
                        End If

                    Else
                        If intContador = 0 Then
                            dblServico = 0
                            dblProdutos = 0
                        End If
                        If objProduto.Sittrib.Trim = "4" Then 'Serviço
                            dblServico = dblServico + (objEquivalencia.Valor * i.Quantidade)
                        Else
                            dblProdutos = dblProdutos + (objEquivalencia.Valor * i.Quantidade)
                        End If

                    End If

                    intContador = intContador + 1
                Next

                LbltotServ.Text = fnFormataValor(dblServico)
                lbltotProd.Text = fnFormataValor(dblProdutos)
                lblTotGeral.Text = fnFormataValor(dblServico + dblProdutos)

            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the order loaded from objOrdemServico.Idordemservico has at least one
    ''' item whose product is a service. With no technician typed it returns False without querying
    ''' or warning; with a technician and no service item it shows a warning first.
    ''' </summary>
    Public Function fnValidaItens(ByVal p_ordemServico As basOrdemServicoCompleta) As Boolean
        Dim blItemServico As Boolean = False

        If txtVendedor.Text <> "" Then
            Dim negOS As New negordemServicoItm(Empresa, Usuario)
            Dim objItensOS As List(Of basItensOS) = negOS.fnConsultaProdServOs(objOrdemServico.Idordemservico)

            Dim objProduto As basProduto
            Dim objNegProduto As New negProduto(Empresa, Usuario)

            Dim objEquivalencia As basEquivalencia
            Dim objNegEquivalencia As New negEquivalencia(Empresa, Usuario)

            If objItensOS IsNot Nothing AndAlso objItensOS.Count > 0 Then

                For Each i As basItensOS In objItensOS

                    objEquivalencia = objNegEquivalencia.fnConsultaCodEquiv(Empresa, i.CodProduto).FirstOrDefault

                    ' Items without an equivalence record, and equivalences whose product is not
                    ' found, are skipped rather than raised as errors.
                    If objEquivalencia Is Nothing Then
                        Continue For
                    End If

                    objProduto = objNegProduto.fnConsulta01(Empresa, objEquivalencia.Coditem).FirstOrDefault

                    If Not objProduto Is Nothing Then
                        If objProduto.Sittrib.Trim = "4" Then 'Serviço
                            blItemServico = True
                        End If
                    End If
                Next

            End If

            If Not blItemServico Then
                Dim strMensagem As String = "É necessário informar ao menos um item de serviço"

                MostraMsg.sbMsgOk(strMensagem, "AVISO", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
            End If
        End If

        Return blItemServico
    End Function
    ''' <summary>
    ''' A technician is required only while SeqDocComercio or SeqDocServico is zero or less; for
    ''' example 5 and 0 still demands txtVendedor, while 5 and 8 returns True at once.
    ''' </summary>
    Public Function fnValidarTecnico(p_ordemServico As basOrdemServicoCompleta) As Boolean
        Try
            'Principal impedimento 
            If p_ordemServico.SeqDocComercio <= 0 OrElse p_ordemServico.SeqDocServico <= 0 Then

                If txtVendedor.Text = "" Then
                    txtVendedor.Focus()
                    txtVendedor.Enabled = True
                    Dim strMensagem As String = "Favor preencher o Técnico."
                    MostraMsg.sbMsgOk(strMensagem, "Ordem de Serviço", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                    Return False
                Else
                    ' A filled technician on an order with status CANCELADA or ENTREGUE CANCELADO
                    ' matches no Return, so the function ends with the Boolean default False.
                    If p_ordemServico.Status.Trim <> "CANCELADA" And p_ordemServico.Status.Trim <> "ENTREGUE CANCELADO" Then
                        Return True
                    End If
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Sub AlteraCliente()
        ' The client code field is unlocked only when the permission check for
        ' LOGORDEMSERVICO/ALTCLI returns a non-empty string.
        If negSeguranca.fnLogin("LOGORDEMSERVICO", "ALTCLI") <> "" Then
            txtCodigoCliente.Enabled = True
        End If
    End Sub
    Private Sub sbCapturarTela()
        Try

            'Chama tela de captura para centro de custo
            objCapturado = objNegCentroCusto.fnChamaCaptura

            'Preenche o Campo com centro de custo capturado
            txtCCusto.Text = objCapturado.Ccusto.ToString

            ' Descriptions longer than 28 characters are cut to their first 28 for the label; a
            ' 40-character description shows characters 1 to 28.
            If objCapturado.Descricao.Length > 28 Then
                lblNomeCCusto.Text = objCapturado.Descricao.Substring(0, 28)
            Else
                lblNomeCCusto.Text = objCapturado.Descricao
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Exposes the form field strAlteraOS unchanged in both directions.
    ''' </summary>
    Public Property alterarOS() As String
        Get
            Return strAlteraOS
        End Get
        Set(ByVal value As String)
            strAlteraOS = value
        End Set
    End Property

    Private Sub txtNSerie_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNSerie.KeyPress
        ' A typed apostrophe is discarded before it reaches the serial number box.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnImpressaoIpem_Click(sender As Object, e As EventArgs) Handles btnImpressaoIpem.Click
        sbImprimeIpem()
    End Sub

    Private Sub btnInfoIpem_Click(sender As Object, e As EventArgs) Handles btnInfoIpem.Click
        sbChamaTelaIpem()
    End Sub
    Private Sub sbChamaTelaIpem()
        Try

            ' The dialog receives the current order, and once it closes by any means its
            ' objOrdemServico replaces the form's own; the read happens inside Using, before the
            ' dialog is disposed.
            Using frm As New frmIpem(objOrdemServico)
                frm.ShowDialog()
                objOrdemServico = frm.objOrdemServico
            End Using

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub txtCCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCCusto.KeyDown

        Try
            ' The right arrow key in the cost-centre box opens the capture screen; other keys are
            ' left to the control.
            If e.KeyCode = Keys.Right Then
                sbCapturarTela()
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click

    End Sub

    Private Sub cmbCategoria_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCategoria.SelectedIndexChanged

    End Sub

    Private Sub Label23_Click(sender As Object, e As EventArgs) Handles lblOSorigem.Click

    End Sub

    Private Sub txtOSorigem_TextChanged(sender As Object, e As EventArgs) Handles txtOSorigem.TextChanged

    End Sub

    Private Sub lbOS_Click(sender As Object, e As EventArgs) Handles lbOS.Click

    End Sub
End Class
