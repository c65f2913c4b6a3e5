' Checks the amounts on a return receipt printed to the thermal port, on the database that
' EmissaoNFCETests seeds. The test seeds a supplier and a document for it, prints with the thermal
' printer type set, and then reads only the bytes written to /tmp/termica.bin after the call.
Imports System.IO
Imports BancoDados
Imports Configuracao

''' <summary>The return receipt of a note (negImpNFCE.sbGerarCumpomDevolucaoNFCE, as frmConsultaNFCE reprints it) on the
''' database of EmissaoNFCETests, on the thermal port.</summary>
Public Class CupomDevolucaoNFCETests

    Shared Sub New()
        ' Runs EmissaoNFCETests's setup, and through it CaixaNFCETests's, before any test here.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(EmissaoNFCETests).TypeHandle)
    End Sub

    ''' <summary>Two nuts at 12,50 with 1,50 off the line: the unit value takes 0,75 off, so two of it make the line's 23,50.</summary>
    <Fact>
    Public Sub Cupom_de_devolucao_divide_o_desconto_do_item_pela_quantidade()
        Call New Dados().sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CGCCPF, UF) Values (1, 9831, 'CLIENTE DEVOLUCAO', '', 'SP')", False)
        Call New Dados().sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, CODFC, TIPOFC, NUMNF, SERIENF, STATUS, TPMOV, DTEMDOC) Values (1, 9831, 9831, '1', 9831, '1', '4', 652, '20261215')", False)
        Dim objDocumento As sa_log_Documento.basDocumento = New sa_log_Documento.negDocumento(1, "TESTE").fnConsulta01(1, 9831).First
        Dim objNota As New calnoTec.basNFCE With {.Empresa = 1, .Numeropdv = 11, .Cliente = 9831, .CPFCNPJ = "", .Datainicio = "20261215", .Valortotal = 23.5}
        Dim objNegPdv As New sa_pdv_PDV.negPDV(1, "TESTE") With {.PdvSelecionado = New sa_pdv_PDV.basPDV With {.Numeropdv = 11, .Turno = 1}}
        Dim lstItens As New List(Of calnoTec.basNFCEITEM) From {
            New calnoTec.basNFCEITEM With {.Sequencia = 1, .Codmat = "000010", .Descricao = "PARAFUSO", .Unidade = "UN", .Quantidade = 2, .Valorunitario = 12.5, .Valortotal = 25, .Valordesconto = 1.5}}
        ' The file's length before printing, so only the new bytes are searched.
        Dim lngTermica As Long = New FileInfo("/tmp/termica.bin").Length
        Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaBematech
        Try
            Call New calnoTec.negImpNFCE().sbGerarCumpomDevolucaoNFCE(objNota, lstItens, objDocumento, objNegPdv)
        Finally
            ' Restored in Finally, so later tests print to the PDF printer even if this printing
            ' throws.
            Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Jato
        End Try
        ' Gives the port's write a second to reach the file.
        Threading.Thread.Sleep(1000)
        ' A unit value of 12,50 − 1,50 / 2 = 11,75, and 2 × 11,75 = 23,5 for the line.
        Assert.Matches("UN x\s+11,75\s+23,5", Text.Encoding.GetEncoding(850).GetString(File.ReadAllBytes("/tmp/termica.bin").Skip(CInt(lngTermica)).ToArray))
    End Sub

End Class
