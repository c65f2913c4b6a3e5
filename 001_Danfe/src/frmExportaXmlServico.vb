' A Windows Forms screen that lists service documents for an optional client and a date range, and
' exports the XML of the ticked documents to a folder. Filtering calls sbPesquisar, which asks
' objNegocio for the records, rebuilds the grid and stores each record in its row's Tag. Exporting
' collects the Tags of ticked rows and hands them, with the chosen folder, back to objNegocio. The
' routines rethrow or wrap their errors, and each event handler shows them through MostraMsg.
Imports sa_glo_Componentes
Imports sa_cad_Cliente
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao.Config

Class frmExportaXmlServico
    ''' <summary>
    ''' Built once with the company and user given to the constructor, and shared by the search and
    ''' export routines.
    ''' </summary>
    Private objNegocio As negXmlServico
    Private intSeqInicial As Integer
    Private dtaDataInicial As Date
    ''' <summary>
    ''' Replaced on every search by the business object's result; grid rows point at these same
    ''' records through their Tag.
    ''' </summary>
    Private objXml As List(Of basXmlServico)
    Private objCli As basCliente

    Public Sub New(p_intEmpresa As Int32, p_strUsuario As String)
        Try
            InitializeComponent()
            objNegocio = New negXmlServico(p_intEmpresa, p_strUsuario)
            dtaDataInicial = DateAdd(DateInterval.Day, -5, Now)
            intSeqInicial = -1
            objXml = New List(Of basXmlServico)
            objCli = New basCliente
        Catch ex As Exception
            Throw
        End Try
    End Sub

#Region " Eventos "

    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Only a bare Escape closes the form, so Shift+Escape or Ctrl+Escape do nothing here.
    ''' </summary>
    Private Sub frmExportarXmlNotaServico_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnExportarXml_Click(sender As Object, e As EventArgs) Handles btnExportarXml.Click
        Try
            sbExportarXml()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub MarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosToolStripMenuItem.Click
        Try
            sbMarcarGrid(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub DesmarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosToolStripMenuItem.Click
        Try
            sbMarcarGrid(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub grdDocumentos_MouseClick(sender As Object, e As MouseEventArgs) Handles grdDocumentos.MouseClick
        Try
            ' Only the right button opens the Marcar/Desmarcar menu; left clicks stay with the
            ' grid for ticking rows.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                sbMostraMenuContexto(e.X, e.Y)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub txtCodigoCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodigoCliente.KeyDown
        Try
            ' The Right arrow key opens the lookup at any caret position, and the lookup's result
            ' replaces whatever was typed.
            If e.KeyCode = Keys.Right Then
                sbCarregaCodigoCliente()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub
#End Region

#Region " Rotinas "

    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    Private Sub sbCarregaCodigoCliente()
        Dim objRetorno1 As Object = Nothing
        Dim objRetorno2 As Object = Nothing
        Try
            ' The external lookup is created late-bound from its ProgID and is used only when
            ' IN_ElroroIntegrado is "SIM". Otherwise the local client capture screen is used.
            If Configuracao.Config.IN_ElroroIntegrado = "SIM" Then
                Dim vt As Object = CreateObject("pjocxintegra.Uintegra")
                vt.AbreTelaAsp("CLIENTE", objRetorno1, objRetorno2)
                ' The code is read from position 1 of the lookup's second output value.
                txtCodigoCliente.Text = objRetorno2(1)
            Else
                txtCodigoCliente.Text = sa_cad_Cliente.negCliente.fnChamarTelaCaptura().Codcliente
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbPesquisar()
        Try
            Dim strDtInicial, strDtFinal As String
            Dim intCliente As Int32
            objXml = New List(Of basXmlServico)

            strDtInicial = fnConverterData(dtpDataInicial.Value)
            strDtFinal = fnConverterData(dtpDataFinal.Value)
            ' An empty client box searches with client 0; text such as "123" becomes 123, while
            ' non-numeric text makes CType throw, which reaches the user as an error message.
            intCliente = 0

            If txtCodigoCliente.Text <> "" Then
                intCliente = CType(txtCodigoCliente.Text, Int32)
            End If

            objXml = objNegocio.fnBuscaXmlServico(intCliente, strDtInicial, strDtFinal)

            ' Cleared only after the query returns, so a failing query leaves the previous rows on
            ' screen.
            grdDocumentos.Rows.Clear()

            For Each doc As basXmlServico In objXml
                Dim intLinha As Integer = grdDocumentos.Rows.Add()
                grdDocumentos.Rows(intLinha).Cells("colSel").Value = False
                grdDocumentos.Rows(intLinha).Cells("colNumero").Value = doc.numero
                grdDocumentos.Rows(intLinha).Cells("colChave").Value = doc.chaveNfe
                grdDocumentos.Rows(intLinha).Cells("colValor").Value = doc.val
                grdDocumentos.Rows(intLinha).Cells("colData").Value = fnFormatarData(doc.dataEmissao)
                grdDocumentos.Rows(intLinha).Cells("colPart").Value = doc.codigo
                grdDocumentos.Rows(intLinha).Cells("colNomePart").Value = doc.nome
                grdDocumentos.Rows(intLinha).Cells("colRps").Value = doc.rps
                ' Export reads the whole record from the Tag, not from the cells, so edited or
                ' reordered cells don't change what is exported.
                grdDocumentos.Rows(intLinha).Tag = doc
            Next

            ' The grid is already empty at this point, so the message is the only feedback when
            ' nothing matches.
            If objXml.Count <= 0 Then
                MostraMsg.sbMsgOk("Documento(s) não encontrado(s).", "Xml de Serviço", ImagemMsg.Informacao)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMarcarGrid(p_blnMarcar As Boolean)
        Try
            ' Every row's check box is overwritten, including rows the user ticked by hand.
            For i As Int32 = 0 To grdDocumentos.RowCount - 1
                If p_blnMarcar Then
                    grdDocumentos.Rows(i).Cells("colSel").Value = True
                Else
                    grdDocumentos.Rows(i).Cells("colSel").Value = False
                End If
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao Marcar/Desmarcar todos.", ex)
        End Try
    End Sub

    Private Sub sbExportarXml()
        Try
            Dim objListaExportar As New List(Of basXmlServico)

            For i As Int32 = 0 To grdDocumentos.Rows.Count - 1
                ' Rows whose check box isn't True are skipped.
                If grdDocumentos.Rows(i).Cells("colSel").Value = True Then
                    objListaExportar.Add(CType(grdDocumentos.Rows(i).Tag, basXmlServico))
                End If
            Next

            ' With nothing ticked the method returns without a dialog or any message.
            If objListaExportar.Count > 0 Then
                Using objlocal As New FolderBrowserDialog
                objlocal.Description = "Selecione a pasta para salvar o(s) Xml(s)."
                ' Cancelling the folder dialog writes nothing and only reports that the export
                ' wasn't completed.
                If objlocal.ShowDialog() = DialogResult.OK Then
                    objNegocio.sbExportarXml(objListaExportar, objlocal.SelectedPath)
                    MostraMsg.sbMsgOk("Exportação concluída na pasta: " + objlocal.SelectedPath, "Xml de Serviço", ImagemMsg.Sucesso)
                Else
                    MostraMsg.sbMsgOk("Exportação não concluída.", "Xml de Serviço", ImagemMsg.Informacao)
                End If
                End Using
            End If
        Catch ex As Exception
            ' The wrapped exception keeps the business layer's error as its inner exception for
            ' the message handler.
            Throw New Exception("Erro ao exportar.", ex)
        End Try
    End Sub

    Private Sub sbMostraMenuContexto(p_intX As Int32, p_intY As Int32)
        Try
            ' The mouse point is relative to the grid, so it is offset by the grid's position and
            ' the form's screen position; for example, a form at (100,50), a grid at (10,40) and a
            ' click at (5,7) place the menu at (115,97).
            mnuMenuContexto.Show(Me.Left + grdDocumentos.Left + p_intX, Me.Top + grdDocumentos.Top + p_intY)
        Catch ex As Exception
            Throw New Exception("Erro ao exibir o menu.", ex)
        End Try
    End Sub

#End Region

End Class
