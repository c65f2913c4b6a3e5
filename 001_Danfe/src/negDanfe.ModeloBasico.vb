' Builds the printable DANFE pages for a processed NF-e XML document and serves the DANFE screen
' with note search, logo loading and XML export. fnMontaModeloBasico assembles blocks on a first
' page in a fixed order, then keeps adding continuation pages with only a header and an items
' block until every item has been placed. Every page gets "Página n de total" only after all pages
' exist, because the total is not known until then. The other methods hand work to objRepositorio,
' open frmDanfe modally or write each note's XML to disk.
Imports System.Xml.Linq
Imports Impressao
Imports Impressao.basDadoPagina
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Partial Public Class negDanfe
#Region "Variáveis"
#End Region

#Region "Funções"
    Private Function fnMontaModeloBasico(ByVal p_xmlEntrada As XDocument) As List(Of basDadoPagina)
        ' All pages share one items document, xmlTempItens, which each items block fills from and
        ' hands back reduced.
        Try
            Dim arrPaginas As New List(Of basDadoPagina)
            Dim arrDanfes As New List(Of clsDanfe)

            'Cria Itens Fakes para validar se completou pagina!!!
            Dim arrTemp = {New XElement("Itens", "")}
            Dim xmlTempItens As New XDocument(arrTemp)
            ' Every det element of infNFe is copied under a single Itens root, so the items blocks
            ' read from this list and never from the source document.
            xmlTempItens.Elements("Itens").First.Add(From xml In p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det"))
            ' When tpEmis is 5, one extra det whose only content is an xProd with the contingency
            ' notice is appended, so it prints as the last item line.
            If p_xmlEntrada.Element("nfeProc").Element("NFe").Element("infNFe").Element("ide").Element("tpEmis").Value = 5 Then
                xmlTempItens.Elements("Itens").Last.Add(New XElement("det", ""))
                xmlTempItens.Elements("Itens").Elements("det").Last.Add(New XElement("prod", ""))
                xmlTempItens.Elements("Itens").Elements("det").Elements("prod").Last.Add(New XElement("xProd", "DANFE em Contingência - impresso em decorrência de problemas técnicos."))
            End If

            arrDanfes.Add(New clsDanfe())

            ' Trim and ToUpper make the check tolerant, so "  acima " counts as ACIMA and puts the
            ' receipt at the top. The test at the receipt footer is its exact opposite, so each
            ' first page gets exactly one receipt block.
            If Config.IN_PosicaoCanhotoDanfe.Trim.ToUpper = "ACIMA" Then
                'Adiciona Bloco ReciboCabecalho
                arrDanfes.Last.Blocos.Add(New clsBlocoReciboCabecalho)
                arrDanfes.Last.Blocos("BlocoReciboCabecalho").fnPreencherCampos(p_xmlEntrada)
            End If

            'Adiciona Bloco Cabeçalho
            arrDanfes.Last.Blocos.Add(New clsBlocoCabecalho)
            ' Blocks are looked up by their string name, so each name used here must match the
            ' name the block registers itself under.
            arrDanfes.Last.Blocos("BlocoCabecalho").fnPreencherCampos(p_xmlEntrada)
            arrDanfes.Last.Blocos("BlocoCabecalho").sbDefineImagem(imgLogotipo)

            'Adiciona Bloco Destinátario
            arrDanfes.Last.Blocos.Add(New clsBlocoDestinatario)
            arrDanfes.Last.Blocos("BlocoDestinatario").fnPreencherCampos(p_xmlEntrada)

            'Adiciona Bloco FaturaSimples
            arrDanfes.Last.Blocos.Add(New clsBlocoFaturaSimples)
            arrDanfes.Last.Blocos("BlocoFaturaSimples").fnPreencherCampos(p_xmlEntrada)

            'Adiciona Bloco CalculoDoImposto
            arrDanfes.Last.Blocos.Add(New clsBlocoCalculoDoImposto)
            arrDanfes.Last.Blocos("BlocoCalculoDoImposto").fnPreencherCampos(p_xmlEntrada)

            'Adiciona Bloco Transportadora
            arrDanfes.Last.Blocos.Add(New clsBlocoTransportadora)
            arrDanfes.Last.Blocos("BlocoTransportadora").fnPreencherCampos(p_xmlEntrada)

            ' The VB XML Value property gives Nothing when vIPI is absent, so a note without vIPI
            ' gets the basic items block. A vIPI of 0.00 does too, while 12.50 selects the block
            ' with IPI columns. The same test is repeated wherever the items block is added or
            ' filled, so both choices always agree.
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value IsNot Nothing AndAlso Globais.fnToDbl(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value) > 0 Then
                'Adiciona Bloco Itens Com IPI
                arrDanfes.Last.Blocos.Add(New clsBlocoItensComIPI)
            Else
                'Adiciona Bloco Itens Básico
                arrDanfes.Last.Blocos.Add(New clsBlocoItensBasico)
            End If

            'Adiciona Bloco Issqn
            arrDanfes.Last.Blocos.Add(New clsBlocoISSQN)
            arrDanfes.Last.Blocos("BlocoISSQN").fnPreencherCampos(p_xmlEntrada)

            'Adiciona Bloco Informações Adicionais
            arrDanfes.Last.Blocos.Add(New clsBlocoInformacoesAdicionais)
            arrDanfes.Last.Blocos("BlocoInformacoesAdicionais").fnPreencherCampos(p_xmlEntrada)

            If Config.IN_PosicaoCanhotoDanfe.Trim.ToUpper <> "ACIMA" Then
                'Adiciona Bloco ReciboRodape
                arrDanfes.Last.Blocos.Add(New clsBlocoReciboRodape)
                arrDanfes.Last.Blocos("BlocoReciboRodape").fnPreencherCampos(p_xmlEntrada)
            End If

            ' The height is set and positions are refreshed before any items are filled, on this
            ' page and on each continuation page.
            arrDanfes.Last.AlturaTotal = 287
            arrDanfes.Last.SbAtualizaPosicoes()

            'Preenche os dados dos Itens, se houver mais de uma página 
            'repete os dados do cabeçalho e insere o restante dos itens.
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value IsNot Nothing AndAlso Globais.fnToDbl(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value) > 0 Then
                ' fnPreencherCampos returns the items document, which replaces xmlTempItens.
                ' Whatever det elements remain in it are carried to the next page.
                xmlTempItens = arrDanfes.Last.Blocos("BlocoItensComIPI").fnPreencherCampos(xmlTempItens)
            Else
                xmlTempItens = arrDanfes.Last.Blocos("BlocoItensBasico").fnPreencherCampos(xmlTempItens)
            End If

            ' The loop ends only when a fill leaves no det elements, so each fill must take at
            ' least one item.
            While xmlTempItens.Elements("Itens").Elements("det").Count > 0
                ' Continuation pages repeat only the header and the items; totals, recipient,
                ' transport and the receipt appear on the first page alone.
                arrDanfes.Add(New clsDanfe)

                'Adiciona Bloco Cabeçalho
                arrDanfes.Last.Blocos.Add(New clsBlocoCabecalho)
                arrDanfes.Last.Blocos("BlocoCabecalho").fnPreencherCampos(p_xmlEntrada)
                arrDanfes.Last.Blocos("BlocoCabecalho").sbDefineImagem(imgLogotipo)

                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value IsNot Nothing AndAlso Globais.fnToDbl(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value) > 0 Then
                    'Adiciona Bloco Itens Com IPI
                    arrDanfes.Last.Blocos.Add(New clsBlocoItensComIPI)
                Else
                    'Adiciona Bloco Itens Básico
                    arrDanfes.Last.Blocos.Add(New clsBlocoItensBasico)
                End If

                arrDanfes.Last.AlturaTotal = 287
                arrDanfes.Last.SbAtualizaPosicoes()

                'Preenche somente o primeiro bloco
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value IsNot Nothing AndAlso Globais.fnToDbl(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value) > 0 Then
                    xmlTempItens = arrDanfes.Last.Blocos("BlocoItensComIPI").fnPreencherCampos(xmlTempItens)
                Else
                    xmlTempItens = arrDanfes.Last.Blocos("BlocoItensBasico").fnPreencherCampos(xmlTempItens)
                End If
            End While

            ' With three pages the headers read "Página 1 de 3" to "Página 3 de 3"; the text is
            ' set before fnGerarPagina renders each page.
            Dim p As Integer = 1
            For Each objDanfe In arrDanfes
                objDanfe.Blocos("BlocoCabecalho").Campos.Valor("strPagina") = "Página " & p & " de " & arrDanfes.Count
                p += 1
                arrPaginas.Add(objDanfe.fnGerarPagina)
            Next

            Return arrPaginas
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnBuscaNotas(ByVal p_intEmpresa As Integer, ByVal p_IntSeqInicial As Integer, ByVal p_IntSeqFinal As Integer, ByVal p_strNotaInicial As String, _
    ByVal p_strNotaFinal As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, _
    ByVal p_strTipo As enm_TipoDanfe, ByVal p_intCodigoParticipante As Integer, ByVal p_strModeloDeNota As String, ByVal p_strTipoDeMovimento As String, _
    ByVal p_blnExibirCancelados As Boolean, Optional ByVal blnFSDA As Boolean = False) As List(Of basDanfePesq)

        Try
            ' Passes every filter through unchanged; blnFSDA is False unless the caller sets it.
            Return objRepositorio.fnBuscaNotas(p_intEmpresa, p_IntSeqInicial, p_IntSeqFinal, p_strNotaInicial, _
            p_strNotaFinal, p_strDataInicial, p_strDataFinal, _
            p_strTipo, p_intCodigoParticipante, p_strModeloDeNota, p_strTipoDeMovimento, _
            p_blnExibirCancelados, blnFSDA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnBuscaLogotipo(ByVal p_intEmpresa As Integer) As Image
        Try
            ' The result stays Nothing when the stored name is blank or the file does not exist,
            ' so callers must handle a missing logo.
            fnBuscaLogotipo = Nothing
            Dim strTemp As String = objRepositorio.fnBuscaLogotipo(p_intEmpresa)

            If strTemp.Trim <> "" Then
                ' The stored value is only a file name. It is resolved under the Elroro\Fotos
                ' folder at the root of the drive the application starts from.
                strTemp = System.IO.Path.GetPathRoot(Application.StartupPath) & "\Elroro\Fotos\" & strTemp

                If System.IO.File.Exists(strTemp) Then
                    fnBuscaLogotipo = Image.FromFile(strTemp)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Sub sbAbreTelaDanfe(ByVal p_intEmpresa As Integer,ByVal p_strUsuario as String)
        Try
            Dim objTela As New frmDanfe(p_intEmpresa,p_strUsuario)
            ' ShowDialog blocks until the screen closes, and only then is the form disposed.
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the previous overload, but also passes a sequence number to the form.
    ''' </summary>
    Public Shared Sub sbAbreTelaDanfe(ByVal p_intEmpresa As Integer,ByVal p_strUsuario as String, p_intSeq As Integer)
        Try
            Dim objTela As New frmDanfe(p_intEmpresa, p_strUsuario, p_intSeq)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Adicione método "sbAbreTelaDanfe", para carregar o construtor com bFSDA = true
    Public Shared Sub sbAbreTelaDanfe(ByVal p_intEmpresa As Integer,ByVal p_strUsuario as String, p_intSeq As Integer, p_blnFSDA As Boolean)
        Try
            Dim objTela As New frmDanfe(p_intEmpresa,p_strUsuario, p_intSeq,True)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the screen with a date instead of a sequence number.
    ''' </summary>
    Public Shared Sub sbAbreTelaDanfe(ByVal p_intEmpresa As Integer,ByVal p_strUsuario as String, ByVal p_dtaData As DateTime)
        Try
            Dim objTela As New frmDanfe(p_intEmpresa,p_strUsuario,p_dtaData)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbExportarXml(ByVal p_objNotas As List(Of basDanfePesq), ByVal p_strCaminho As String)
        Try
            ' Each file is named after the note's ChaveNfe, so notes with the same key overwrite
            ' one another. An error on one note stops the loop, and files already written are
            ' kept.
            For Each objNota In p_objNotas
                ' DisableFormatting writes the XML without indentation, keeping its content as
                ' stored.
                objNota.XmlNfe.Save(p_strCaminho & "\" & objNota.ChaveNfe & ".xml", SaveOptions.DisableFormatting)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
End Class
