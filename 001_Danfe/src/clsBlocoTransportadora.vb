' Lays out and fills the carrier and volume box of a DANFE page from the transp section of an NFe
' XML. The constructor registers sixteen field keys in objCampos. fnPreencherCampos writes values
' into those keys. sbAtualizaValores reads the keys at the moment it runs, so only values written
' by an earlier fnPreencherCampos call are printed. Every drawn position is offset from the
' inherited PosicaoY.
Imports sa_glo_FuncoesGlobais
Imports Impressao
Imports Impressao.basAlinhamento
Imports Impressao.basDadoPagina
Imports System.Drawing

''' <summary>
''' Prints the TRANSPORTADOR / VOLUMES TRANSPORTADOS box: the carrier and the freight mode, the
''' carrier's address, and the first transported volume.
''' </summary>
Friend Class clsBlocoTransportadora
    Inherits absBlocoDanfe

    Public Sub New()
        Try
            ' The field dictionary is built here, so it exists before any fill or draw call.
            sbMontaBloco()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaBloco()
        Try
            strNome = "BlocoTransportadora"   'Necessário para Identificação
            ' Three rows of boxes, 6 tall each, starting 1.5 below PosicaoY.
            dblAlturaBase = 19.5
            ' 19.5 is the 1.5 offset plus three rows of 6, which gives 1.5 + 18.
            dblAlturaAtual = 19.5

            ' Each key is the same string used as a column key in sbAtualizaValores and written in
            ' fnPreencherCampos, so renaming one means changing it in all three places.
            Dim lstCampos As New List(Of String)
            lstCampos.Add("strRazaoSocial")
            lstCampos.Add("strModalidadeFrete")
            lstCampos.Add("strCodigoANTT")
            lstCampos.Add("strPlaca")
            lstCampos.Add("strUFVeiculo")
            lstCampos.Add("strCNPJCPF")
            lstCampos.Add("strEndereco")
            lstCampos.Add("strMunicipio")
            lstCampos.Add("strUF")
            lstCampos.Add("strInscricaoEstadual")
            lstCampos.Add("strQuantidade")
            lstCampos.Add("strEspecie")
            lstCampos.Add("strMarca")
            lstCampos.Add("strNumeracao")
            lstCampos.Add("strPesoBruto")
            lstCampos.Add("strPesoLiquido")

            objCampos = New clsDicionario(lstCampos)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Sub sbAtualizaValores()
        Try
            ' A fresh basDadoPagina is created on each call, so calling again replaces the earlier
            ' output instead of adding to it.
            objSaidaBloco = New basDadoPagina

            ' The title sits at PosicaoY itself, above the first row of boxes, which starts at
            ' PosicaoY + 1.5.
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 1.0#, PosicaoY + 0, "TRANSPORTADOR / VOLUMES TRANSPORTADOS", FontStyle.Bold, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)

            ' Each box: left, top, width, label, column key and the field shown in it.
            For Each objCaixa In {New Object() {0.0#, 1.5, 75.0#, "RAZÃO SOCIAL", "strRazaoSocial"},
                                  New Object() {75.0#, 1.5, 30.0#, "FRETE POR CONTA", "strModalidadeFrete"},
                                  New Object() {105.0#, 1.5, 20.0#, "CÓDIGO ANTT", "strCodigoANTT"},
                                  New Object() {125.0#, 1.5, 20.0#, "PLACA DO VEÍCULO", "strPlaca"},
                                  New Object() {145.0#, 1.5, 7.0#, "UF", "strUFVeiculo"},
                                  New Object() {152.0#, 1.5, 48.0#, "CNPJ / CPF", "strCNPJCPF"},
                                  New Object() {0.0#, 7.5, 95.0#, "ENDEREÇO", "strEndereco"},
                                  New Object() {95.0#, 7.5, 50.0#, "MUNICÍPIO", "strMunicipio"},
                                  New Object() {145.0#, 7.5, 7.0#, "UF", "strUF"},
                                  New Object() {152.0#, 7.5, 48.0#, "INSCRIÇÃO ESTADUAL", "strInscricaoEstadual"},
                                  New Object() {0.0#, 13.5, 25.0#, "QUANTIDADE", "strQuantidade"},
                                  New Object() {25.0#, 13.5, 35.0#, "ESPÉCIE", "strEspecie"},
                                  New Object() {60.0#, 13.5, 35.0#, "MARCA", "strMarca"},
                                  New Object() {95.0#, 13.5, 30.0#, "NUMERAÇÃO", "strNumeracao"},
                                  New Object() {125.0#, 13.5, 37.5, "PESO BRUTO", "strPesoBruto"},
                                  New Object() {162.5, 13.5, 37.5, "PESO LÍQUIDO", "strPesoLiquido"}}

                ' Every box is 6 tall, and the widths in each row add up to 200: 75+30+20+20+7+48,
                ' then 95+50+7+48, then 25+35+35+30+37.5+37.5.
                objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, objCaixa(2), objCaixa(0), PosicaoY + objCaixa(1))
                ' The label is placed 1 in from the box's left edge and 1.75 down, and the value
                ' below it at 4.25 down. For example, a second-row box puts its label at PosicaoY
                ' + 9.25 and its value at PosicaoY + 11.75.
                objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, objCaixa(0) + 1, PosicaoY + objCaixa(1) + 1.75, objCaixa(3), FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
                ' The column is named with the uppercased key, such as "STRRAZAOSOCIAL". The next
                ' line must use the same uppercased name, while objCampos is read with the key in
                ' its original case.
                objSaidaBloco.sbAdicionaColuna(objCaixa(4).ToString.ToUpper, Color.Black, "TIMES NEW ROMAN", 7, objCaixa(0) + 1, PosicaoY + objCaixa(1) + 4.25, FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
                objSaidaBloco.sbAdicionaValorAColuna(objCaixa(4).ToString.ToUpper, objCampos.Valor(objCaixa(4)))
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads transp (modFrete, transporta, veicTransp and the first vol). A field is set only when
    ''' its element is present. The document is returned as received.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument
        Try

            ' The path begins at nfeProc, so the document root must be nfeProc. When an element on
            ' the path is absent, .Value gives Nothing, and each check below then skips that
            ' field.
            With p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<transp>

                Select Case .<modFrete>.Value
                    ' A missing modFrete, or any code not listed here, leaves strModalidadeFrete
                    ' unset.
                    Case "0" : objCampos.Valor("strModalidadeFrete") = "0-EMITENTE"
                    Case "1" : objCampos.Valor("strModalidadeFrete") = "1-DESTINATÁRIO"
                    Case "2" : objCampos.Valor("strModalidadeFrete") = "2-TERCEIROS"
                    Case "3" : objCampos.Valor("strModalidadeFrete") = "3-PRÓPRIO REMETENTE"
                    Case "4" : objCampos.Valor("strModalidadeFrete") = "4-PRÓPRIO DESTINATÁRIO"
                    Case "9" : objCampos.Valor("strModalidadeFrete") = "9-SEM FRETE"
                End Select

                If .<transporta>.<xNome>.Value IsNot Nothing Then objCampos.Valor("strRazaoSocial") = .<transporta>.<xNome>.Value
                ' CNPJ takes priority, and CPF is read only when no CNPJ element exists, so at
                ' most one of the two is shown.
                If .<transporta>.<CNPJ>.Value IsNot Nothing Then
                    objCampos.Valor("strCNPJCPF") = Globais.fnFormataCPFouCNPJ(.<transporta>.<CNPJ>.Value)
                ElseIf .<transporta>.<CPF>.Value IsNot Nothing Then
                    objCampos.Valor("strCNPJCPF") = Globais.fnFormataCPFouCNPJ(.<transporta>.<CPF>.Value)
                End If
                If .<transporta>.<IE>.Value IsNot Nothing Then objCampos.Valor("strInscricaoEstadual") = .<transporta>.<IE>.Value
                If .<transporta>.<xEnder>.Value IsNot Nothing Then objCampos.Valor("strEndereco") = .<transporta>.<xEnder>.Value
                If .<transporta>.<xMun>.Value IsNot Nothing Then objCampos.Valor("strMunicipio") = .<transporta>.<xMun>.Value
                If .<transporta>.<UF>.Value IsNot Nothing Then objCampos.Valor("strUF") = .<transporta>.<UF>.Value

                If .<veicTransp>.<placa>.Value IsNot Nothing Then objCampos.Valor("strPlaca") = .<veicTransp>.<placa>.Value
                If .<veicTransp>.<UF>.Value IsNot Nothing Then objCampos.Valor("strUFVeiculo") = .<veicTransp>.<UF>.Value
                If .<veicTransp>.<RNTC>.Value IsNot Nothing Then objCampos.Valor("strCodigoANTT") = .<veicTransp>.<RNTC>.Value

                ' .<vol>.<qVol> gathers qVol from every vol, and .Value takes the first match.
                ' Each field therefore comes from the first vol that has it, and fields can mix
                ' across volumes if the first vol lacks some of them.
                If .<vol>.<qVol>.Value IsNot Nothing Then objCampos.Valor("strQuantidade") = .<vol>.<qVol>.Value
                If .<vol>.<esp>.Value IsNot Nothing Then objCampos.Valor("strEspecie") = .<vol>.<esp>.Value
                If .<vol>.<marca>.Value IsNot Nothing Then objCampos.Valor("strMarca") = .<vol>.<marca>.Value
                If .<vol>.<nVol>.Value IsNot Nothing Then objCampos.Valor("strNumeracao") = .<vol>.<nVol>.Value
                ' The two weights, like CNPJ/CPF, pass through a formatting function. The other
                ' fields are copied as received.
                If .<vol>.<pesoB>.Value IsNot Nothing Then objCampos.Valor("strPesoBruto") = fnFormataValorMonetario(.<vol>.<pesoB>.Value, 3, True, False)
                If .<vol>.<pesoL>.Value IsNot Nothing Then objCampos.Valor("strPesoLiquido") = fnFormataValorMonetario(.<vol>.<pesoL>.Value, 3, True, False)

            End With

            ' The document is passed ByRef but is never reassigned, so the caller's reference is
            ' returned unchanged.
            Return p_xmlEntrada
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
