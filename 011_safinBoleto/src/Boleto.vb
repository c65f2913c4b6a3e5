' Reads an XML request whose ENTRADA/DADOS/REG entries each give an idtitulo and an empresa, and
' looks up one boleto per entry through negFinBoleto. Once every lookup has succeeded, it asks the
' user for a folder and has negRelatorioBoletoSimples write one PDF per boleto there. The method
' returns "00" when it finishes and "99/" plus the exception message if any step throws, so
' callers must check the string rather than catch. The logging calls only mark how far a run got.
Imports sa_glo_ImpressaoServer
Imports sa_glo_Componentes

Public Class Boleto

    ''' <summary>
    ''' Replaced on every call to fnImprimirBoletoCorporate, so it only ever holds the object built
    ''' by the latest call.
    ''' </summary>
    Private objNegocio As negFinBoleto

    Public Function fnImprimirBoletoCorporate(ByVal p_strEntrada As String) As String
        ' Success code, copied to the result only after the Using block ends without an exception.
        Dim l_strResultado As String = "00"
        Dim l_resultado As String = Nothing

        Try

            NegLog.sbGravaLog("joao", "boleto corporate", "entrou", "sa_fin_boleto", "antesdoneg", False, 0L)

            objNegocio = New negFinBoleto(1, "")

            NegLog.sbGravaLog("joao", "boleto corporate", "dpsneg", "sa_fin_boleto", "antesdoneg", False, 0L)

            Using fdlgSelecao As New System.Windows.Forms.OpenFileDialog

            NegLog.sbGravaLog("joao", "boleto corporate", "filedialog", "sa_fin_boleto", "antesdoneg", False, 0L)


            Dim relsimples As New List(Of basBoletoSimples)

            ' With name validation and the existence check off, the user can accept the
            ' placeholder name, so the dialog works as a folder picker; only the directory part of
            ' FileName is used later.
            fdlgSelecao.ValidateNames = False
            fdlgSelecao.CheckFileExists = False
            fdlgSelecao.CheckPathExists = True
            fdlgSelecao.FileName = "Selecione o Caminho"

            ' Malformed XML throws here and comes back as "99/..." from the catch.
            Dim xmlEnt As XDocument = XDocument.Parse(p_strEntrada)

            Dim listaTit As New List(Of String)
            Dim listaEmp As New List(Of String)

            Dim blto As New sa_glo_ImpressaoServer.negRelatorioBoletoSimples

            ' Both lists come from the same REG sequence in document order, so index n in each
            ' belongs to the same REG; a REG lacking the element contributes Nothing, since Value
            ' returns Nothing on an empty sequence.
            listaTit.AddRange(xmlEnt.<ENTRADA>.<DADOS>.<REG>.ToList().Select(Function(reg) reg.<idtitulo>.Value()).ToList())
            listaEmp.AddRange(xmlEnt.<ENTRADA>.<DADOS>.<REG>.ToList().Select(Function(reg) reg.<empresa>.Value()).ToList())

            NegLog.sbGravaLog("joao", "boleto corporate", "vai consultar", "sa_fin_boleto", "antesdoneg", False, 0L)

            ' With REGs (empresa 3, idtitulo "A") and (empresa 5, idtitulo "B"), two lookups run
            ' and relsimples holds two boletos in that order; with no REG, nothing is looked up,
            ' no dialog appears and "00" is returned.
            For idx As Integer = 0 To listaTit.Count - 1
                Dim tit = listaTit(idx)

                ' The company is taken from the same position as the title, so a repeated
                ' idtitulo keeps the company of its own REG.
                Dim i = listaEmp(idx)


                Dim dupcorporate As basBoletoSimples

                ' A non-numeric empresa makes CInt throw, which aborts the whole batch before any
                ' PDF is written.
                dupcorporate = objNegocio.fnConsultaDuplicatasCorporate(CInt(i), tit)

                relsimples.Add(dupcorporate)

            Next

            NegLog.sbGravaLog("joao", "boleto corporate", "consultou", "sa_fin_boleto", "antesdoneg", False, 0L)

            Dim str As String

            ' If the user cancels the dialog, no file is written and the result is still "00".
            If relsimples.Count > 0 Then

                If (fdlgSelecao.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

                    str = System.IO.Path.GetDirectoryName(fdlgSelecao.FileName)
                    ' GetDirectoryName returns no trailing separator, so one is added before file
                    ' names are appended.
                    str += "\"

                    NegLog.sbGravaLog("joao", "boleto corporate", "pegouarquivo", "sa_fin_boleto", "antesdoneg", False, 0L)

                    For Each boleto In relsimples

                        ' Only the first Dados entry names the file: number "12/3.4" becomes
                        ' "12_34" and payer " 12.345/0001-99 " becomes "12345000199", giving
                        ' "BOLETO_12_3412345000199.pdf". Two boletos with the same number and
                        ' payer get the same path.
                        blto.sbGerarPDF(boleto, str + "BOLETO_" + boleto.Dados.First().NumeroDocumentoRecibo.Replace("/", "_").Replace("\", "_").Replace(".", "") + boleto.Dados.First().PagadorSacador.Trim().Replace(".", "").Replace("-", "").Replace("/", "").Replace("\", "") + ".pdf")

                    Next
                End If
            End If

            End Using

            l_resultado = l_strResultado

        Catch Exp As Exception

            NegLog.sbGravaLog("joao", "boleto corporate", "sa_fin_boleto", Exp)

            ' The exception is not rethrown, so the caller only sees this prefixed message.
            l_resultado = "99/" + Exp.Message

        End Try

        Return l_resultado

    End Function

End Class
