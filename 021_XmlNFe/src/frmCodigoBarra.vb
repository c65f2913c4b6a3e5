' A form takes a 44-digit NF-e access key and resolves it to the path of a matching XML file. It
' first searches a local inbox folder under the drive root of the startup path. If no file
' matches, it queries the key online and saves the result into that folder. Load makes sure the
' folder exists, and each text change triggers the search once the mask is complete. On success
' the form closes, and the caller reads the path through CaminhoNFe.
Imports sa_glo_Componentes

Friend Class frmCodigoBarra
    ''' <summary>
    ''' Holds the path of the found or saved XML. An empty string means nothing was resolved, and
    ''' that is what CaminhoNFe returns.
    ''' </summary>
    Private sCaminho As String

    Public Sub New(p_empresa As Integer, p_Usuario As String)
        Try

            ' Essa chamada é exigida pelo Windows Form Designer.
            InitializeComponent()
            sCaminho = ""

            ' When LockAtivo is set, the given company and user are discarded and the config is
            ' reset with Nothing and an empty user.
            If Not Configuracao.Config.LockAtivo Then
                Call Configuracao.Config.sbLimparConfig(p_empresa, p_Usuario)
            Else
                Call Configuracao.Config.sbLimparConfig(Nothing, "")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmCodigoBarra_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Only a bare Escape closes the form; Escape with Shift, Alt or Control pressed does
            ' nothing.
            If e.KeyCode() = Keys.Escape And Not e.Shift And Not e.Alt And Not e.Control Then sbSair()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmCodigoBarra_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbVerificaPasta()

            ' Focus goes to the key box so typed or scanned digits land there at once.
            txChaveNfe.Focus()

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btSair_Click(sender As Object, e As EventArgs) Handles btSair.Click
        Try
            sbSair()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txChaveNfe_TextChanged(sender As Object, e As EventArgs) Handles txChaveNfe.TextChanged
        Try
            sbImportarXml()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbVerificaPasta()
        Try
            ' GetPathRoot keeps its trailing separator, e.g. "C:\" gives
            ' "C:\Elroro\XmlNfeEntrada".
            If Not IO.Directory.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\XmlNfeEntrada") Then
                IO.Directory.CreateDirectory(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\XmlNfeEntrada")
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao verificar pasta.", ex)
        End Try
    End Sub

    Private Sub sbImportarXml()
        Try
            Dim structLeitura As XDocument
            Dim aArquivos() As String
            Dim bAcessoOnLineBaixaXml As Boolean = False

            ' TextChanged fires on every keystroke, so the search only runs once all 44 mask
            ' digits are filled (under Mono the text holds the prompt characters, 44 of them as the
            ' screen is built, so the mask tells it).
            If txChaveNfe.MaskCompleted Then

                ' Every file in the folder is returned, whatever its extension. Files that fail to
                ' load or parse are skipped by the inner catch.
                aArquivos = IO.Directory.GetFiles(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\XmlNfeEntrada")

                For i As Integer = 0 To aArquivos.Length - 1
                    Try
                        structLeitura = XDocument.Load(aArquivos(i))
                        ' Stripping the default NF-e namespace lets the unqualified axis names
                        ' below match. Without it, every element would sit in that namespace and
                        ' the lookup would find nothing.
                        structLeitura = XDocument.Parse(structLeitura.ToString.Replace("xmlns=" & Chr(34) & "http://www.portalfiscal.inf.br/nfe" & Chr(34), ""))

                        ' A file without nfeProc/protNFe/infProt/chNFe gives a Nothing value, so
                        ' ToString throws and the file is skipped. The first file whose protocol
                        ' key matches wins.
                        If structLeitura.<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value.ToString.Trim = txChaveNfe.Text.Trim Then
                            'já tem o xml
                            sCaminho = aArquivos(i)
                            Exit For
                        End If
                    Catch ex As Exception
                        'ignora o arquivo e continua a pesquisa
                    End Try
                Next

                structLeitura = Nothing

                If sCaminho.Trim = "" Then
                    'baixar o xml
                    structLeitura = Nothing

                    Dim ConsultaNFeOnLine As New sa_glo_Browser.negConsultaNFE

                    Try
                        ' The returned document is either the NF-e itself or a RETORNO element
                        ' describing why the query failed.
                        structLeitura = ConsultaNFeOnLine.fnConsultaNFESincrono(txChaveNfe.Text, False)
                        Try
                            If structLeitura.<RETORNO>.Value Is Nothing Then
                                ' The file is saved as "<key>.xml" in the inbox, so a later search
                                ' for the same key finds it locally.
                                structLeitura.Save(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\XmlNfeEntrada\" & txChaveNfe.Text & ".xml")
                                sCaminho = IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\XmlNfeEntrada\" & txChaveNfe.Text & ".xml"
                            Else
                                If structLeitura.<RETORNO>.<SITUACAO>.Value = "23" Then
                                    'NF-e importada anteriormente
                                    Call MostraMsg.sbMsgOk(structLeitura.<RETORNO>.<MENSAGEM>.Value, "Importador de NF-e", ImagemMsg.Erro)
                                Else
                                    Call sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, New Exception(structLeitura.<RETORNO>.<MENSAGEM>.Value))
                                    Call MostraMsg.sbMsgOk("Não foi possível importar o Xml on-line.", "Importador de NF-e", ImagemMsg.Erro)

                                    sCaminho = ""
                                    ' The flag records that an error was already shown, so the
                                    ' generic not-found message at the end is suppressed.
                                    bAcessoOnLineBaixaXml = True
                                End If
                            End If
                        Catch ex As Exception
                            Call sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
                            Call MostraMsg.sbMsgOk("Não foi possível importar o Xml on-line.", "Importador de NF-e", ImagemMsg.Erro)

                            sCaminho = ""
                            bAcessoOnLineBaixaXml = True
                        End Try

                    Catch ex As Exception
                        ' A failure of the query call itself is only logged. The flag stays False,
                        ' so the user then sees the not-found message.
                        Call sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
                    End Try
                End If

                If sCaminho.Trim <> "" Then
                    ' Closing with sCaminho filled lets the caller pick the path up from
                    ' CaminhoNFe.
                    Me.Close()
                Else
                    'não baixou o xml.
                    If Not bAcessoOnLineBaixaXml Then
                        Call MostraMsg.sbMsgOk("Xml da NF-e não encontrado.", "Importador de NF-e", ImagemMsg.Erro)
                    End If

                    ' Clearing the box fires TextChanged again, but the mask is now incomplete, so
                    ' no new search runs.
                    txChaveNfe.Text = ""
                End If

            End If
        Catch ex As Exception
            ' The wrapped exception reaches the TextChanged handler, which shows it to the user.
            Throw New Exception("Erro ao buscar Xml.", ex)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stays empty when the form was closed with Escape or Sair before any XML was resolved.
    ''' </summary>
    Public ReadOnly Property CaminhoNFe() As String
        Get
            Return sCaminho
        End Get
    End Property
End Class
