Imports System.Runtime.CompilerServices
Imports BancoDados
Imports NFE

''' <summary>
''' The NFS-e lists of the print screen (NegNFSE_FrmImp) and of the sending screen (NegNFSE_FrmNFSE), read from
''' TBDOCNE and TBDOC on the SQL Server stand-in of negXmlAssinadoTests.
''' </summary>
<Collection("NFE")>
Public Class NfsePesquisaTests

    Shared Sub New()
        RuntimeHelpers.RunClassConstructor(GetType(negXmlAssinadoTests).TypeHandle)
    End Sub

    Public Sub New(ByVal p_objAmbiente As AmbienteNFE)
    End Sub

    <Fact>
    Public Sub Cliente_com_e_comercial_entra_nas_listas()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, TPSERCOM) Values (1, '63', 1)", False)
        objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, NOMEFC, NUMNF, SERIENF, STATUS, TPMOV, DTEMDOC) Values (1, 641, 'SILVA & FILHOS LTDA', 641, '1', '4', 63, '20261214')", False)
        objDados.sbExecutaComando("Insert Into TBDOCNE (EMPRESA, SEQ, TPMOV, SERIENF, NUMNF, DTEMDOC, STTRNFE) Values (1, 641, 63, '1', 641, '20261214', '12')", False)

        Assert.Equal("SILVA & FILHOS LTDA", New NegNFSE_FrmImp(1).fnPesquisar("20261214", "20261214", "", "", "", "", False).<ListaNFSE>.<NFSE>.<Cliente>.Value)
        Assert.Equal("SILVA & FILHOS LTDA", New NegNFSE_FrmNFSE(1).fnPesquisar("20261214", "20261214", True).<ListaNFSE>.<NFSE>.<Cliente>.Value)
    End Sub

End Class
