' Writes one authorised NF-e file for a single issuer into a fresh temp folder and points
' SEFAZ_STANDIN_DIR at it. fnConsulta then types a CNPJ on the maintenance screen, clicks
' Consultar CNPJ and reads four fields back. The CNPJ in the note fills the fields, while another
' CNPJ leaves all four empty. The variable is process-wide, so it is cleared in Finally.
Imports Configuracao
Imports System.IO

Partial Public Class negClienteTests

    <Fact>
    Public Sub Consultar_CNPJ_preenche_a_tela_com_a_empresa_da_nota_autorizada()
        ' A note the SEFAZ stand-in authorised, kept in its folder of authorised notes, names the issuer with its address.
        Dim strPasta As String = Path.Combine(Path.GetTempPath, "sa_cad_Cliente.Tests", Guid.NewGuid.ToString("N"))
        ' The folder is a new GUID one per run ("N" format gives 32 hex digits with no hyphens),
        ' so only this note is found in it.
        Directory.CreateDirectory(strPasta)
        Dim nfe As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        ' Every element is built as nfe + name, so all of them carry the NF-e namespace; the
        ' issuer's CNPJ, names, number and complement are the values the screen is expected to
        ' show.
        Call New XElement(nfe + "nfeProc", New XElement(nfe + "NFe", New XElement(nfe + "infNFe",
            New XElement(nfe + "ide", New XElement(nfe + "dhEmi", "2026-12-01T10:00:00-03:00")),
            New XElement(nfe + "emit", New XElement(nfe + "CNPJ", "61585865000151"), New XElement(nfe + "xNome", "INDUSTRIA DE MOVEIS CEDRO LTDA"),
                         New XElement(nfe + "xFant", "MOVEIS CEDRO"),
                         New XElement(nfe + "enderEmit", New XElement(nfe + "xLgr", "AVENIDA DAS INDUSTRIAS"), New XElement(nfe + "nro", "1500"),
                                      New XElement(nfe + "xCpl", "GALPAO 3"), New XElement(nfe + "xBairro", "DISTRITO INDUSTRIAL"), New XElement(nfe + "CEP", "13050000"))))),
            New XElement(nfe + "protNFe")).Save(Path.Combine(strPasta, "35261261585865000151550010000000011000000010.xml"))
        Environment.SetEnvironmentVariable("SEFAZ_STANDIN_DIR", strPasta)
        Config.IN_CodEmpresa = 1

        ' The user types a company's CNPJ and presses "Consultar CNPJ"; each message is answered.
        Dim fnConsulta As Func(Of String, String()) =
            Function(strCNPJ)
                Dim strCampos As String() = Nothing
                Dim blnConsultou As Boolean = False
                ' A fresh timer and flag are made per call, so the second consultation starts from
                ' scratch.
                Dim tmrTela As New Timer With {.Interval = 700}
                AddHandler tmrTela.Tick, Sub()
                                             For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                                 ' Windows other than the screen, such as the message
                                                 ' shown for a CNPJ that isn't found, are closed by
                                                 ' later ticks, which keep firing while that window
                                                 ' is up.
                                                 If frmTela.GetType.Name <> "frmManutencao" Then frmTela.Close() : Continue For
                                                 If blnConsultou Then Continue For
                                                 blnConsultou = True
                                                 Dim frmManutencao As Form = frmTela
                                                 CType(frmTela.Controls.Find("cmbPessoa", True).First, ComboBox).SelectedIndex = 1
                                                 frmTela.Controls.Find("txtCPFCNPJ", True).First.Text = strCNPJ
                                                 ' Deferred until the tick handler returns; the
                                                 ' fields are read straight after PerformClick, so
                                                 ' the test relies on the fill having finished by
                                                 ' then.
                                                 frmTela.BeginInvoke(Sub()
                                                                         CType(frmManutencao.Controls.Find("btnConsultaCNPJ", True).First, Button).PerformClick()
                                                                         strCampos = {"txtRazSocial", "txtNomeFantasia", "txtNumero", "txtComplemento"}.Select(Function(n) frmManutencao.Controls.Find(n, True).First.Text).ToArray
                                                                         frmManutencao.Close()
                                                                     End Sub)
                                             Next
                                         End Sub
                tmrTela.Start()
                negCliente.sbChamarTelaManutencao(1, "ADMIN")
                tmrTela.Stop()
                ' Stays Nothing if the screen was never reached.
                Return strCampos
            End Function
        Try
            Assert.Equal({"INDUSTRIA DE MOVEIS CEDRO LTDA", "MOVEIS CEDRO", "1500", "GALPAO 3"}, fnConsulta("61585865000151"))
            ' A CNPJ no note names: "not found", and nothing is filled.
            Assert.Equal({"", "", "", ""}, fnConsulta("99887766000105"))
        Finally
            Environment.SetEnvironmentVariable("SEFAZ_STANDIN_DIR", Nothing)
        End Try
    End Sub

End Class
