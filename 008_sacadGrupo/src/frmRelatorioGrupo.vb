Imports sa_glo_Componentes
Imports System.Collections.Generic
Imports Impressao
Public Class frmRelatorioGrupo

#Region "Declarações Globais"

    Private intEmpresa As Integer
    Private strUsuario As String
    Private objNegGrupo As NegGrupo
    ''' <summary>
    ''' First holds every group, for filling the type combo. It is then replaced by the filtered
    ''' query result each time the report is printed.
    ''' </summary>
    Private objGrupos As List(Of basGrupo)

#End Region

#Region "Construtor"

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        InitializeComponent()

        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        objNegGrupo = New NegGrupo(p_intEmpresa, p_strUsuario)
        objGrupos = New List(Of basGrupo)

    End Sub

#End Region

#Region "Métodos Controles"

    Private Sub frmRelatorioGrupo_Load(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Call sbCarregarTela()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub frmRelatorioGrupo_KeyDown(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown

        Try
            If e.KeyValue = Keys.I And e.Modifiers = Keys.Control Then sbImprimir()

            If e.KeyValue = Keys.Escape And e.Modifiers = Keys.None Then sbSair()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub GeralNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInicial.KeyPress, txtFinal.KeyPress
        Try
            ' The character returned by fnSoValor replaces the typed one, so both level boxes
            ' accept only what that routine lets through.
            e.KeyChar = sa_glo_FuncoesGlobais.Globais.fnSoValor(sender, e.KeyChar, False)
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#Region "Botões"

    Private Sub btnImprimir_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
    Handles btnImprimir.Click

        Try
            Call sbImprimir()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) _
    Handles btnSair.Click

        Try
            Call sbSair()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#End Region

#Region "Métodos Privados"

    Private Sub sbCarregarTela()

        Try

            'Cabecalho do Sistema
            Titulo1.Empresa = Configuracao.Config.Empresa
            ' The version shown is the file version of the running assembly, not of any referenced
            ' library.
            Titulo1.sbAlteraMensagem(1, "Versão: " & _
                                        FileVersionInfo.GetVersionInfo( _
                                            Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            Call sbCarregarTiposGrupo()

        Catch ex As Exception
            ' The inner exception is kept, so the message shown by the Load handler still carries
            ' the original cause.
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try

    End Sub

    Private Sub sbCarregarTiposGrupo()

        Try

            objGrupos = objNegGrupo.fnConsultaTodos

            ' Each type appears once in the combo, however many groups share it.
            objGrupos.Select(Function(Grupo) Grupo.Tipo).Distinct.ToList.ForEach( _
                Sub(Item) cbGrupo.Items.Add(Item))

            ' When the query returns no groups, the combo is empty, so this throws. The failure is
            ' wrapped below and reported at load.
            cbGrupo.SelectedIndex = 0

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tipos de grupo.", ex)
        End Try

    End Sub

    Private Sub sbImprimir()

        Try

            Dim objNegEmpresa As New sa_cad_Empresa.negEmpresa(intEmpresa, strUsuario)
            Dim objRelatorio As New negRelatorioDeGrupo
            Dim objConfiguracao As New basRelatorioDeGrupo
            Dim objEmpresa As sa_cad_Empresa.basEmpresa
            Dim strDescricao As String = ""

            If fnValidaCampos() Then

                objEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
                ' The selected type is converted with CInt, so a non-numeric type makes printing
                ' fail. The level boxes are passed as text, and an empty box goes through as an
                ' empty string.
                objGrupos = objNegGrupo.fnConsultaPorNivel(intEmpresa, CInt(cbGrupo.SelectedItem), txtInicial.Text, txtFinal.Text)

                If objGrupos.Count > 0 Then

                    ' For example, levels 2 and 5 give " - Nível: 2 até 5", and 3 and 3 give " -
                    ' Nível: 3". If either box is empty, the text says all levels, even when the
                    ' other box still bounded the query.
                    If txtInicial.Text <> "" And txtFinal.Text <> "" Then
                        If txtInicial.Text <> txtFinal.Text Then
                            strDescricao = " - Nível: " & txtInicial.Text & _
                                            " até " & txtFinal.Text

                        Else
                            strDescricao = " - Nível: " & txtInicial.Text

                        End If

                    Else
                        strDescricao = " - Todos os níveis."

                    End If

                    objConfiguracao.Cabecalho = New basCabecalhoRelatorioDeGrupo With _
                        {
                            .NomeEmpresa = Configuracao.Config.Empresa & " - " & objEmpresa.Razsocial,
                            .Usuario = Configuracao.Config.Usuario,
                            .CNPJ = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ((objEmpresa.Cgc)),
                            .DataHora = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss"),
                            .InscEstad = objEmpresa.Inscestad,
                            .Informacao = "Grupo: " & cbGrupo.SelectedItem & strDescricao
                        }

                    ' Each group becomes one row. Tpnivel "A" becomes ANALÍTICO and any other
                    ' value becomes SINTÉTICO. Sttr gets a percent sign, so 10 prints as "10%".
                    ' The description and message are upper-cased.
                    objConfiguracao.Dados = objGrupos.Select( _
                        Function(Grupo) _
                            New basDadosRelatorioDeGrupo With _
                            { _
                        .Codigo = Grupo.Codigo, _
                        .Descricao = Grupo.Dscgrp.ToUpper, _
                        .Grupo = Grupo.Tipo, _
                        .Nivel = Grupo.Nivel, _
                        .TipoNivel = If(Grupo.Tpnivel = "A", "ANALÍTICO", "SINTÉTICO"), _
                        .Bonificacao = Grupo.Sttr & "%", _
                        .Mensagem = Grupo.Mensagem.ToUpper _
                            }).ToList

                    objRelatorio.sbImprimir(objConfiguracao, True)

                Else
                    ' When no group matches, the user sees an alert and no report is produced.
                    sa_glo_Componentes.MostraMsg.sbMsgOk( _
                        "Não há dados.", "Relatório de Grupo", _
                        ImagemMsg.Alerta)

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao imprimir.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' The method shows its own alert when it fails, so sbImprimir only has to skip printing on
    ''' False.
    ''' </summary>
    Private Function fnValidaCampos() As Boolean

        Dim blnRetorno As Boolean = True

        Try

            ' This compares the levels as numbers, and only when both boxes are filled. A single
            ' filled box always passes.
            If txtInicial.Text <> "" AndAlso txtFinal.Text <> "" AndAlso _
               Val(txtInicial.Text) > Val(txtFinal.Text) Then
                blnRetorno = False

                sa_glo_Componentes.MostraMsg.sbMsgOk( _
                       "Nível inicial maior que Nível final.", "Relatório de Grupo", _
                       ImagemMsg.Alerta)

            End If

            Return blnRetorno

        Catch ex As Exception
            Throw New Exception("Erro ao validar campos.", ex)
        End Try

    End Function

    Private Sub sbSair()
        Try
            ' Closing from the Escape key and from the button share this path, so both report
            ' errors the same way.
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region

End Class
