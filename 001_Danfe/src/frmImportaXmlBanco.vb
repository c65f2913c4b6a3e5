' Lets the user choose an NF-e processed XML file and import its authorization protocol into the
' database. The open button keeps the chosen dialog in objDialogo, and the import button reads
' that file. Import pulls out the protNFe element, the access key and cNF, then passes them to
' negXmlAssinado and NegNFE. Import needs a file opened first, because objDialogo stays Nothing
' until a file is picked. Escape closes the form, and each event handler shows errors with
' MostraMsg.sbMsgErro instead of rethrowing them.
Imports sa_glo_Componentes
Imports NFE

Public Class frmImportaXmlBanco

    Dim objNegNfe As NegNFE 'Camada de negocio de Danfe
    ''' <summary>
    ''' Holds the last accepted file dialog. It is Nothing until a file is picked, and it is reset
    ''' to Nothing when the picked path does not exist.
    ''' </summary>
    Dim objDialogo As OpenFileDialog
#Region "Eventos"

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            objNegNfe = New NegNFE(p_intEmpresa, p_strUsuario, False)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmExportarXmlNotaServico_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Escape closes the form only when it is pressed with no modifier, so Shift+Esc or
            ' Ctrl+Esc leave the form open.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAbrirXml_Click(sender As Object, e As EventArgs) Handles btnAbrirXml.Click
        Try
            sbAbrirXml()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImportarXml_Click(sender As Object, e As EventArgs) Handles btnImportarXml.Click
        Try
            sbImportaArquivo()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub
#End Region

#Region " Abrir Tela "
    Private Sub sbAbrirXml()
        Try
            ' The field is replaced only when a file is chosen, so cancelling keeps any earlier
            ' selection.
            Dim objNovoDialogo As New OpenFileDialog
            objNovoDialogo.Title = "Abrir XML"
            objNovoDialogo.Filter = "Xml de NF-e|*.xml"

            If objNovoDialogo.ShowDialog() = DialogResult.OK Then
                objDialogo = objNovoDialogo
                ' If the file is missing, the field is cleared so a later import cannot read a
                ' stale path.
                If System.IO.File.Exists(objDialogo.FileName) Then
                    Label1.Text = "Arquivo carregado."
                Else
                    Label1.Text = "Problemas ao carregar o XML."
                    objDialogo = Nothing
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao abrir o xml.", ex)
        End Try

    End Sub

    Private Sub sbImportaArquivo()

        Try
            ' This reads objDialogo.FileName, so it fails when no file has been loaded through
            ' sbAbrirXml.
            Dim objXml As XDocument = XDocument.Load(objDialogo.FileName)

            Dim strConteudoProt As String
            Dim strChave As String
            Dim intNotaFiscal As Integer


            Dim objNegXmlAssinado As New negXmlAssinado(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            ' The root must be nfeProc in the portalfiscal namespace. If any element in the chain
            ' is missing, Element returns Nothing and the next call throws.
            strConteudoProt = objXml.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("protNFe", "http://www.portalfiscal.inf.br/nfe")).ToString()
            strChave = objXml.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("protNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("infProt", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("chNFe", "http://www.portalfiscal.inf.br/nfe")).Value
            ' cNF carries the document's Seq (fnEnviaEmissao sends Seq as CNF), which sbGravaXmlNFE
            ' looks up. CInt throws when cNF is not numeric or exceeds the Integer range.
            intNotaFiscal = CInt(objXml.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("infNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("ide", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("cNF", "http://www.portalfiscal.inf.br/nfe")).Value)


            ' The protocol is first recorded against the access key, and then stored for the note
            ' number.
            objNegXmlAssinado.sbAdicionaTagProtNfe(strChave, strConteudoProt)

            ' The protNFe text is parsed back into its own document. The company comes from
            ' Configuracao.Config, not from the constructor argument.
            objNegNfe.sbGravaXmlNFE(Configuracao.Config.Empresa, intNotaFiscal, XDocument.Parse(strConteudoProt))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnValidaXML(ByVal p_XmlEntrada As String) As Object

    End Function
#End Region

End Class
