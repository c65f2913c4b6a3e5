' Lists a company's service invoices (NFS-e) as XML for selection, then prints the selected ones
' and marks them as printed. fnPesquisar turns the repository's result rows into a ListaNFSE
' document. When the repository reports that no record was found, it returns an empty list
' instead. sbImprimir reads a ListaSeq document, loads the company data once and each note's
' header and items, builds an ENTRADA document with CONFIGURACAO and DADOS sections, and passes it
' to the Danfe printer. Only after printing does it set each note's status to "20". Both methods
' build XML by string concatenation and parse it only at the end, so one bad value stops the whole
' batch.
Imports BancoDados.TabelasEnum.EN_Table
Imports sa_glo_FuncoesGlobais.coFuncoesGlobais
Imports System.Xml.Linq
Imports System.Drawing.Point
Imports System.Xml
Imports System.Xml.Serialization

Public Class NegNFSE_FrmImp
    ''' <summary>
    ''' Company code given to the constructor; it is used only to create the repository, so every
    ''' query below is scoped to this company.
    ''' </summary>
    Private Empresa As Integer
    ''' <summary>
    ''' Every database read and status update in this class goes through this repository, which is
    ''' bound to the company at construction.
    ''' </summary>
    Private Repositorio As RepNFE
    ''' <summary>
    ''' Printer object that receives the finished ENTRADA document in sbImprimir.
    ''' </summary>
    Private Danfe As Danfe.NegImprimirDanfe


    Public Sub New(p_empresa As Integer)
        Try
            Me.Empresa = p_empresa
            Repositorio = New RepNFE(Me.Empresa)
            Danfe = New Danfe.NegImprimirDanfe
        Catch erro As Exception
            Throw erro
        End Try

    End Sub

#Region "Funções Públicas"

    ''' <summary>
    ''' Passes every filter, including the already-printed flag, straight to the repository as
    ''' received. It returns one NFSE element per row of the first result table, each holding
    ''' NumDoc, NumNFE, Data, NumLote, NumProtocolo and Cliente.
    ''' </summary>
    Public Function fnPesquisar(p_DataInicial As String, p_DataFinal As String, p_strDocInicial As String, p_strDocFinal As String, p_strNFInicial As String, p_strNFFinal As String, p_blnNotasJaImpressas As Boolean) As XDocument
        Try
            Dim ds As DataSet
            Dim XMLSaida As XDocument

            ' Executa consulta no banco de dados
            ds = Repositorio.fnConsultaNFSE_Impressao(p_DataInicial, p_DataFinal, p_strDocInicial, p_strDocFinal, p_strNFInicial, p_strNFFinal, p_blnNotasJaImpressas)

            Dim strXmlSaida As String
            Dim Conta_Seq As Integer

            ' Cabecalho XML
            strXmlSaida = "<ListaNFSE>"

            ' Carrega notas
            For Conta_Seq = 0 To ds.Tables(0).Rows.Count - 1
                strXmlSaida += "<NFSE>"
                ' NumDoc is filled from the Seq column, not from the note-number column, which
                ' goes to NumNFE.
                strXmlSaida += "<NumDoc>" & ds.Tables(0).Rows(Conta_Seq).Item("Seq").ToString & "</NumDoc>"
                strXmlSaida += "<NumNFE>" & ds.Tables(0).Rows(Conta_Seq).Item("NumNFE").ToString & "</NumNFE>"
                ' Data is the column value's plain ToString, so its text depends on the column
                ' type and the current culture.
                strXmlSaida += "<Data>" & ds.Tables(0).Rows(Conta_Seq).Item("DtEmDoc").ToString & "</Data>"
                strXmlSaida += "<NumLote>" & ds.Tables(0).Rows(Conta_Seq).Item("IdLote").ToString & "</NumLote>"
                strXmlSaida += "<NumProtocolo>" & ds.Tables(0).Rows(Conta_Seq).Item("NumProOK").ToString & "</NumProtocolo>"
                strXmlSaida += "<Cliente>" & fnEscaparXml(ds.Tables(0).Rows(Conta_Seq).Item("NOMEFC").ToString) & "</Cliente>"
                strXmlSaida += "</NFSE>"
            Next

            ' Fim do XML
            strXmlSaida += "</ListaNFSE>"

            ' The client name is escaped before being joined in. Other values are joined in as
            ' they are; if one contains a markup character such as & or <, Parse rejects the whole list.
            XMLSaida = XDocument.Parse(strXmlSaida)

            Return XMLSaida

        Catch ex As BancoDados.ExcecaoBancoDados

            ' Retorna que não carregou as saidas
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Dim XMLSaida As XDocument

                ' Carrega xml com informação sobre documentos nao selecionados
                XMLSaida = New XDocument(New XElement("ListaNFSE", ""))

                Return XMLSaida
            End If

            Throw ex
        Catch erro As Exception
            Throw erro
        End Try
    End Function

    ''' <summary>
    ''' p_XmlEntrada must have a root element named ListaSeq whose Seq children hold numeric keys.
    ''' p_Visualizar only switches the PREVIEW flag between SIM and NAO.
    ''' </summary>
    Public Sub sbImprimir(p_XmlEntrada As XDocument, p_Visualizar As Boolean)
        Try

            Dim xml_NfseBI As XDocument
            Dim strLogoTipo As String
            Dim dsDadosNota As DataSet
            Dim dsItensNota As DataSet

            Dim dsDadosEmpresa As DataSet
            Dim intListaSeq As Integer
            Dim intItem As Integer
            Dim strLinha As String
            Dim strDataHora As String
            Dim strCodServico As String

            ' The logo file name from the repository is joined to a fixed photo folder. A blank
            ' name stays blank, which later produces an empty LOGOTIPO element.
            strLogoTipo = Repositorio.fnBuscaLogotipoEmpresa
            If strLogoTipo.Trim <> "" Then
                strLogoTipo = "C:\Elroro\fotos\" & strLogoTipo
            End If

            ' This path is a non-empty constant, so the check below always passes and
            ' LOGOPREFEITURA is always written.
            Dim strLogoCabecalhoPrefeituraSM As String
            strLogoCabecalhoPrefeituraSM = "C:\Elroro\fotos\LogoPrefeitura.png"

            ' Company data is read once and only row 0 is used for every note. An empty result
            ' table makes the row access throw before anything is printed.
            dsDadosEmpresa = Repositorio.fnBuscaDadosEmpresa()

            ' Cabecalho XML
            strLinha = "<ENTRADA>"

            ' Carrega Configurações
            strLinha += "<CONFIGURACAO>"
            ' The print dialog flag is always SIM; only the preview flag varies.
            strLinha += "<MOSTRADIALOGO>SIM</MOSTRADIALOGO>"

            If p_Visualizar = False Then
                strLinha += "<PREVIEW>NAO</PREVIEW>"
            Else
                strLinha += "<PREVIEW>SIM</PREVIEW>"
            End If

            strLinha += "<CABECALHOPREFEITURA>"
            If strLogoCabecalhoPrefeituraSM <> "" Then
                strLinha += "<LOGOPREFEITURA>" & strLogoCabecalhoPrefeituraSM & "</LOGOPREFEITURA>"
            End If

            ' The company's CodIBGE picks the three header lines. Three codes get their
            ' municipality's wording, and any other code, including blank, gets a generic header
            ' with a dashed second line.
            Select Case dsDadosEmpresa.Tables(0).Rows.Item(0).Item("CodIBGE").ToString.Trim
                Case "4316907" ' SANTA MARIA
                    strLinha += "<LINHA1>Prefeitura Municipal de Santa Maria</LINHA1>"
                    strLinha += "<LINHA2>SECRETARIA DA RECEITA MUNICIPAL</LINHA2>"
                    strLinha += "<LINHA3>NOTA FISCAL ELETRÔNICA DE SERVIÇOS - NFS-e</LINHA3>"

                Case "2507507" ' JOÃO PESSOA
                    strLinha += "<LINHA1>Prefeitura Municipal de João Pessoa</LINHA1>"
                    strLinha += "<LINHA2>SECRETARIA DA RECEITA MUNICIPAL</LINHA2>"
                    strLinha += "<LINHA3>NOTA FISCAL ELETRÔNICA DE SERVIÇOS - NFS-e</LINHA3>"

                Case "2111300" ' SÃO LUÍS
                    strLinha += "<LINHA1>Prefeitura de São Luís - Maranhão</LINHA1>"
                    strLinha += "<LINHA2>SECRETARIA DA RECEITA MUNICIPAL</LINHA2>"
                    strLinha += "<LINHA3>NOTA FISCAL ELETRÔNICA DE SERVIÇOS - NFS-e</LINHA3>"

                Case Else
                    strLinha += "<LINHA1>SECRETARIA DA RECEITA MUNICIPAL</LINHA1>"
                    strLinha += "<LINHA2>-------------------------------</LINHA2>"
                    strLinha += "<LINHA3>NOTA FISCAL ELETRÔNICA DE SERVIÇOS - NFS-e</LINHA3>"

            End Select
            strLinha += "</CABECALHOPREFEITURA>"
            If strLogoTipo <> "" Then
                strLinha += "<LOGOTIPO>" & strLogoTipo & "</LOGOTIPO>"
            Else
                strLinha += "<LOGOTIPO></LOGOTIPO>"
            End If
            strLinha += "</CONFIGURACAO>"

            ' Cabecalho dados da nota
            strLinha += "<DADOS>"
            strLinha += "<ListaNfse>"

            ' Each Seq produces one Nfse element and costs two repository queries, one for the
            ' note header and one for its items.
            For intListaSeq = 0 To p_XmlEntrada.<ListaSeq>.<Seq>.Count - 1

                ' The Seq text goes through CLng. A non-numeric value throws here, before the
                ' printer is called and before any status changes.
                dsDadosNota = Repositorio.fnBuscaDadosNotaImpressao(CLng(p_XmlEntrada.<ListaSeq>.<Seq>(intListaSeq).Value.ToString))

                ' Cabecalho da nota
                strLinha += "<Nfse>"

                ' Transforma dados para padrão do layout BI
                strDataHora = dsDadosNota.Tables(0).Rows.Item(0).Item("DataNFE").ToString.Trim()
                ' DataNFE is cut by position: characters 1–4, 5–6, then everything from 7 on. For
                ' example, "AAAAMMDD" becomes "AAAA-MM-DDT". Extra characters after the day would
                ' stay in the day part.
                strDataHora = Mid(strDataHora, 1, 4) & "-" & Mid(strDataHora, 5, 2) & "-" & Mid(strDataHora, 7) & "T"
                ' HoraNFE is split into characters 1–2, 3–4 and 5–6, so "hhmmss" becomes
                ' "hh:mm:ss", completing the DataEmissao timestamp.
                strDataHora = strDataHora & Mid(dsDadosNota.Tables(0).Rows.Item(0).Item("HoraNFE").ToString.Trim, 1, 2) & ":" &
                    Mid(dsDadosNota.Tables(0).Rows.Item(0).Item("HoraNFE").ToString.Trim, 3, 2) & ":" &
                    Mid(dsDadosNota.Tables(0).Rows.Item(0).Item("HoraNFE").ToString.Trim, 5, 2)
                strLinha += "<DataEmissao>" & strDataHora & "</DataEmissao>"

                ' Transforma dados para padrão do layout BI
                strDataHora = dsDadosNota.Tables(0).Rows.Item(0).Item("DataNFE").ToString.Trim()
                ' Competencia keeps the first six characters of DataNFE, the year and month with
                ' no separator.
                strDataHora = Mid(strDataHora, 1, 6)
                strLinha += "<Competencia>" & strDataHora & "</Competencia>"

                ' Identificação da NFSE
                strLinha += "<IdentificacaoNfse>"
                strLinha += "<Numero>" & dsDadosNota.Tables(0).Rows.Item(0).Item("NumNFE").ToString.Trim & "</Numero>"
                ' The verification code element is filled from the NumProOK column, the same
                ' column fnPesquisar exposes as NumProtocolo.
                strLinha += "<CodigoVerificacao>" & dsDadosNota.Tables(0).Rows.Item(0).Item("NumProOK").ToString.Trim & "</CodigoVerificacao>"
                strLinha += "</IdentificacaoNfse>"

                ' Identificação do RPS
                strLinha += "<IdentificacaoRps>"
                strLinha += "<Numero>" & dsDadosNota.Tables(0).Rows.Item(0).Item("NumNF").ToString.Trim & "</Numero>"
                strLinha += "<Serie>" & dsDadosNota.Tables(0).Rows.Item(0).Item("SerieNF").ToString.Trim & "</Serie>"
                ' The RPS type is written as a fixed 1 for every note.
                strLinha += "<Tipo>1</Tipo>"
                strLinha += "</IdentificacaoRps>"

                ' Valores da nota
                strLinha += "<Valores>"
                ' The decimal comma of the culture-formatted number is replaced by a period, so
                ' "1234,50" becomes "1234.50". ValorServicos and ValorLiquidoNfse both come from
                ' VALTOTNOTA.
                strLinha += "<ValorServicos>" & dsDadosNota.Tables(0).Rows.Item(0).Item("VALTOTNOTA").ToString.Trim.Replace(",", ".") & "</ValorServicos>"
                ' ISS withholding is fixed at 2 for every note, and Deducoes below is fixed at 0.
                strLinha += "<IssRetido>2</IssRetido>"
                strLinha += "<ValorIss>" & dsDadosNota.Tables(0).Rows.Item(0).Item("ValISS").ToString.Trim.Replace(",", ".") & "</ValorIss>"
                strLinha += "<BaseCalculo>" & dsDadosNota.Tables(0).Rows.Item(0).Item("BaseISS").ToString.Trim.Replace(",", ".") & "</BaseCalculo>"
                strLinha += "<Aliquota>" & dsDadosNota.Tables(0).Rows.Item(0).Item("AliqISS").ToString.Trim.Replace(",", ".") & "</Aliquota>"
                strLinha += "<ValorLiquidoNfse>" & dsDadosNota.Tables(0).Rows.Item(0).Item("VALTOTNOTA").ToString.Trim.Replace(",", ".") & "</ValorLiquidoNfse>"
                strLinha += "<Pis>" & dsDadosNota.Tables(0).Rows.Item(0).Item("ValRetPis").ToString.Trim.Replace(",", ".") & "</Pis>"
                strLinha += "<Cofins>" & dsDadosNota.Tables(0).Rows.Item(0).Item("ValRetCofins").ToString.Trim.Replace(",", ".") & "</Cofins>"
                strLinha += "<INSS>" & dsDadosNota.Tables(0).Rows.Item(0).Item("ValRetINSS").ToString.Trim.Replace(",", ".") & "</INSS>"
                strLinha += "<IR>" & dsDadosNota.Tables(0).Rows.Item(0).Item("ValRetIR").ToString.Trim.Replace(",", ".") & "</IR>"
                strLinha += "<CSLL>" & dsDadosNota.Tables(0).Rows.Item(0).Item("ValRetCSLL").ToString.Trim.Replace(",", ".") & "</CSLL>"
                strLinha += "<Deducoes>0</Deducoes>"
                strLinha += "<AliquotaPis>" & dsDadosNota.Tables(0).Rows.Item(0).Item("PerRetPis").ToString.Trim.Replace(",", ".") & "</AliquotaPis>"
                strLinha += "<AliquotaCofins>" & dsDadosNota.Tables(0).Rows.Item(0).Item("PerRetCofins").ToString.Trim.Replace(",", ".") & "</AliquotaCofins>"
                strLinha += "<AliquotaINSS>" & dsDadosNota.Tables(0).Rows.Item(0).Item("PerRetINSS").ToString.Trim.Replace(",", ".") & "</AliquotaINSS>"
                strLinha += "<AliquotaIR>" & dsDadosNota.Tables(0).Rows.Item(0).Item("PerRetIR").ToString.Trim.Replace(",", ".") & "</AliquotaIR>"
                strLinha += "<AliquotaCSLL>" & dsDadosNota.Tables(0).Rows.Item(0).Item("PerRetCSLL").ToString.Trim.Replace(",", ".") & "</AliquotaCSLL>"
                strLinha += "</Valores>"

                ' Items are fetched with the same Seq key as the header.
                dsItensNota = Repositorio.fnBuscaItensNotaImpressao(CLng(p_XmlEntrada.<ListaSeq>.<Seq>(intListaSeq).Value.ToString))

                ' Itens da nota
                strLinha += "<Servicos>"
                ' Reset for each note, so the empty check further down always holds and the code
                ' is rebuilt from this note's CodCNAE.
                strCodServico = ""

                ' Each item row becomes one Servico element. Only the description is escaped, and
                ' the numeric fields get the same comma-to-period replacement.
                For intItem = 0 To dsItensNota.Tables(0).Rows.Count - 1
                    strLinha += "<Servico>"
                    strLinha += "<Tributavel>SIM</Tributavel>"
                    strLinha += "<Discriminacao>" & fnEscaparXml(dsItensNota.Tables(0).Rows(intItem).Item("DSCMAT").ToString.Trim) & "</Discriminacao>"
                    strLinha += "<Quantidade>" & dsItensNota.Tables(0).Rows(intItem).Item("QtdMat").ToString.Trim.Replace(",", ".") & "</Quantidade>"
                    strLinha += "<ValorUnitario>" & dsItensNota.Tables(0).Rows(intItem).Item("ValUnit").ToString.Trim.Replace(",", ".") & "</ValorUnitario>"
                    strLinha += "<ValorTotal>" & dsItensNota.Tables(0).Rows(intItem).Item("ValTotal").ToString.Trim.Replace(",", ".") & "</ValorTotal>"
                    strLinha += "</Servico>"
                Next

                ' A non-blank OBS is appended as one more Servico element with zero quantity, unit
                ' value and total, so it prints as a text line after the items.
                If dsDadosNota.Tables(0).Rows.Item(0).Item("OBS").ToString.Trim <> "" Then
                    strLinha += "<Servico>"
                    strLinha += "<Tributavel>SIM</Tributavel>"
                    strLinha += "<Discriminacao>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("OBS").ToString.Trim) & "</Discriminacao>"
                    strLinha += "<Quantidade>0</Quantidade>"
                    strLinha += "<ValorUnitario>0</ValorUnitario>"
                    strLinha += "<ValorTotal>0</ValorTotal>"
                    strLinha += "</Servico>"
                End If

                ' The service location code comes from the company's CodIBGE, not the note's, and
                ' is placed inside Servicos after all item lines.
                strLinha += "<CodLocalPrestacao>" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("CodIBGE").ToString.Trim & "</CodLocalPrestacao>"
                strLinha += "</Servicos>"

                If strCodServico.Trim = "" Then

                    ' The CNAE code is padded with nine zeros and then cut to its first nine
                    ' characters. For example, "6201501" becomes "620150100", and a longer code is
                    ' truncated to nine characters.
                    strCodServico = dsDadosNota.Tables(0).Rows.Item(0).Item("CodCNAE").ToString.Trim
                    strCodServico = strCodServico & "000000000"
                    strCodServico = Mid(strCodServico, 1, 9)
                End If

                strLinha += "<CodigoTributacaoMunicipio>" & strCodServico.Trim & "</CodigoTributacaoMunicipio>"
                strLinha += "<DescricaoAtividade>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("Descricao").ToString.Trim) & "</DescricaoAtividade>"

                ' Prestador do servico
                strLinha += "<PrestadorServico>"
                strLinha += "<IdentificacaoPrestador>"
                strLinha += "<Cnpj>" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("CGC").ToString.Trim & "</Cnpj>"
                strLinha += "<InscricaoMunicipal>" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("INSCMUN").ToString.Trim & "</InscricaoMunicipal>"
                strLinha += "</IdentificacaoPrestador>"
                strLinha += "<RazaoSocial>" & fnEscaparXml(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("RazSocial").ToString.Trim) & "</RazaoSocial>"

                ' Endereco do prestador
                strLinha += "<Endereco>"
                strLinha += "<Endereco>" & fnEscaparXml(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Endereco").ToString.Trim) & "</Endereco>"
                strLinha += "<Numero>" & fnEscaparXml(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Numero").ToString.Trim) & "</Numero>"
                strLinha += "<Complemento>" & fnEscaparXml(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Complemento").ToString.Trim) & "</Complemento>"
                strLinha += "<Bairro>" & fnEscaparXml(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Bairro").ToString.Trim) & "</Bairro>"
                strLinha += "<Cidade>" & fnEscaparXml(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Cidade").ToString.Trim) & "</Cidade>"
                strLinha += "<Estado>" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("UF").ToString.Trim & "</Estado>"
                strLinha += "<Cep>" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("CEP").ToString.Trim & "</Cep>"
                strLinha += "</Endereco>"

                ' Cotato do prestador
                strLinha += "<Contato>"
                ' DDD1 goes through CLng and is formatted as three digits, so "51" becomes "(051)"
                ' followed by Telefone1. A blank or non-numeric DDD1 makes CLng throw and aborts
                ' the whole print.
                strLinha += "<Telefone>(" & Format(CLng(dsDadosEmpresa.Tables(0).Rows.Item(0).Item("DDD1").ToString.Trim), "000") & ")" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Telefone1").ToString.Trim & "</Telefone>"
                ' Email values are not escaped.
                strLinha += "<Email>" & dsDadosEmpresa.Tables(0).Rows.Item(0).Item("Email1").ToString.Trim & "</Email>"
                strLinha += "</Contato>"
                strLinha += "</PrestadorServico>"

                ' Dados do tomador
                strLinha += "<TomadorServico>"
                strLinha += "<IdentificacaoTomador>"
                strLinha += "<CpfCnpj>"

                ' A trimmed, upper-cased FisJurid of "F" writes the document number as Cpf. Any
                ' other value, blank included, writes it as Cnpj.
                If dsDadosNota.Tables(0).Rows.Item(0).Item("FisJurid").ToString.Trim.ToUpper = "F" Then
                    strLinha += "<Cpf>" & dsDadosNota.Tables(0).Rows.Item(0).Item("CGCCPF").ToString.Trim & "</Cpf>"
                Else
                    strLinha += "<Cnpj>" & dsDadosNota.Tables(0).Rows.Item(0).Item("CGCCPF").ToString.Trim & "</Cnpj>"
                End If

                strLinha += "</CpfCnpj>"
                strLinha += "</IdentificacaoTomador>"
                strLinha += "<RazaoSocial>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("RazSocial").ToString.Trim) & "</RazaoSocial>"

                ' Endereco do tomador do servico
                strLinha += "<Endereco>"
                strLinha += "<Endereco>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("Endereco").ToString.Trim) & "</Endereco>"
                strLinha += "<Numero>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("Numero").ToString.Trim) & "</Numero>"
                strLinha += "<Complemento>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("Complemento").ToString.Trim) & "</Complemento>"
                strLinha += "<Bairro>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("Bairro").ToString.Trim) & "</Bairro>"
                strLinha += "<Cidade>" & fnEscaparXml(dsDadosNota.Tables(0).Rows.Item(0).Item("Cidade").ToString.Trim) & "</Cidade>"
                strLinha += "<Estado>" & dsDadosNota.Tables(0).Rows.Item(0).Item("UF").ToString.Trim & "</Estado>"
                strLinha += "<Cep>" & dsDadosNota.Tables(0).Rows.Item(0).Item("CEP").ToString.Trim & "</Cep>"
                strLinha += "</Endereco>"

                ' Cotato do tomador do servico
                strLinha += "<Contato>"
                ' Telephone and email are copied unescaped, unlike the name and address fields
                ' above.
                strLinha += "<Telefone>" & dsDadosNota.Tables(0).Rows.Item(0).Item("Telefone").ToString.Trim & "</Telefone>"
                strLinha += "<Email>" & dsDadosNota.Tables(0).Rows.Item(0).Item("Email").ToString.Trim & "</Email>"
                strLinha += "</Contato>"

                strLinha += "</TomadorServico>"

                ' Fim do serviço
                strLinha += "</Nfse>"

            Next

            ' Fim do dados
            strLinha += "</ListaNfse>"
            strLinha += "</DADOS>"
            strLinha += "</ENTRADA>"

            ' Descriptions, names and addresses are escaped; other unescaped text with markup makes Parse throw.
            ' In that case nothing is printed and no status changes.
            xml_NfseBI = XDocument.Parse(strLinha)

            ' Printing happens before any status update. If Iniciar throws, no note is marked.
            Danfe.Iniciar(xml_NfseBI)

            ' Atualiza status das notas
            For intListaSeq = 0 To p_XmlEntrada.<ListaSeq>.<Seq>.Count - 1
                ' Each note is marked "20" only after printing. If one update fails, the notes
                ' before it stay marked and the ones after it are left unchanged.
                Call Repositorio.sbAtualizarStatusNFE("20", CLng(p_XmlEntrada.<ListaSeq>.<Seq>(intListaSeq).Value.ToString))
            Next

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch erro As Exception
            Throw erro
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' SecurityElement.Escape replaces the five XML markup characters (&amp; &lt; &gt; " ') with
    ''' entities. Only values routed through here are protected inside the concatenated XML.
    ''' </summary>
    Private Function fnEscaparXml(p_texto As String) As String
        Return System.Security.SecurityElement.Escape(p_texto)
    End Function

End Class
