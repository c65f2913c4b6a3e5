Imports System.IO
Imports BancoDados
Imports NFE

Partial Public Class negXmlAssinadoTests

    ''' <summary>
    ''' A signed NF-e kept in ADATBFIS_XMLASSINADO, read and saved again, keeps its text as it was signed: in the table,
    ''' and in the nfeProc file the protocol writes.
    ''' </summary>
    <Fact>
    Public Sub Nota_assinada_lida_e_gravada_de_novo_guarda_o_seu_texto()
        Dim xmlRetorno As XElement = New NegNFE(1, "TESTE", False).fnExecutarNfe(
            New XDocument(<ENTRADA><DADOS><REG><%= NegNFETests.fnNota(710) %></REG></DADOS><%= NegNFETests.fnAuxiliar() %></ENTRADA>),
            NegGeral.enm_MetodoNfe.NFeAutorizacao).Root
        Dim xmlProt As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retEnviNFe").Element(NS & "protNFe")
        Dim strChave As String = xmlProt.Element(NS & "infProt").Element(NS & "chNFe").Value
        ' The signed batch with a line break before its note, outside what the signature covers.
        Dim strAssinado As String = xmlRetorno.Element("XMLENVIO").Elements.First.ToString(SaveOptions.DisableFormatting).Replace("<NFe>", vbLf & "<NFe>")
        Dim strNota As String = strAssinado.Substring(strAssinado.IndexOf("<infNFe"), strAssinado.IndexOf("</NFe>") - strAssinado.IndexOf("<infNFe"))

        Dim objNeg As New negXmlAssinado(1, "TESTE")
        objNeg.sbPersistir(New basXmlAssinado With {.Chavenfe = strChave, .Nlote = 17, .Campo_xml = XDocument.Parse(strAssinado, LoadOptions.PreserveWhitespace),
                                                    .Usuario = "TESTE", .Dtinc = "20261214", .Hrinc = "103000"})
        objNeg.sbPersistir(objNeg.fnConsulta01(strChave).Single)
        Assert.Equal(strAssinado, New Dados().fnExecutaComando("Select CAMPO_XML From ADATBFIS_XMLASSINADO Where CHAVENFE = @CHAVE",
                                                               New Dictionary(Of String, Object) From {{"@CHAVE", strChave}}).Tables(0).Rows(0)(0).ToString)

        objNeg.sbAdicionaTagProtNfe(strChave, xmlProt.ToString)
        Assert.Contains(strNota, File.ReadAllText(Path.Combine(Path.GetPathRoot(Windows.Forms.Application.StartupPath), "NFE", "NFE" & Now.ToString("yyyyMM"), strChave & "-nfe.xml")))
    End Sub

End Class
