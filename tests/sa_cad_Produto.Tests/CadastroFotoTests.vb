Imports System.IO
Imports Configuracao
Imports sa_cad_Produto

Partial Public Class negProdutoTests

    ''' <summary>
    ''' The register's Imagem button: the .bmp picked in the open dialog is stored in the photo folder under the product's
    ''' code, Salvar writes its name to TBMAT.FOTO, and the product opened again shows it.
    ''' </summary>
    <Fact>
    Public Sub Cadastro_guarda_a_foto_escolhida_e_a_mostra_de_novo()
        Config.Empresa = 1
        Config.Usuario = "ADMIN"
        Call New sa_cad_Grupo.NegGrupo(1, "ADMIN").sbInserir(New sa_cad_Grupo.basGrupo With {.Empresa = 1, .Codigo = "92", .Dscgrp = "FOTOS", .Tipo = 1,
            .Tpnivel = "A", .Nivel = "1", .Mensagem = "", .Foto = "", .Etapas = "", .Dtatu = "20240101", .Hratu = "120000", .Dtinc = "20240101", .Hrinc = "120000"})
        Call New negProduto(1, "ADMIN").fnPersistir(New basProduto With {.Empresa = 1, .Coditem = "000161", .Dscitem = "PRODUTO COM FOTO", .Unditem = "UN",
                                                                         .Grpitem = "92", .Nbm = "73181500", .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"})
        Dim strArquivo As String = Path.Combine(Path.GetTempPath, "foto_produto.bmp")
        Using bmpFoto As New Drawing.Bitmap(40, 30)
            bmpFoto.Save(strArquivo, Drawing.Imaging.ImageFormat.Bmp)
        End Using

        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000161"),
            Sub(frmTela) sbClica(frmTela, "btnFoto"),
            Sub(frmArquivo)
                ' Mono's open dialog: the file name typed, then Open.
                frmArquivo.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strArquivo
                frmArquivo.BeginInvoke(New Action(Sub() frmArquivo.AcceptButton.PerformClick()))
            End Sub,
            Sub(frmTela) sbClica(frmTela, "btnSalvar"))

        Assert.Equal({"Não há empresas configuradas para replicação.", "Produto salvo com sucesso."}, lstMensagens.ToArray)
        Assert.Equal("000161.bmp", fnValor("Select FOTO From TBMAT Where EMPRESA = 1 And CODITEM = '000161'"))

        Dim intLargura As Integer = 0
        Assert.Empty(fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000161"),
                                     Sub(frmTela) intLargura = CType(fnControle(frmTela, "pctImagemProduto"), PictureBox).Image.Width))
        Assert.Equal(40, intLargura)

        ' With its file gone from the folder, the product still opens.
        File.Delete(Path.Combine(Config.IN_NomeFoto.Replace("\\", "\"), "000161.bmp"))
        Assert.Empty(fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000161"), Sub(frmTela) frmTela.Close()))
    End Sub

End Class
