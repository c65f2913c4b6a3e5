' Lets an operator pick a date range and a folder, passes them to a negSintegra instance that
' writes a text file, then lists that instance's Criticas strings and can save them to a file. The
' negSintegra object is built once in the constructor from the company and user arguments and is
' released in sbSair when the form closes. Each event handler calls one private routine and
' reports any exception through MostraMsg.sbMsgErro. The routines wrap their own failures in
' descriptive messages and rethrow them to those handlers.
Imports Configuracao.Config
Imports Mensagem
Imports sa_glo_FuncoesGlobais.Globais
Public Class frmGerarSintegra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used by sbGerarArquivo to write the file, then read for its Criticas; set to Nothing in
    ''' sbSair.
    ''' </summary>
    Dim objNegocio As negSintegra

    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String)
        MyBase.New()

        Try
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call
            objNegocio = New negSintegra(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region " Eventos do Objeto "

    Private Sub frmGerarsintegra_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a bare Escape closes the form; Escape with Alt, Ctrl or Shift held is ignored.
            If e.KeyCode = Keys.Escape And Not e.Alt And Not e.Control And Not e.Shift Then sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub frmGerarsintegra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnGerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGerar.Click
        Try
            sbGerarArquivo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnSalvarCriticas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvarCriticas.Click
        Try
            sbSalvarCriticas()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

#End Region

#Region " Métodos "

    Private Sub sbCarregaTela()
        Try
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Usuario)
            Titulo1.Empresa = Configuracao.Config.Empresa

            ' Defaults to the whole previous month, taking the year from the shifted date so that
            ' a run in January starts on the 1st of December of the prior year.
            Dim datInicial As Date = New Date(DateAdd(DateInterval.Month, -1, Now).Year, _
                                              DateAdd(DateInterval.Month, -1, Now).Month, 1)
            ' One month after the start, minus one day, lands on that month's last day whatever
            ' its length, e.g. day 28 or 29 for February.
            Dim datFinal As Date = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, datInicial))

            dtpDataInicial.Value = datInicial
            dtpDataFinal.Value = datFinal

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbGerarArquivo()
        Try

            Dim datInicial As Date = dtpDataInicial.Value
            Dim datFinal As Date = dtpDataFinal.Value

            ' The old list is cleared before validation, so it is emptied even when the range is
            ' refused or the folder dialog is cancelled.
            lstCriticas.Items.Clear()

            ' Equal start and end give 0 and are accepted; only an end before the start is
            ' refused.
            If DateDiff(DateInterval.Day, datInicial, datFinal) >= 0 Then

                Dim Fd As FolderBrowserDialog = New FolderBrowserDialog
                Fd.Description = "Selecionar o local para salvar o arquivo sintegra gerado."

                If Fd.ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' Year and month come from the start date, padded to four and two digits, so
                    ' company 3 with a start in month 7 yields a name like
                    ' Emp3_SintegraYYYY07.txt.
                    Dim strNomeArquivo As String = Fd.SelectedPath & "\Emp" & Empresa & "_Sintegra" & Format(datInicial.Year, "0000") & Format(datInicial.Month, "00") & ".txt"

                    ' The option button and checkbox pass the form's choices; the last argument is
                    ' fixed to False here.
                    objNegocio.sbGerarArquivo(datInicial, datFinal, strNomeArquivo, optArquivoOriginal.Checked, chkGerarInventario.Checked, False)

                    MostraMsg.sbMsgOk("Arquivo gerado com sucesso: " & strNomeArquivo, "Gerador do Arquivo Sintegra.", ImagemMsg.Informacao)

                    ' The list is filled only after the file was written and the success message
                    ' dismissed.
                    sbCarregarCriticas(objNegocio.Criticas)

                End If

                Fd = Nothing

            Else

                MostraMsg.sbMsgOk("Data inicial não pode ser maior que a data final.", "Gerador do Arquivo sintegra.", ImagemMsg.Alerta)

            End If

        Catch ex As Exception
            ' An exception whose trimmed message is exactly "97" is shown as a plain alert instead
            ' of being rethrown.
            If ex.Message.Trim = "97" Then
                MostraMsg.sbMsgOk("Arquivo não gerado.", "Gerador do Arquivo sintegra.", ImagemMsg.Alerta)
            Else
                Throw New Exception("Erro ao gerar o arquivo sintegra.", ex)
            End If
        End Try
    End Sub

    Private Sub sbCarregarCriticas(ByVal p_strCriticas As String())
        Try
            lstCriticas.Items.Clear()
            ' A Nothing array leaves the list empty; each entry is trimmed before display.
            If Not p_strCriticas Is Nothing Then
                Dim intLoop As Integer
                For intLoop = 0 To p_strCriticas.Length - 1
                    lstCriticas.Items.Add(p_strCriticas(intLoop).Trim)
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSalvarCriticas()
        Try


            If lstCriticas.Items.Count > 0 Then

                Dim Save_File_Dialog As SaveFileDialog = New SaveFileDialog()
                Save_File_Dialog.Title = "Salvar lista de críticas de escrituração."
                ' DefaultExt makes the dialog append .txt when the user types a name without an
                ' extension.
                Save_File_Dialog.DefaultExt = "txt"
                Save_File_Dialog.FileName = "Criticas_Escrituracao_" & fnConverterData(dtpDataInicial.Value).Substring(0, 6)

                Dim strArquivo As System.IO.StreamWriter

                If Save_File_Dialog.ShowDialog() = DialogResult.OK Then

                    ' False overwrites any existing file rather than appending to it.
                    strArquivo = New System.IO.StreamWriter(Save_File_Dialog.FileName, False)

                    Try
                        For intLoop As Integer = 0 To lstCriticas.Items.Count - 1
                            strArquivo.WriteLine(lstCriticas.Items(intLoop).ToString)
                        Next
                    Finally
                        ' Closing in Finally releases the file even if a write fails, before the
                        ' error propagates.
                        strArquivo.Close()
                    End Try

                    MostraMsg.sbMsgOk("Críticas salvas." & vbNewLine & Save_File_Dialog.FileName, "Escrituração", ImagemMsg.Informacao)

                End If

                Save_File_Dialog = Nothing
                strArquivo = Nothing

            Else

                MostraMsg.sbMsgOk("Não há críticas para salvar.", "Escrituração", ImagemMsg.Informacao)

            End If


        Catch ex As Exception
            Throw New Exception("Erro ao salvar criticas.", ex)

        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' The business object is released before the form closes.
            objNegocio = Nothing
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair.", ex)
        End Try
    End Sub

#End Region

End Class
