' Fills and lays out the ISSQN block of the DANFE. fnPreencherCampos copies the issuer's municipal
' registration and the ISSQNtot service totals from the XML into objCampos, formatting the three
' amounts as money. sbAtualizaValores then rebuilds objSaidaBloco from those stored values. The
' constructor has to run first because it registers the four field keys that both methods use.
Imports sa_glo_FuncoesGlobais
Imports Impressao
Imports Impressao.basAlinhamento
Imports Impressao.basDadoPagina
Imports System.Drawing

Friend Class clsBlocoISSQN
    Inherits absBlocoDanfe

    Public Sub New()
        Try
            sbMontaBloco()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaBloco()
        Try
            strNome = "BlocoISSQN"   'Necessário para Identificação
            ' 7.5 is the 1.5 offset where the boxes start plus the 6 passed as their second size
            ' argument in sbAtualizaValores. No field is optional, so dblAlturaAtual stays equal
            ' to it.
            dblAlturaBase = 7.5      'Somatório do valor de TODOS os campos que irão aparecer em modo DEFAULT
            dblAlturaAtual = 7.5     'Somatório do valor de TODOS os campos que irão aparecer em modo DEFAULT + TODOS os campos extras que irão aparecer + TODOS os campos que estão com Alternativos dentro de sbAtualizaValores

            ' These four keys are exactly the ones read and written through objCampos.Valor
            ' elsewhere in this class.
            Dim lstCampos As New List(Of String)  'Informe TODOS os campos que exitirão no Bloco, independente de modo DEFAULT, COM EXTRAS ou com alternativo, ou seja, TODOS
            lstCampos.Add("strInscMunicipalEmissor")
            lstCampos.Add("strValorTotalServicos")
            lstCampos.Add("strBaseISSQNServicos")
            lstCampos.Add("strValorISSQNServicos")

            objCampos = New clsDicionario(lstCampos)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A fresh basDadoPagina discards any earlier layout, so a second call draws only the current
    ''' values. Every position is an offset from PosicaoY.
    ''' </summary>
    Public Overrides Sub sbAtualizaValores()
        Try
            objSaidaBloco = New basDadoPagina

            ' Four boxes of width 50 sit side by side at x 0, 50, 100 and 150, one per field,
            ' covering a strip 200 wide.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 50, 0.0#, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 50, 50, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 50, 100, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 50, 150, PosicaoY + 1.5)

            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 1.0#, PosicaoY + 0, "CÁLCULO DO ISSQN", FontStyle.Bold, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)

            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1.0#, PosicaoY + 3.25, "INSCRIÇÃO MUNICIPAL", FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 51, PosicaoY + 3.25, "VALOR TOTAL DOS SERVIÇOS", FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 101, PosicaoY + 3.25, "BASE DE CÁLCULO DO ISSQN", FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 151, PosicaoY + 3.25, "VALOR DO ISSQN", FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)

            'INSCRIÇÃO MUNICIPAL
            objSaidaBloco.sbAdicionaColuna("INSCMUNICIPALEMISSOR", Color.Black, "TIMES NEW ROMAN", 8, 1.0#, PosicaoY + 5.75, FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
            'VALOR TOTAL DOS SERVIÇOS
            objSaidaBloco.sbAdicionaColuna("VALORTOTALSERVICOS", Color.Black, "TIMES NEW ROMAN", 8, 99.5, PosicaoY + 5.5, FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Direita)
            'BASE DE CÁLCULO DO ISSQN
            objSaidaBloco.sbAdicionaColuna("BASEISSQNSERVICOS", Color.Black, "TIMES NEW ROMAN", 8, 149.5, PosicaoY + 5.5, FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Direita)
            'VALOR DO ISSQN
            objSaidaBloco.sbAdicionaColuna("VALORISSQNSERVICOS", Color.Black, "TIMES NEW ROMAN", 8, 199.5, PosicaoY + 5.5, FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Direita)

            ' The amounts are right-aligned at 99.5, 149.5 and 199.5, half a unit inside each
            ' box's right edge. Each value goes to the column created under the matching name
            ' above.
            objSaidaBloco.sbAdicionaValorAColuna("INSCMUNICIPALEMISSOR", objCampos.Valor("strInscMunicipalEmissor"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORTOTALSERVICOS", objCampos.Valor("strValorTotalServicos"))
            objSaidaBloco.sbAdicionaValorAColuna("BASEISSQNSERVICOS", objCampos.Valor("strBaseISSQNServicos"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORISSQNSERVICOS", objCampos.Valor("strValorISSQNServicos"))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only the nfeProc-rooted path is read, and the same document is returned without changes.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument
        Try

            With p_xmlEntrada

                ' The axis .Value returns Nothing for a missing element, so an absent IM keeps the
                ' previous value instead of throwing.
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<IM>.Value IsNot Nothing Then
                    objCampos.Valor("strInscMunicipalEmissor") = .<nfeProc>.<NFe>.<infNFe>.<emit>.<IM>.Value
                End If

                ' If the ISSQNtot group is absent, none of the three amounts is written.
                If .<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.Value IsNot Nothing Then
                    'Valor Total
                    If .<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.<vServ>.Value IsNot Nothing Then
                        objCampos.Valor("strValorTotalServicos") = fnFormataValorMonetario(.<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.<vServ>.Value, False, False)
                    End If
                    'Base ISSQN
                    If .<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.<vBC>.Value IsNot Nothing Then
                        objCampos.Valor("strBaseISSQNServicos") = fnFormataValorMonetario(.<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.<vBC>.Value, False, False)
                    End If
                    'Valor do ISSQN
                    If .<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.<vISS>.Value IsNot Nothing Then
                        objCampos.Valor("strValorISSQNServicos") = fnFormataValorMonetario(.<nfeProc>.<NFe>.<infNFe>.<total>.<ISSQNtot>.<vISS>.Value, False, False)
                    End If
                End If

            End With


            Return p_xmlEntrada
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
