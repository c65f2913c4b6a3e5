Imports BancoDados

''' <summary>
''' An NFC-e authorised by the SEFAZ stand-in whose answer never reached the program: its document's NF-e record is
''' as the first attempt left it (no key, no protocol), and 001 (negDanfe.fnConsultaProtocoloNCFe, as the DANFE of a
''' note without protocol reaches it) checks the service, queries the note by its key and stores the protocol.
''' </summary>
Partial Public Class EmissaoNFCETests

    <Fact>
    Public Sub Protocolo_recuperado_depois_de_resposta_perdida()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(New calnoTec.negNFCE(1, "TESTE"), Nothing)
            Dim strProtocolo As String = fnValor("Select NUMPROOK From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc)
            Call New Dados().sbExecutaComando("Update TBDOCNE Set NUMNFE = '', CHAVENFE = '', NUMPROOK = '', STTRNFE = 0 Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc, False)
            Dim objDocumento = New sa_log_Documento.negDocumento(1, "TESTE").fnConsultaDocumentoCompleto(1, objNota.Seqdoc)

            Dim xmlRetorno As XDocument = New Danfe.negDanfe(1, "TESTE").fnConsultaProtocoloNCFe(objDocumento)

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Assert.Equal(objNota.Chavenfce, fnValor("Select NUMNFE From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Assert.Equal(strProtocolo, fnValor("Select NUMPROOK From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Assert.Equal("12", fnValor("Select STTRNFE From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        End Using
    End Sub

End Class
