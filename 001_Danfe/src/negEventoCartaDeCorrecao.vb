' Produces an electronic correction letter for a fiscal document. The first overload loads the
' stored letter XML from the database, strips its namespace declarations, asks the user whether to
' email it, then passes the parsed document to the second overload. That overload turns the XML
' plus the company and document records into one report data item through
' fnMontaCartaCartaCorrecao. If email was chosen, it writes a PDF and the response XML to a
' monthly folder and mails both through sbEnviaCartaCorrecaoPorEmail, and it always ends by
' printing. All steps expect the ENTRADA/DADOS/REG/NFE layout, and failures after loading are
' logged rather than thrown.
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_log_Documento
Imports sa_cad_Empresa
Imports Impressao
Imports BancoDados

Public Class negEventoCartaDeCorrecao

    ''' <summary>
    ''' Entry point by company and document number; a missing record becomes an informational
    ''' message instead of an exception.
    ''' </summary>
    Public Sub sbImprimeCartaDeCorrecao(empresa As Integer, numeroDocumento As Integer)

        Try

            ' The stored letter comes back as XML that is serialized to text here so its namespace
            ' declarations can be removed before parsing.
            Dim xBody = New repDanfe().fnBuscaCartaCorrecao(empresa, numeroDocumento)
            Dim xml As String = xBody.ToString()

            ' VB XML axis properties such as .<ENTRADA> only match elements without a namespace,
            ' so these declarations are replaced with a space; otherwise every lookup below would
            ' find nothing.
            xml = xml.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ")
            xml = xml.Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ")
            xml = xml.Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ")
            xml = xml.Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ")
            xml = xml.Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " ")


            ' The user is asked before any work is done, and only an explicit Yes enables the PDF,
            ' XML and email steps.
            Dim enviaporemail As Boolean = MostraMsg.sbMsgSimNao("Deseja Enviar a carta de correção por E-mail", "Aviso", ImagemMsg.Pergunta, 0) = vbYes

            ' Resolves to the XDocument overload below, which logs its own errors, so only loading
            ' and parsing failures reach the catch blocks here.
            sbImprimeCartaDeCorrecao(XDocument.Parse(xml), enviaporemail)

        Catch ex As ExcecaoBancoDados
            ' Only the not-found database code is handled locally; every other database error is
            ' passed up to the caller.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                MostraMsg.sbMsgOk("Não há carta de correção para o documento: " & numeroDocumento, "Aviso", ImagemMsg.Informacao)
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Builds the report data, optionally exports and emails it, then prints; the print at the end
    ''' runs after the email step whenever that step was chosen.
    ''' </summary>
    Public Sub sbImprimeCartaDeCorrecao(p_XmlEntrada As XDocument, enviaPoremail As Boolean)

        Try

            Dim negCartaCorrecaoEletronica = New negRelatorioCartaCorrecaoEeletronica()
            Dim basBasecartaCorrecaoEletronica = New basCartaCorrecaoEeletronica()
            ' fnMontaCartaCartaCorrecao returns Nothing when any lookup fails; the error is already
            ' logged there, so nothing is printed or sent in that case.
            Dim dadosCarta = fnMontaCartaCartaCorrecao(p_XmlEntrada)
            If dadosCarta Is Nothing Then Exit Sub
            ' The report source holds exactly one letter item.
            basBasecartaCorrecaoEletronica.Dados.Add(dadosCarta)
            Dim caminhoDoPdf As String
            Dim chaveDeAcesso As String
            Dim numeroNf As String
            Dim numeroDocumento As Integer

            If enviaPoremail Then
                ' The access key from the authority's event response becomes the base file name
                ' for both the PDF and the XML.
                chaveDeAcesso = p_XmlEntrada.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<chNFe>.Value.Trim

                numeroDocumento = p_XmlEntrada.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NUMDOC>.Value.Trim

                ' Files go under the drive root of the application's startup path, in a folder
                ' whose name ends with the current year and month.
                caminhoDoPdf = IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe\CCe" & Format(Now, "yyyyMM") & "\" & chaveDeAcesso

                ' The folder must exist before the PDF and XML are written into it.
                If Not System.IO.Directory.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe\CCe" & Format(Now, "yyyyMM")) Then
                    System.IO.Directory.CreateDirectory(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe\CCe" & Format(Now, "yyyyMM"))
                End If

                negCartaCorrecaoEletronica.sbGerarPDF(basBasecartaCorrecaoEletronica, caminhoDoPdf & ".PDF")

                ' The saved XML keeps only the RETORNOSEFAZ branch, which holds the authority's
                ' event response.
                Dim xmlCCe As XDocument = New XDocument(
                                                p_XmlEntrada.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>)

                xmlCCe.Save(caminhoDoPdf & ".xml")

                numeroNf = p_XmlEntrada.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NUMNF>.Value.Trim

                ' Runs only after both attachments have been written to disk.
                sbEnviaCartaCorrecaoPorEmail(caminhoDoPdf & ".PDF", caminhoDoPdf & ".xml", numeroDocumento, numeroNf)

            End If

            ' If any earlier step throws, the catch logs it and this print is skipped.
            negCartaCorrecaoEletronica.sbImprimir(basBasecartaCorrecaoEletronica, False)
        Catch ex As Exception
            sa_glo_Componentes.NegLog.sbGravaLog(Config.Usuario, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fetches SMTP settings and addresses for the document, builds the request XML the Email
    ''' component expects, and sends it; errors are logged, not raised.
    ''' </summary>
    Public Sub sbEnviaCartaCorrecaoPorEmail(caminhoPdf As String, caminhoXml As String, numeroDocumento As Integer, numeroNf As String)
        Try
            ' Looks up by document number and the configured company, not the company passed to
            ' the first overload.
            Dim DadosEmail As basEmailDados = New repDanfe().fnBuscaDadosEmail(numeroDocumento, Config.Empresa)

            ' The stored password is decrypted with a fixed key before it is placed in the
            ' request.
            DadosEmail.Senha = sa_glo_FuncoesGlobais.Globais.fnDecriptoSimples(DadosEmail.Senha, "CHAVE_DECRIPTO_PLACEHOLDER")

            DadosEmail.AnexoPdf = caminhoPdf
            DadosEmail.AnexoXml = caminhoXml

            DadosEmail.Assunto = "Carta de Correção Eletrônica - NF-e número: " & numeroNf

            ' The body is plain text built with CRLF line breaks, which matches the TipoHTML value
            ' of NAO set below.
            DadosEmail.CorpoEmail = "Prezado cliente," & vbCrLf & vbCrLf & vbCrLf
            DadosEmail.CorpoEmail &= "Foi emitida uma Carta de Correção Eletrônica (CC-e), referente à sua Nota Fiscal Eletrônica (NF-e) de número: " & numeroNf & vbCrLf
            DadosEmail.CorpoEmail &= "Seguem anexos o XML e o Danfe referentes a esta CC-e, contendo os detalhes dos dados corrigidos."

            ' Both attachments appear as separate CaminhoAnexo elements under DADOS, the PDF first
            ' and then the XML.
            Dim xEntrada As XDocument =
                New XDocument(
                    New XElement("ENTRADA",
                                        New XElement("DADOS",
                                                        New XElement("SMTP",
                                                                        New XElement("Servidor", DadosEmail.Servidor),
                                                                        New XElement("Porta", DadosEmail.Porta),
                                                                        New XElement("SSL", DadosEmail.Ssl),
                                                                        New XElement("Autenticacao", DadosEmail.Autenticacao),
                                                                        New XElement("Usuario", DadosEmail.Usuario),
                                                                        New XElement("Senha", DadosEmail.Senha)),
                                                        New XElement("CaminhoAnexo", DadosEmail.AnexoPdf),
                                                        New XElement("CaminhoAnexo", DadosEmail.AnexoXml),
                                                        New XElement("TipoHTML", New XText("NAO")),
                                                        New XElement("Assunto", DadosEmail.Assunto),
                                                        New XElement("CorpoEmail", DadosEmail.CorpoEmail),
                                                        New XElement("Origem",
                                                                        New XElement("Email", DadosEmail.EmailOrigem),
                                                                        New XElement("Nome", DadosEmail.NomeOrigem)),
                                                        New XElement("Destino",
                                                                        New XElement("Email", DadosEmail.EmailDestinatario),
                                                                        New XElement("Nome", DadosEmail.NomeDestino)))))


            ' The whole request is passed as one serialized XML string.
            Dim arquivoDeConfiguracao As Email = New Email()
            arquivoDeConfiguracao.fnEnviarEmail(xEntrada.ToString())
        Catch ex As Exception
            sa_glo_Componentes.NegLog.sbGravaLog(Config.Usuario, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps the letter XML, the document record and the company record into the report item; on any
    ''' exception it logs and returns Nothing.
    ''' </summary>
    Public Function fnMontaCartaCartaCorrecao(p_Xml As XDocument) As basDadosCartaCorrecaoEeletronica
        Try

            Dim numeroDocumento As Integer = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NUMDOC>.Value
            ' FirstOrDefault gives Nothing when no document matches, and the later Serienf access
            ' then fails into the catch.
            Dim documento = New negDocumento(Config.Empresa, Config.Usuario).fnConsulta01(Config.Empresa, numeroDocumento).FirstOrDefault()
            Dim empresa = New negEmpresa(Config.Empresa, Config.Usuario.Trim).fnConsulta(Config.Empresa)

            Dim dadosData As String

            ' The numeric fields are converted with CLng or CInt before formatting, so non-numeric
            ' stored text throws here and ends in the catch.
            Dim dadosCarta = New basDadosCartaCorrecaoEeletronica() With {.CodigoDeBarras0 = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<chNFe>.Value.Trim(),
                                                                      .DadosEndereco = empresa.Endereco.Trim(),
                                                                      .DadosBairro = empresa.Bairro.Trim(),
                                                                   .DadosCep = String.Format("{0:00000-000}", CLng(empresa.Cep.Trim())),
                                                                      .DadosEstado = empresa.Uf.Trim(),
                                                                      .DadosFoneFax = String.Format("{0:(###)}", CInt(empresa.Ddd1)) & String.Format("{0:######-####}", CLng(empresa.Telefone1)),
                                                                      .DadosInscricaoEstadual = empresa.Inscestad.Trim(),
                                                                      .DadosNomeRazaoSocial = empresa.Razsocial.ToUpper().Trim(),
                                                                      .DadosMunicipio = empresa.Cidade.ToUpper().Trim(),
                                                                .DadosCNPJCPF = String.Format("{0:##\.###\.###/####-##}", CLng(empresa.Cgc)),
                                                                      .DadosMODELO = 55,
                                                                      .DadosSERIE = documento.Serienf.Trim(),
                                                                      .DadosProtocolo = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<nProt>.Value.Trim(),
                                                                      .DadosNumero = documento.Numnf.Trim()
                                                                      }

            dadosData = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<DATAEMISSAO>.Value
            ' Takes characters 4–5, a slash, then characters 2–3, so a value laid out as ccyymmdd
            ' yields "mm/yy".
            dadosCarta.DadosMesAnoEmissao = dadosData.Substring(4, 2) & "/" & dadosData.Substring(2, 2)

            dadosCarta.DadosChaveAcesso = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<chNFe>.Value.Trim
            dadosCarta.DadosOrgao = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<cOrgao>.Value.Trim
            ' Only tpAmb "1" maps to PRODUÇÃO; any other value, including empty, maps to
            ' HOMOLOGAÇÃO.
            dadosCarta.DadosAmbiente = IIf(p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<tpAmb>.Value.Trim = "1", "PRODUÇÃO", "HOMOLOGAÇÃO")
            dadosCarta.DadosSequenciaDoEvento = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<SEQEVENTO>.Value.Trim
            dadosCarta.DadosStatus = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<cStat>.Value.Trim & " - " & p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<xMotivo>.Value.Trim
            ' The event time comes from the sent envelope (XMLENVIO), while the registration time
            ' below comes from the response; the T separator becomes a space in both.
            dadosCarta.DadosDataHoraEvento = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<XMLENVIO>.<envEvento>.<evento>.<infEvento>.<dhEvento>.Value.Trim.Replace("T", " ")
            dadosCarta.DadosDataHoraDoRegistro = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<dhRegEvento>.Value.Trim.Replace("T", " ")

            dadosCarta.DadosDataHoraImpressao = "DATA E HORA DA IMPRESSÃO: " & Now.ToString("dd/MM/yyyy HH:mm")

            ' The correction text is read from the sent event, not from the authority's response.
            dadosCarta.DadosDescricaoCorrecao = p_Xml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<XMLENVIO>.<envEvento>.<evento>.<infEvento>.<detEvento>.<xCorrecao>.Value.Trim

            ' Assigning to the function name is the only place a result is set, so an exception
            ' before this line returns Nothing.
            fnMontaCartaCartaCorrecao = dadosCarta

        Catch ex As Exception
            sa_glo_Componentes.NegLog.sbGravaLog(Config.Usuario, ex)

        End Try

    End Function


End Class
