''' <summary>
''' An NFC-e of a sale given a CPF alone, with no registered customer (the walk-in customer and the CPF typed at the sale),
''' on the database and stand-in of EmissaoNFCETests: the note goes to the receiver by its CPF, with no empty name, and
''' is read against the NF-e layout that .ci/layout puts in \Elroro\Schemas.
''' </summary>
Public Class ClienteCPFNFCETests

    Shared Sub New()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(QrCodeTrocoNFCETests).TypeHandle)
    End Sub

    <Fact>
    Public Sub Nfce_ao_cpf_sem_cadastro_vai_sem_nome_vazio_e_segue_o_leiaute()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
            Dim objNota As calnoTec.basNFCEExtendida = EmissaoNFCETests.fnNota(objNegocio, "000030", "ARRUELA")
            objNota.Cliente = 500
            objNota.CPFCNPJ = "11144477735"
            objNegocio.fnPersistir(objNota)
            Dim xmlRetorno As XDocument = objNegocio.fnEmitirNFCE(objNota, False, True, "", "", "", "")

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Dim xmlGuardado As XDocument = XDocument.Parse(EmissaoNFCETests.fnValor("Select XMLNFE From TBXMLNFE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            Assert.Equal("11144477735", xmlGuardado.Descendants(ns + "dest").Single.Element(ns + "CPF").Value)
            ' The layout takes a name of 2 to 60 characters or none: an empty one is refused here as the SEFAZ refuses it.
            Danfe.NegValidarXmlNfe.sbValidarXmlEntrada(xmlGuardado, "4.00")
        End Using
    End Sub

End Class
