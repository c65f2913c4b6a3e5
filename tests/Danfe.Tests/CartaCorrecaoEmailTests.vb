' Checks the correction letter (CC-e) from two sides. The first test seeds the company, a mail
' account, the client and document 781, plus a stored correction with its request and response
' XML. It then runs the printing entry with its dialogs accepted and reads the single message the
' local mail server wrote to a temporary folder. The second test builds the letter's data in
' memory and checks the layout of the text export. The shared constructor runs the database setup
' of DanfeBancoTests first, so Dados works against that database.
Imports System.IO
Imports BancoDados
Imports Danfe

''' <summary>
''' The CC-e of a document printed from the DANFE screen's entry (negEventoCartaDeCorrecao, as frmDanfe calls it) with
''' the answer Yes to sending it by e-mail: its PDF and XML go to the client's address through the company's mail
''' server (the SMTP stand-in), on the database of DanfeBancoTests.
''' </summary>
Public Class CartaCorrecaoEmailTests

    ''' <summary>
    ''' The same key appears in the stored event XML, the response, the chNFe column and the
    ''' expected attachment names, so changing it here keeps all of them consistent.
    ''' </summary>
    Private Const CHAVE As String = "43261211222333000181550010000007811000007812"

    Shared Sub New()
        ' Invoking DanfeBancoTests' shared constructor runs its culture, configuration and seeding
        ' before this class's test touches Dados.
        Call GetType(DanfeBancoTests).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub CartaDeCorrecaoEnviadaPorEmailAoCliente()
        ' A fresh folder for each run, so the one .eml asserted below can only come from this
        ' test.
        Dim strPasta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        ' The port the server reports through Porta is written into the mail account row below;
        ' that row is how the code under test reaches this server.
        Using objSmtp As New Smtp.ServidorSmtp(0, strPasta)
            Dim objDados As New Dados
            Dim strEnvio As String = "<envEvento xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""1.00""><idLote>1</idLote><evento versao=""1.00""><infEvento Id=""ID110110" & CHAVE & "01"">" &
                "<cOrgao>43</cOrgao><tpAmb>2</tpAmb><CNPJ>11222333000181</CNPJ><chNFe>" & CHAVE & "</chNFe><dhEvento>2026-12-14T11:00:00-03:00</dhEvento><tpEvento>110110</tpEvento>" &
                "<nSeqEvento>1</nSeqEvento><verEvento>1.00</verEvento><detEvento versao=""1.00""><descEvento>Carta de Correcao</descEvento>" &
                "<xCorrecao>O PESO BRUTO CORRETO E 12 KG</xCorrecao></detEvento></infEvento></evento></envEvento>"
            Dim strRetorno As String = "<retEnvEvento xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""1.00""><idLote>1</idLote><tpAmb>2</tpAmb><cStat>128</cStat>" &
                "<retEvento versao=""1.00""><infEvento><tpAmb>2</tpAmb><cOrgao>43</cOrgao><cStat>135</cStat><xMotivo>Evento registrado e vinculado a NF-e</xMotivo><chNFe>" & CHAVE & "</chNFe>" &
                "<tpEvento>110110</tpEvento><nSeqEvento>1</nSeqEvento><dhRegEvento>2026-12-14T11:00:05-03:00</dhRegEvento><nProt>143260000000781</nProt></infEvento></retEvento></retEnvEvento>"
            ' The To header asserted below is built from RAZSOCIAL in TBCLI and EMAIL1 in TBCAD
            ' for client 78. The mail account has authentication on and SSL off.
            For Each strComando In {"Update TBPAR Set CEP = '90020000', DDD1 = '51', TELEFONE1 = '33330000', CGC = '11222333000181', INSCESTAD = '0960012345' Where EMPRESA = 1",
                                    "Insert Into SATBCAD_EMPRES_MAIL (EMPRESA, NOMECONTA, SENHA, EMAIL, SMTP, REQUERAUTENTICACAOSMTP, SSLSMTP, PORTASMTP, POP, PORTAPOP) " &
                                    "Values (1, 'nfe', 'senha', 'nfe@emissora.com.br', '127.0.0.1', 'SIM', 'NAO', " & objSmtp.Porta & ", '', 0)",
                                    "Insert Into TBCLI (EMPRESA, CODCLIENTE, RAZSOCIAL) Values (1, 78, 'CLIENTE DA CARTA LTDA')",
                                    "Insert Into TBCAD (EMPRESA, CODIGO, TIPO, EMAIL1) Values (1, '78', 1, 'compras@cliente.com.br')",
                                    "Insert Into TBDOC (EMPRESA, SEQ, CODFC, TIPOFC, NUMNF, SERIENF, STATUS, TPMOV, DTEMDOC) Values (1, 781, 78, '1', 781, '1', '4', 61, '20261214')",
                                    "Insert Into TBDOCNF (EMPRESA, NUMNF, SEQ, SERIENF, TPMOV, DTEMISSAO) Values (1, 781, 781, '1', 61, '20261214')"}
                objDados.sbExecutaComando(strComando, False)
            Next
            ' Parameters keep the quoted XML strings out of the SQL text. Seq 781 matches the
            ' document that sbImprimeCartaDeCorrecao is given.
            objDados.sbExecutaComando("Insert Into SATBGLD_FIS_CARTA_CORR (Empresa, Seq, IDSeqCorr, Correcao, XMLCorrecao, chNFe, Nprot, XMLRetorno) Values (1, 781, 1, @CORRECAO, @ENVIO, @CHAVE, '143260000000781', @RETORNO)",
                                      New Dictionary(Of String, Object) From {{"@CORRECAO", "O PESO BRUTO CORRETO E 12 KG"}, {"@ENVIO", strEnvio}, {"@CHAVE", CHAVE}, {"@RETORNO", strRetorno}})
            ' The seeded rows are committed before the code under test reads them.
            objDados.sbFazCommit()

            ' The question to send it by e-mail is answered Yes (its default button), then the printout's dialog.
            DanfeTests.sbAceitandoDialogo(Sub() Call New negEventoCartaDeCorrecao().sbImprimeCartaDeCorrecao(1, 781))

            ' Assert.Single fails if no message was written, or more than one, and returns the
            ' file path to read.
            Dim strMensagem As String = File.ReadAllText(Assert.Single(Directory.GetFiles(strPasta, "*.eml")))
            ' The subject is matched in its raw encoded-word form (UTF-8, Q encoding), so accented
            ' letters show as =C3 sequences.
            Assert.Contains("Subject: =?utf-8?Q?Carta=20de=20Corre=C3=A7=C3=A3o=20Eletr=C3=B4nica=20-=20NF-e=20n=C3=BAmero:=20781?=", strMensagem)
            Assert.Contains("To: ""CLIENTE DA CARTA LTDA"" <compras@cliente.com.br>", strMensagem)
            ' Both attachments are named after the key: the PDF with an upper-case extension, the
            ' XML with a lower-case one.
            Assert.Contains("filename=" & CHAVE & ".PDF", strMensagem)
            Assert.Contains("filename=" & CHAVE & ".xml", strMensagem)
        End Using
    End Sub

    ''' <summary>The letter exported to text: the header line, then one line of all the fields per record.</summary>
    <Fact>
    Public Sub CartaDeCorrecaoExportadaEmUmaLinhaPorRegistro()
        Dim strArquivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".txt")
        ' One detail record built in memory, so no database is needed for this export.
        Dim objCarta As New basCartaCorrecaoEeletronica
        objCarta.Dados.Add(New basDadosCartaCorrecaoEeletronica With {.DadosMODELO = "55", .DadosSERIE = "1", .DadosNumero = "781", .DadosDescricaoCorrecao = "O PESO BRUTO CORRETO E 12 KG"})

        ' The semicolon is the field separator. The prefix and suffix asserted below show that
        ' model, series and number come first and the correction text comes last.
        Call New negRelatorioCartaCorrecaoEeletronica().sbGerarTXT(objCarta, strArquivo, ";"c)

        Dim strLinhas As String() = File.ReadAllLines(strArquivo)
        ' Two lines: the header and the one record.
        Assert.Equal(2, strLinhas.Length)
        Assert.StartsWith("55;1;781;", strLinhas(1))
        Assert.EndsWith(";O PESO BRUTO CORRETO E 12 KG", strLinhas(1))
    End Sub

End Class
