' Builds the XML requests for electronic service invoices (NFSE) from repository data and routes
' each request to a provider-specific class chosen by the company's municipal code. It then writes
' the provider's answers back through the repository as status codes, lot numbers, receipt data
' and error text. fnEnviar sends each document as its own lot, sbRetorno later asks the provider
' which notes of those lots were processed, and sbCancelar or sbCancelarOff cancel notes;
' sbConfere marks notes as processed without asking the provider. Along that path the status
' written for a document moves through "10", "11", "12" and "3". The cancel methods keep the
' chosen reason in a shared field that sbCancelaDocumento reads, and the credentials set through
' the two properties are used only by the "4316907" branch.
Imports System.Xml
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes

''' <summary>
''' Each instance works for the single company given to the constructor; the repository, the
''' homologation flag and the cancellation reason are held per instance.
''' </summary>
Public Class NegNFSE_FrmNFSE

#Region " Declarações "
    ''' <summary>
    ''' Sent to the provider classes inside every Chaves block (send, lot query and cancel) as the
    ''' folder they work with.
    ''' </summary>
    Private Const c_CaminhoXml As String = "C:\Elroro\config\XmlNFSE\"

    ''' <summary>
    ''' Holds "SIM" or "NAO". It is fixed in the constructor, so a later change to the environment
    ''' setting reaches only new instances.
    ''' </summary>
    Private c_Homologacao As String
    ''' <summary>
    ''' Created in the constructor for the company in Empresa; every database read and status update
    ''' in this class goes through it.
    ''' </summary>
    Private Repositorio As RepNFE
    Private Empresa As Integer

    ''' <summary>
    ''' The user and password pair is filled only through UsuarioIss and SenhaIss and is read only
    ''' when the municipal code is "4316907".
    ''' </summary>
    Private strUsuarioIss As String
    Private strSenhaIss As String

    ''' <summary>
    ''' Set by sbCancelar and sbCancelarOff from the reason dialog and read by sbCancelaDocumento,
    ''' so a cancel method has to fill it before any document is cancelled.
    ''' </summary>
    Private objMotivo As basMotivoCancelamento
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Both the repository and the homologation flag depend on state read here, so a new instance
    ''' is needed to pick up another company or a changed environment setting.
    ''' </summary>
    Public Sub New(ByVal p_empresa As Integer)
        Empresa = p_empresa
        Repositorio = New RepNFE(Empresa)

        ' Val turns the setting into a number, so "1" gives "SIM", while "2", an empty string or
        ' any text that does not start with a digit gives "NAO".
        c_Homologacao = IIf(Val(Configuracao.Config.IN_TipoAmbienteNFe) = 1, "SIM", "NAO")
    End Sub

#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Trims the municipality before the repository lookup, so " X " and "X" find the same external
    ''' RPS counter.
    ''' </summary>
    Public Function fcConsultarRPSExterno(ByVal p_strMunicipio As String) As Long
        Try
            Return Repositorio.fcConsultarRPSExterno(p_strMunicipio.Trim())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Método que enviar documento para geração de Nota fiscal Eletrônica de Serviço
    Public Function fnEnviar(ByVal p_EntradaXml As XDocument) As String
        Dim strRetorno As String = ""
        Dim Documento As DataSet

        Dim i As Integer
        Dim y As Integer
        Dim j As Integer
        Dim strXmlEnvio As String
        Dim xmlEntradaMetodo As XDocument
        Dim xmlRetornoMetodo As XDocument
        Dim ItensDocumento As DataSet
        Dim ImpostosRetidosNFSE As basImpostosRetidos
        Dim dsDadosEmpresa As DataSet
        ' Starts at zero so the handlers below can tell whether a lot number was reserved before
        ' the failure; once set, it keeps the last lot used in the loop.
        Dim NumLote As Integer = 0
        Dim strData As String
        Dim strHora As String
        Dim StrMotivoErro As String

        Try

            ' Each Seq in ListaSeq becomes its own ENTRADA document with one RPS and its own lot,
            ' sent before the next Seq is read. A failure throws out of the loop, so the Seqs
            ' after it are not sent.
            For i = 0 To p_EntradaXml.Elements("ListaSeq").Elements("Seq").Count - 1
                strXmlEnvio = "<ENTRADA>"

                strXmlEnvio &= "<DADOS>"

                ' Company data and the lot header are read again on every pass;
                ' sbAtualizaHeaderLote near the end of the pass moves the header, so each pass
                ' gets a new NumLote.
                dsDadosEmpresa = Repositorio.fnBuscaDadosEmpresa()

                NumLote = Repositorio.fnBuscaHeaderLote()

                strXmlEnvio &= "<PrestadorServico>"
                ' Free-text fields such as names, streets, districts and cities go through
                ' fnLimpaCaracteres before being concatenated. Codes, numbers and e-mail are
                ' inserted as stored.
                strXmlEnvio &= "<RazaoSocial>" & Globais.fnLimpaCaracteres(dsDadosEmpresa.Tables(0).Rows(0).Item("RazSocial").ToString()) & "</RazaoSocial>"
                strXmlEnvio &= "<IdentificacaoPrestador>"
                strXmlEnvio &= "<Cnpj>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CGC").ToString & "</Cnpj>"
                strXmlEnvio &= "<InscricaoMunicipal>" & dsDadosEmpresa.Tables(0).Rows(0).Item("INSCMUN").ToString & "</InscricaoMunicipal> "
                strXmlEnvio &= "</IdentificacaoPrestador>"
                strXmlEnvio &= "<Endereco>"
                strXmlEnvio &= "<Endereco>" & Globais.fnLimpaCaracteres(dsDadosEmpresa.Tables(0).Rows(0).Item("Endereco").ToString) & "</Endereco>"
                strXmlEnvio &= "<Numero>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Numero").ToString & "</Numero>"
                strXmlEnvio &= "<Complemento>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Complemento").ToString() & "</Complemento>"
                strXmlEnvio &= "<Bairro>" & Globais.fnLimpaCaracteres(dsDadosEmpresa.Tables(0).Rows(0).Item("Bairro").ToString) & "</Bairro>"
                strXmlEnvio &= "<Cidade>" & Globais.fnLimpaCaracteres(dsDadosEmpresa.Tables(0).Rows(0).Item("Cidade").ToString) & "</Cidade>"
                strXmlEnvio &= "<CodCidade>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodCidade>"
                strXmlEnvio &= "<CodSIAFI>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CodSIAFI").ToString & "</CodSIAFI>"
                strXmlEnvio &= "<Estado>" & dsDadosEmpresa.Tables(0).Rows(0).Item("UF").ToString & "</Estado>"
                strXmlEnvio &= "<Cep>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CEP").ToString & "</Cep>"
                strXmlEnvio &= "</Endereco>"
                strXmlEnvio &= "<Contato>"
                ' Val removes leading zeros and anything after the digits, and the two numbers are
                ' joined as text, so DDD "011" and phone "12345678" give "1112345678".
                strXmlEnvio &= "<Telefone>" & Val(dsDadosEmpresa.Tables(0).Rows(0).Item("DDD1").ToString()) & Val(dsDadosEmpresa.Tables(0).Rows(0).Item("Telefone1").ToString()) & "</Telefone>"
                strXmlEnvio &= "<Email>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Email1").ToString() & "</Email>"
                strXmlEnvio &= "</Contato>"
                strXmlEnvio &= "</PrestadorServico>"

                ' The same NumLote appears here and again in Chaves, and it is saved on the
                ' document before sending so later replies can be matched to it.
                strXmlEnvio &= "<NumeroLote>" & NumLote & "</NumeroLote>"

                strXmlEnvio &= "<ListaRPS>"

                ' The Seq text has "." replaced by "," before conversion to Long; a plain integer
                ' such as "123" passes unchanged and loads that document.
                Documento = Repositorio.fnBuscaDocumento(CType(p_EntradaXml.Elements("ListaSeq").Elements("Seq")(i).Value.ToString.Replace(".", ","), Long))

                ' Only for these two municipal codes, the loaded row's NumRps is replaced with the
                ' repository's next external RPS sequential, and NumNF is made equal to it. The
                ' Numero written below therefore comes from that counter rather than from the
                ' stored NumNF.
                If dsDadosEmpresa.Tables(0).Rows(0).Item("CodIBGE") = "2111300" Or
                   dsDadosEmpresa.Tables(0).Rows(0).Item("CodIBGE") = "3170206" Then

                    Documento.Tables(0).Rows(0).Item("NumRps") = Repositorio.fcPegaProximoSequencialExternoRPS("SAO LUIS", Documento.Tables(0).Rows(0).Item("Seq"))
                    Documento.Tables(0).Rows(0).Item("NumNF") = Documento.Tables(0).Rows(0).Item("NumRps")

                End If

                strXmlEnvio &= "<RPS>"

                strXmlEnvio &= "<IdentificacaoRps>"
                strXmlEnvio &= "<Numero>" & Documento.Tables(0).Rows(0).Item("NumNF").ToString & "</Numero>"
                strXmlEnvio &= "<Serie>" & Documento.Tables(0).Rows(0).Item("SerieNF").ToString & "</Serie>"
                ' The RPS type is always sent as 1. The XML comment inside the string is legal
                ' markup and stays in the parsed document.
                strXmlEnvio &= "<Tipo>1</Tipo> <!--Tipo: 1 = RPS, 2 = Nota Fiscal Conjugada, 3 = Cupom -->"
                strXmlEnvio &= "<Seq>" & Documento.Tables(0).Rows(0).Item("Seq").ToString() & "</Seq>"
                strXmlEnvio &= "<DataRPS>" & Documento.Tables(0).Rows(0).Item("DtEmDoc").ToString & "</DataRPS>"
                strXmlEnvio &= "<Status>" & Documento.Tables(0).Rows(0).Item("STATUS").ToString & "</Status>"
                strXmlEnvio &= "</IdentificacaoRps>"

                strXmlEnvio &= "<TomadorServico>"
                strXmlEnvio &= "<RazaoSocial>" & Globais.fnLimpaCaracteres(Documento.Tables(0).Rows(0).Item("RazSocial").ToString()) & "</RazaoSocial>"
                strXmlEnvio &= "<IdentificacaoTomador>"
                strXmlEnvio &= "<CpfCnpj>"

                ' The CGCCPF value goes under Cpf only when FisJurid, trimmed and upper-cased, is
                ' "F". Any other value, including empty, goes under Cnpj.
                If Documento.Tables(0).Rows(0).Item("FisJurid").ToString().Trim.ToUpper() = "F" Then
                    strXmlEnvio &= "<Cpf>" & Documento.Tables(0).Rows(0).Item("CGCCPF").ToString & "</Cpf>"
                Else
                    strXmlEnvio &= "<Cnpj>" & Documento.Tables(0).Rows(0).Item("CGCCPF").ToString & "</Cnpj>"
                End If
                strXmlEnvio &= "</CpfCnpj>"
                strXmlEnvio &= "<InscricaoMunicipal>" & Documento.Tables(0).Rows(0).Item("InscMun").ToString & "</InscricaoMunicipal>"
                strXmlEnvio &= "</IdentificacaoTomador>"
                strXmlEnvio &= "<Endereco>"
                strXmlEnvio &= "<Endereco>" & Globais.fnLimpaCaracteres(Documento.Tables(0).Rows(0).Item("Endereco").ToString) & "</Endereco>"
                strXmlEnvio &= "<Numero>" & Documento.Tables(0).Rows(0).Item("numero").ToString & "</Numero>"
                strXmlEnvio &= "<Complemento>" & Documento.Tables(0).Rows(0).Item("Complemento").ToString & "</Complemento> "
                strXmlEnvio &= "<Bairro>" & Globais.fnLimpaCaracteres(Documento.Tables(0).Rows(0).Item("Bairro").ToString) & "</Bairro>"
                strXmlEnvio &= "<Cidade>" & Globais.fnLimpaCaracteres(Documento.Tables(0).Rows(0).Item("Cidade").ToString) & "</Cidade>"
                strXmlEnvio &= "<CodCidade>" & Documento.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodCidade>"
                strXmlEnvio &= "<CodSIAFI>" & Documento.Tables(0).Rows(0).Item("CODSIAFI").ToString & "</CodSIAFI>"
                strXmlEnvio &= "<Estado>" & Documento.Tables(0).Rows(0).Item("UF").ToString & "</Estado>"
                strXmlEnvio &= "<Cep>" & Documento.Tables(0).Rows(0).Item("Cep").ToString & "</Cep>"
                strXmlEnvio &= "</Endereco>"
                strXmlEnvio &= "<Contato>"
                strXmlEnvio &= "<Telefone>" & Documento.Tables(0).Rows(0).Item("Telefone").ToString & "</Telefone>"
                strXmlEnvio &= "<Email>" & Documento.Tables(0).Rows(0).Item("Email1").ToString & "</Email>"
                strXmlEnvio &= "</Contato>"
                strXmlEnvio &= "</TomadorServico>"

                'Consultar retenções no financeiro
                ImpostosRetidosNFSE = fnBuscaRetencao(Globais.fnToDbl(Documento.Tables(0).Rows(0).Item("VALTOTNOTA").ToString), CInt(Documento.Tables(0).Rows(0).Item("CODCLIENTE").ToString), "C", Documento.Tables(0).Rows(0).Item("DtEmDoc").ToString(), 1, Documento.Tables(0).Rows(0).Item("CODTIPODUP").ToString())

                '***********************************************
                'Deverá consultar no financeiro
                '***********************************************
                strXmlEnvio &= "<Servico>"
                ' The retentions used in this block come from fnBuscaRetencao. When the financial
                ' module is not queried, only the base value is set on that object, so the ISS
                ' retained value used below is whatever the new object holds by default.
                strXmlEnvio &= "<Valores>"
                ' Amounts are formatted and then have the decimal comma turned into a point, so a
                ' formatted "1234,50" is sent as "1234.50".
                strXmlEnvio &= "<ValorServicos>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALTOTPROD")).ToString().Replace(",", ".") & "</ValorServicos>"

                ' With the integrated, non-Gold configuration, IssRetido follows the financial
                ' data: 1 when the retained ISS is above zero, else 2. This is the same condition
                ' under which fnBuscaRetencao queries the financial module.
                If Configuracao.Config.IN_ElroroIntegrado.Trim.ToUpper() = "SIM" And
                   Configuracao.Config.IN_ElroroGold.Trim.ToUpper() = "NAO" Then
                    If Globais.fnFormataValor(ImpostosRetidosNFSE.ValorIssRetido) > 0 Then
                        strXmlEnvio &= "<IssRetido>1</IssRetido> <!--1 ou  2: 1 = SIM, 2 = NAO-->"
                    Else
                        strXmlEnvio &= "<IssRetido>2</IssRetido> <!--1 ou  2: 1 = SIM, 2 = NAO-->"
                    End If
                Else
                    ' Without that integration the flag follows the client instead. An individual
                    ' ("F") gives 2, a company in another city (exact text comparison with the
                    ' provider's city) gives 2, and a company in the same city gives 1.
                    If Documento.Tables(0).Rows(0).Item("FisJurid").ToString() = "F" Then
                        strXmlEnvio &= "<IssRetido>2</IssRetido> <!--1 ou  2: 1 = SIM, 2 = NAO-->"
                    Else
                        If Documento.Tables(0).Rows(0).Item("Cidade").ToString() <> dsDadosEmpresa.Tables(0).Rows(0).Item("Cidade").ToString() Then
                            strXmlEnvio &= "<IssRetido>2</IssRetido> <!--1 ou  2: 1 = SIM, 2 = NAO-->"
                        Else
                            strXmlEnvio &= "<IssRetido>1</IssRetido> <!--1 ou  2: 1 = SIM, 2 = NAO-->"
                        End If
                    End If
                End If

                ' When ISS was retained, the ISS value and rate come from the financial query;
                ' otherwise they come from the document's VALISS and AliqISS. In both cases
                ' BaseCalculo is VALTOTPROD and the net value is VALTOTNOTA.
                If ImpostosRetidosNFSE.ValorIssRetido > 0 Then
                    strXmlEnvio &= "<ValorIss>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorIssRetido).ToString().Replace(",", ".") & "</ValorIss>"
                    strXmlEnvio &= "<BaseCalculo>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALTOTPROD")).ToString().Replace(",", ".") & "</BaseCalculo>"
                    strXmlEnvio &= "<Aliquota>" & ImpostosRetidosNFSE.AliquotaIssRetido.ToString().Replace(",", ".") & "</Aliquota>"
                    strXmlEnvio &= "<ValorLiquidoNfse>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALTOTNOTA")).ToString().Replace(",", ".") & "</ValorLiquidoNfse>"
                Else
                    strXmlEnvio &= "<ValorIss>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALISS")).ToString().Replace(",", ".") & "</ValorIss>"
                    strXmlEnvio &= "<BaseCalculo>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALTOTPROD")).ToString().Replace(",", ".") & "</BaseCalculo>"
                    strXmlEnvio &= "<Aliquota>" & Documento.Tables(0).Rows(0).Item("AliqISS").ToString().Replace(",", ".") & "</Aliquota>"
                    strXmlEnvio &= "<ValorLiquidoNfse>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALTOTNOTA")).ToString().Replace(",", ".") & "</ValorLiquidoNfse>"
                End If

                ' The other retained taxes are always written, taken from the retention object
                ' whether or not the financial module was queried.
                strXmlEnvio &= "<ValorPis>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorPisRetido).ToString().Replace(",", ".") & "</ValorPis><!--Opcional-->"
                strXmlEnvio &= "<ValorCofins>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorCofinsRetido).ToString().Replace(",", ".") & "</ValorCofins><!--Opcional-->"
                strXmlEnvio &= "<ValorIr>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorIrRetido).ToString().Replace(",", ".") & "</ValorIr><!--Opcional-->"
                strXmlEnvio &= "<ValorInss>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorInssRetido).ToString().Replace(",", ".") & "</ValorInss><!--Opcional-->"
                strXmlEnvio &= "<ValorCsll>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorCsllRetido).ToString().Replace(",", ".") & "</ValorCsll><!--Opcional-->"
                strXmlEnvio &= "<AliquotaPis>" & ImpostosRetidosNFSE.AliquotaPisRetido.ToString().Replace(",", ".") & "</AliquotaPis><!--Opcional-->"
                strXmlEnvio &= "<AliquotaCofins>" & ImpostosRetidosNFSE.AliquotaCofinsRetido.ToString().Replace(",", ".") & "</AliquotaCofins><!--Opcional-->"
                strXmlEnvio &= "<AliquotaIr>" & ImpostosRetidosNFSE.AliquotaIrRetido.ToString().Replace(",", ".") & "</AliquotaIr><!--Opcional-->"
                strXmlEnvio &= "<AliquotaInss>" & ImpostosRetidosNFSE.AliquotaInssRetido.ToString().Replace(",", ".") & "</AliquotaInss><!--Opcional-->"
                strXmlEnvio &= "<AliquotaCsll>" & ImpostosRetidosNFSE.AliquotaCsllRetido.ToString().Replace(",", ".") & "</AliquotaCsll><!--Opcional-->"
                strXmlEnvio &= "<ValorDeducoes>" & Globais.fnFormataValor(ImpostosRetidosNFSE.ValorLiquidoRetencao).ToString().Replace(",", ".") & "</ValorDeducoes><!--Opcional-->"
                strXmlEnvio &= "<DescontoIncondicionado>" & Globais.fnFormataValor(Documento.Tables(0).Rows(0).Item("VALDESC")).ToString().Replace(",", ".") & "</DescontoIncondicionado><!--Opcional-->"
                strXmlEnvio &= "<DescontoCondicionado>0</DescontoCondicionado><!--Opcional-->"
                strXmlEnvio &= "<OutrasRetencoes>0</OutrasRetencoes><!--Opcional-->"
                strXmlEnvio &= "</Valores>"

                strXmlEnvio &= "<ListaItens>"

                ' Items are loaded with the same converted Seq as the document header.
                ItensDocumento = Repositorio.fnBuscaItensDocumento(CType(p_EntradaXml.Elements("ListaSeq").Elements("Seq")(i).Value.ToString.Replace(".", ","), Long))
                ' The list-level service code is taken from the first item row, so a document with
                ' no item rows fails on Rows(0) and the lot is marked with the error.
                strXmlEnvio &= "<ItemListaServico>" & ItensDocumento.Tables(0).Rows(0).Item("CodEquiv").ToString & "</ItemListaServico> <!--Código do tipo de serviço-->"
                strXmlEnvio &= "<CodigoTributacaoMunicipio>" & Documento.Tables(0).Rows(0).Item("CodCNAE").ToString & "</CodigoTributacaoMunicipio> <!--Código CNAE do municipio-->"
                ' Each item row becomes one Item element. The item rate and tax come from the
                ' PERCICMS and VALICMS columns and are sent as the ISS rate and value.
                For j = 0 To ItensDocumento.Tables(0).Rows.Count - 1
                    strXmlEnvio &= "<Item>"
                    ' Quantity is not passed through fnFormataValor; only its decimal comma is
                    ' replaced, so "2,5" is sent as "2.5".
                    strXmlEnvio &= "<Qtd>" & ItensDocumento.Tables(0).Rows(j).Item("QTDMAT").ToString.Replace(",", ".") & "</Qtd>"
                    strXmlEnvio &= "<Discriminacao>" & Globais.fnLimpaCaracteres(ItensDocumento.Tables(0).Rows(j).Item("DSCMAT").ToString) & "</Discriminacao> <!--Discriminação do serviço maximo de 700 caracteres-->"
                    strXmlEnvio &= "<ValorUnit>" & Globais.fnFormataValor(ItensDocumento.Tables(0).Rows(j).Item("VALITEM")).ToString.Replace(",", ".") & "</ValorUnit>"
                    strXmlEnvio &= "<Aliquota>" & ItensDocumento.Tables(0).Rows(j).Item("PERCICMS").ToString.Replace(",", ".") & "</Aliquota>"
                    strXmlEnvio &= "<ValorISS>" & Globais.fnFormataValor(ItensDocumento.Tables(0).Rows(j).Item("VALICMS")).ToString.Replace(",", ".") & "</ValorISS>"
                    strXmlEnvio &= "<ItemListaServico>" & ItensDocumento.Tables(0).Rows(j).Item("CodEquiv").ToString & "</ItemListaServico> <!--Código do tipo de serviço-->"
                    strXmlEnvio &= "</Item>"
                Next
                strXmlEnvio &= "</ListaItens>"

                strXmlEnvio &= "</Servico>"

                strXmlEnvio &= "</RPS>"

                'Atualiza status de apenas uma nota.
                Repositorio.sbAtualizarStatusNFE("10", CType(p_EntradaXml.Elements("ListaSeq").Elements("Seq")(i).Value.ToString.Replace(".", ","), Long))

                ' Status "10" and the lot number are stored on the document before the provider is
                ' called, so a document whose send fails still carries the lot that receives the
                ' error text.
                Repositorio.sbAtualizarNumLoteNFE(CStr(NumLote), CType(p_EntradaXml.Elements("ListaSeq").Elements("Seq")(i).Value.ToString.Replace(".", ","), Long))

                ' ListaRPS always holds exactly one RPS, since the loop closes it inside the same
                ' pass.
                strXmlEnvio &= "</ListaRPS>"

                strXmlEnvio &= "<Chaves>"
                ' Chaves tells the provider classes the environment, the working folder, the CNAE
                ' code, the lot and the municipal code; fnEnviarLoteNFSE picks the provider from
                ' CodIBGE.
                strXmlEnvio &= "<Homologacao>" & c_Homologacao & "</Homologacao>"
                strXmlEnvio &= "<CaminhoXML>" & c_CaminhoXml & "</CaminhoXML>"
                strXmlEnvio &= "<CodCNAE>" & Documento.Tables(0).Rows(0).Item("CodCNAE").ToString & "</CodCNAE>"
                strXmlEnvio &= "<NumLote>" & NumLote & "</NumLote>"
                strXmlEnvio &= "<CodIBGE>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodIBGE>"
                strXmlEnvio &= "</Chaves>"

                strXmlEnvio &= "</DADOS>"

                strXmlEnvio &= "</ENTRADA>"

                ' The header is advanced before the request is sent, so a send that fails still
                ' uses up this lot number and the next pass gets a fresh one.
                Repositorio.sbAtualizaHeaderLote()

                ' Parsing checks the concatenated string. A value in an uncleaned field that
                ' breaks the markup makes this throw, and the generic handler then records code
                ' "99" on this lot.
                xmlEntradaMetodo = XDocument.Parse(strXmlEnvio)

                ' The full request text is logged before sending, which also leaves a record when
                ' the provider call fails.
                NegLog.sbGravaLog(Configuracao.Config.Usuario, "XML Gerado: " & strXmlEnvio, "", "NegNFSE_frmNFSE", "fnEnviar", False, 0)

                ' The reply is read as RETORNO with STATUS, MENSAGEM and DADOS children. VB's
                ' Value on an element sequence gives the first element's text, or Nothing when no
                ' such element exists.
                xmlRetornoMetodo = fnEnviarLoteNFSE(xmlEntradaMetodo)

                ' An empty reply, such as the blank XDocument returned when credentials are
                ' missing, has no STATUS and stops here. The generic handler then records this
                ' message on the lot with code "99".
                If xmlRetornoMetodo.Elements("RETORNO").Elements("STATUS").Value Is Nothing Then
                    Throw New Exception("Erro no envio: o provedor não retornou nenhum status.")
                End If

                ' Any status other than "00" first stores the provider's own status and message on
                ' the lot. The exception thrown next is caught by the generic handler in this same
                ' Try, which overwrites the record with "99" and the "Erro no envio" text.
                If xmlRetornoMetodo.Elements("RETORNO").Elements("STATUS").Value.ToString.Trim() <> "00" Then
                    Repositorio.sbAtualizarErroLoteNFE(xmlRetornoMetodo.Elements("RETORNO").Elements("STATUS").Value.ToString.Trim(), xmlRetornoMetodo.Elements("RETORNO").Elements("MENSAGEM").Value.ToString(), NumLote, "")
                    Throw New Exception("Erro no envio: " & xmlRetornoMetodo.Elements("RETORNO").Elements("MENSAGEM").Value.ToString())
                End If

                ' Listed errors are shown and stored with code "99" but not thrown, so processing
                ' goes on to any accepted RPS and to the next Seq.
                If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Value IsNot Nothing Then
                    StrMotivoErro = ""

                    For y = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro").Count - 1
                        StrMotivoErro &= xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(y).Elements("Codigo").Value.ToString.Trim() & " - " & xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(y).Elements("Mensagem").Value.ToString.Trim() & vbNewLine
                    Next

                    ' All error lines are shown in one message, one "code - message" pair per
                    ' line.
                    MostraMsg.sbMsgOk("Ocorreram erros no envio: " & vbNewLine & StrMotivoErro, "NFSE", ImagemMsg.Alerta)

                    'Caso o tamanho da mensagem seja maior que o campo tem no banco, ajusta para inserir no campo.
                    If StrMotivoErro.Trim.Length > 255 Then
                        ' The column holds 255 characters, so a 300-character trimmed text keeps
                        ' only its first 255.
                        StrMotivoErro = StrMotivoErro.Trim.Substring(0, 255)
                    End If

                    ' The lot error is stored after the message box closes, so it is written only
                    ' once the user acknowledges the dialog.
                    Repositorio.sbAtualizarErroLoteNFE("99", StrMotivoErro, NumLote, "")

                End If

                ' Each accepted RPS is found by the Seq echoed in the reply, moved to status "11",
                ' and given the provider's RPS number, lot number, verification code and receipt
                ' date and time.
                If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNumRPS").Value IsNot Nothing Then
                    For y = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNumRPS").Elements("RPS").Count - 1
                        Repositorio.sbAtualizarStatusNFE("11", CType(xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNumRPS").Elements("RPS")(y).Elements("Seq").Value.ToString().Replace(".", ","), Long))
                        ' DataRecebimento is split at "T"; the part before it is parsed with CDate
                        ' and reformatted by fnConverterData for storage.
                        strData = xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("DataRecebimento").Value.ToString.Split("T"c)(0).Trim

                        strData = Globais.fnConverterData(CDate(strData))

                        ' The part after "T" has its colons removed, so "14:05:30" is stored as
                        ' "140530". A value without "T" makes index 1 fail and sends the lot to
                        ' the error handler.
                        strHora = xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("DataRecebimento").Value.ToString.Split("T"c)(1).Trim.Replace(":", "")
                        strHora = strHora.Trim
                        Repositorio.sbAtualizarEnvioNFE(xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNumRPS").Elements("RPS")(y).Elements("NumeroRPS").Value.ToString.Trim, xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("NumeroLote").Value.ToString.Trim, xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("CodVerificacao").Value.ToString.Trim, strData, strHora, CType(xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNumRPS").Elements("RPS")(y).Elements("Seq").Value.ToString.Replace(".", ","), Long))
                    Next
                End If

            Next
        Catch ex As BancoDados.ExcecaoBancoDados

            ' Only a lot that was already reserved gets the database error code and message. A
            ' failure while storing that error is swallowed so the original exception is the one
            ' rethrown.
            If NumLote <> 0 Then
                Try
                    Repositorio.sbAtualizarErroLoteNFE(CStr(ex.Codigo), ex.Mensagem, NumLote, "")
                Catch exErro As Exception

                End Try
            End If

            Throw ex
        Catch ex As Exception

            ' Same as above for any other exception, using the fixed code "99" and the exception
            ' message.
            If NumLote <> 0 Then
                Try
                    Repositorio.sbAtualizarErroLoteNFE("99", ex.Message, NumLote, "")
                Catch exErro As Exception

                End Try
            End If

            Throw ex
        End Try

        ' Callers get this value only when every Seq was processed without an exception.
        Return strRetorno
    End Function

    'Busca impostos retidos no financeiro
    Private Function fnBuscaRetencao(ByVal p_dblValorTotalNota As Double, ByVal p_intcodigoPart As Integer, ByVal p_StrTipoCad As String, ByVal p_strDataCompetencia As String, ByVal p_strNatTitulo As String, ByVal p_strCodTipoTitulo As String) As basImpostosRetidos
        ' Returns the retained taxes for one document value and participant. fnEnviar calls it
        ' with type "C", nature 1 and the document's title type.
        Dim ImpostosRetidosNFSE As New basImpostosRetidos
        Dim Retorno As String
        Dim xmlRetorno As XDocument

        Try
            ' The base value is set in every case, including when the financial module is not
            ' queried.
            ImpostosRetidosNFSE.ValorBaseRetencao = p_dblValorTotalNota

            'Consulta impostos retidos no financeiro
            If Configuracao.Config.IN_ElroroGold.Trim.ToUpper() = "NAO" And
               Configuracao.Config.IN_ElroroIntegrado.Trim.ToUpper() = "SIM" Then

                ' The financial module is called through a late-bound COM object. Each key and
                ' auxiliary value is added by name before Executa runs the remote method.
                Dim objFinanc As Object = CreateObject("zdlldom.clsdom")
                objFinanc.addchaves("grpempresa", Configuracao.Config.IN_EmpresaOrigem, 0)

                objFinanc.addchaves("empresa", Configuracao.Config.Empresa, 0)                   'EMPRESA
                objFinanc.addchaves("dtcomp", p_strDataCompetencia, 0)

                ' The note total is passed as the base for the financial module to compute the
                ' retentions.
                objFinanc.addchaves("valor", p_dblValorTotalNota, 0)                       'VALOR DO DOCUMENTO BASE (SE FOR UM DOCUMENTO)
                objFinanc.addchaves("codcaduni", "", 0)                                    'CODIGO DO "CADUNI"
                objFinanc.addchaves("codcad", p_intcodigoPart, 0)                          'CODIGO DO CADASTRO (FULANO,AGENT OU FORN)
                objFinanc.addchaves("tipo", p_StrTipoCad, 0)                               'TIPO A CONSULTAR
                objFinanc.addchaves("valinssabater", 0, 0)                                 'VALOR A QUAL SE QUER ABATER
                objFinanc.addchaves("nattitulo", p_strNatTitulo, 0)
                objFinanc.addchaves("codtptitulo", p_strCodTipoTitulo, 0)

                objFinanc.addaux("usuario", Trim(Configuracao.Config.Usuario), 0)
                objFinanc.addaux("tpretorno", "", 0)    ' | 0 - XML       1 - RECORDSET
                objFinanc.addaux("integrado", True, 0)

                ' The method, the object, the URL built from IN_ClsMaquina and the transaction
                ' must all be set before Executa, which returns a status-prefixed string.
                objFinanc.Metodo = "ConsultaTituloImpostosHttp"
                objFinanc.objeto = "zdllfin_titulo.clsfin_titulo"
                objFinanc.URL = "http://" + Configuracao.Config.IN_ClsMaquina + "/ada2000/componentes/serverxmlhttp.asp"
                objFinanc.Transacao = "Consulta"
                Retorno = objFinanc.Executa()

                ' The COM reference is released right after the call, before the reply is logged
                ' and parsed.
                objFinanc = Nothing

                NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno da Consulta do Financeiro - ConsultaTituloImpostosHttp - IP: " & Configuracao.Config.IN_ClsMaquina, Retorno, "NFE", "fnBuscaRetencao", False, 0)

                ' The first two characters are the result code. For "00", the three leading
                ' characters (code plus one separator) are dropped and the rest is parsed as XML.
                If Mid(Retorno, 1, 2) = "00" Then
                    xmlRetorno = XDocument.Parse(Retorno.Substring(3))

                    ' Each rate and value is read from the first TAB/REG record through fnToDbl.
                    ImpostosRetidosNFSE.AliquotaIssRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("PERCISS").Value)
                    ImpostosRetidosNFSE.ValorIssRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("VALISS").Value)

                    ImpostosRetidosNFSE.AliquotaInssRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("PERCINSS").Value)
                    ImpostosRetidosNFSE.ValorInssRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("VALINSS").Value)

                    ImpostosRetidosNFSE.AliquotaCsllRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("PERCCSLL").Value)
                    ImpostosRetidosNFSE.ValorCsllRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("VALCSLL").Value)

                    ' The income-tax pair is read from the PERCIMPOSTO and VALIMPOSTO columns.
                    ImpostosRetidosNFSE.AliquotaIrRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("PERCIMPOSTO").Value)
                    ImpostosRetidosNFSE.ValorIrRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("VALIMPOSTO").Value)

                    ImpostosRetidosNFSE.AliquotaPisRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("PERCPIS").Value)
                    ImpostosRetidosNFSE.ValorPisRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("VALPIS").Value)

                    ImpostosRetidosNFSE.AliquotaCofinsRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("PERCCOFINS").Value)
                    ImpostosRetidosNFSE.ValorCofinsRetido = Globais.fnToDbl(xmlRetorno.Elements("TAB").Elements("REG").Elements("VALCOFINS").Value)

                ElseIf Mid(Retorno, 1, 2) <> "01" Then
                    ' Code "01" leaves the object with only the base value, so the note is sent
                    ' without retentions. Any other code stops the send with the whole reply in
                    ' the message.
                    Throw New Exception("Erro no retorno da retenção de impostos, do financeiro: " & Retorno)
                End If
            End If
            ' Without the integrated, non-Gold configuration, this object carries only
            ' ValorBaseRetencao.
            Return ImpostosRetidosNFSE

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    'Método que processa o retorno do lote enviado, obtendo as notas que foram processadas
    Public Sub sbRetorno(ByVal p_EntradaXml As XDocument)

        ' Queries the provider once per distinct lot of the given documents and stores what each
        ' reply says. Errors are gathered across lots and thrown together at the end.
        Dim xmlEntradaMetodo As XDocument
        Dim xmlRetornoMetodo As XDocument
        Dim dsDadosEmpresa As DataSet
        Dim i As Integer
        Dim y As Integer = 0
        Dim z As Integer
        Dim dsRetornoLotes As DataSet
        Dim strMotivoErro As String
        Dim intSeqNFE As Long
        Dim StrMotivoErroLote As String
        Dim strCodigoErro As String = ""

        Try

            ' Company data is read once and reused for every lot's request.
            dsDadosEmpresa = Repositorio.fnBuscaDadosEmpresa()

            ' Lots are taken from the repository's distinct-lot query on the input, so several
            ' documents sharing a lot cause only one provider query.
            dsRetornoLotes = Repositorio.fnBuscaLotesDistintos(p_EntradaXml)

            strMotivoErro = ""

            ' Each lot has its own Try, so a failing lot is recorded and logged, and the remaining
            ' lots are still queried.
            For i = 0 To dsRetornoLotes.Tables(0).Rows.Count - 1
                Try
                    'Inicializado para buscar o lote que está sendo executado pelo for principal.
                    y = CInt(dsRetornoLotes.Tables(0).Rows(i).Item("idlote").ToString.Trim())

                    ' The request carries the lot's receipt number, date, time and count of notes.
                    ' QtdNotas goes through CInt and back to text, so "003" is sent as "3" and
                    ' non-numeric text fails this lot.
                    xmlEntradaMetodo = XDocument.Parse(
                        "<ENTRADA>" &
                            "<DADOS>" &
                                "<Chaves>" &
                                     "<Homologacao>" & c_Homologacao & "</Homologacao>" &
                                     "<CaminhoXML>" & c_CaminhoXml & "</CaminhoXML>" &
                                     "<CodCNAE></CodCNAE>" &
                                     "<NumLote>" & CStr(y) & "</NumLote>" &
                                     "<NumRec>" & dsRetornoLotes.Tables(0).Rows(i).Item("NumRec").ToString().Trim() & "</NumRec>" &
                                     "<DataNFE>" & dsRetornoLotes.Tables(0).Rows(i).Item("DataNFE").ToString().Trim() & "</DataNFE>" &
                                     "<HoraNFE>" & dsRetornoLotes.Tables(0).Rows(i).Item("HoraNFE").ToString().Trim() & "</HoraNFE>" &
                                     "<QtdNotas>" & CStr(CInt(dsRetornoLotes.Tables(0).Rows(i).Item("QtdNotas").ToString().Trim())) & "</QtdNotas>" &
                                     "<CodIBGE>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodIBGE>" &
                                "</Chaves>" &
                                "<PrestadorServico>" &
                                    "<RazaoSocial>" & dsDadosEmpresa.Tables(0).Rows(0).Item("RazSocial").ToString() & "</RazaoSocial>" &
                                    "<IdentificacaoPrestador>" &
                                         "<Cnpj>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CGC").ToString & "</Cnpj>" &
                                         "<InscricaoMunicipal>" & dsDadosEmpresa.Tables(0).Rows(0).Item("INSCMUN").ToString & "</InscricaoMunicipal> " &
                                     "</IdentificacaoPrestador>" &
                                     "<Endereco>" &
                                         "<Endereco>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Endereco").ToString & "</Endereco>" &
                                         "<Numero>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Numero").ToString & "</Numero>" &
                                         "<Complemento>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Complemento").ToString & "</Complemento>" &
                                         "<Bairro>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Bairro").ToString & "</Bairro>" &
                                         "<Cidade>" & dsDadosEmpresa.Tables(0).Rows(0).Item("Cidade").ToString & "</Cidade>" &
                                         "<CodCidade>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodCidade>" &
                                         "<CodSIAFI>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CodSIAFI").ToString & "</CodSIAFI>" &
                                         "<Estado>" & dsDadosEmpresa.Tables(0).Rows(0).Item("UF").ToString & "</Estado>" &
                                         "<Cep>" & dsDadosEmpresa.Tables(0).Rows(0).Item("CEP").ToString & "</Cep>" &
                                     "</Endereco>" &
                                  "</PrestadorServico>" &
                              "</DADOS>" &
                           "</ENTRADA>"
                       )

                    ' fnConsultaLoteNFSE wraps every failure in a plain Exception, so a database
                    ' error raised inside it reaches the generic handler below and is stored with
                    ' code "99".
                    xmlRetornoMetodo = fnConsultaLoteNFSE(xmlEntradaMetodo)

                    ' The full reply is logged before any part of it is read.
                    NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno XML", xmlRetornoMetodo.ToString(), "NFE", "sbRetorno", False, 346)

                    ' The provider's NadaProcessado text is assigned to strMotivoErro, replacing
                    ' the messages gathered so far, and it is thrown at the end unless it is
                    ' blank.
                    If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("NadaProcessado").Value IsNot Nothing Then
                        strMotivoErro = xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("NadaProcessado").Value.ToString().Trim()
                    End If

                    'Atualização das NFES com dados de recebimento, verificação e status
                    If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Value IsNot Nothing Then
                        For z = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE").Count - 1
                            ' The local document is found by lot number plus the RPS number echoed
                            ' by the provider.
                            intSeqNFE = Repositorio.fnBuscaSeqNFE(y, xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE")(z).Elements("IndentificacaoRPS").Elements("Numero").Value.ToString.Trim)

                            ' Status "12" is written with the NFSE number and verification code;
                            ' sbCancelaDocumento writes this same value back when a local
                            ' cancellation fails.
                            Repositorio.sbAtualizarStatusNFE("12", intSeqNFE)
                            Repositorio.sbAtualizarRecebimentoNFE(xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE")(z).Elements("IndentificacaoNFSE").Elements("Numero").Value.ToString.Trim, xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE")(z).Elements("IndentificacaoNFSE").Elements("CodVerificacao").Value.ToString.Trim, intSeqNFE)

                        Next
                    End If

                    'Atualização das NFES com Erro
                    If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Value IsNot Nothing Then
                        ' The lot's stored text holds only this lot's errors, while strMotivoErro
                        ' also prefixes each line with the lot id for the final exception.
                        StrMotivoErroLote = ""

                        For z = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro").Count - 1
                            strMotivoErro &= "Erro no lote " & y & ": " & xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(z).Elements("Codigo").Value.ToString().Trim() & " - " & xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(z).Elements("Mensagem").Value.ToString().Trim() & vbNewLine
                            StrMotivoErroLote &= xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(z).Elements("Codigo").Value.ToString().Trim() & " - " & xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(z).Elements("Mensagem").Value.ToString().Trim() & vbNewLine
                            strCodigoErro = xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(z).Elements("Codigo").Value.ToString().Trim()
                        Next
                        ' The stored error code is the code of the last error in the list.
                        Repositorio.sbAtualizarErroLoteNFE("99", StrMotivoErroLote, y, strCodigoErro)

                    End If

                Catch excErroLote As BancoDados.ExcecaoBancoDados
                    ' A database failure is stored with its own code; any other failure is stored
                    ' with "99". Both add a line to the final message and log the exception and
                    ' the text gathered so far.
                    Repositorio.sbAtualizarErroLoteNFE(CStr(excErroLote.Codigo), excErroLote.Mensagem, y, "")
                    strMotivoErro &= "Erro no lote " & y & ": " & CStr(excErroLote.Codigo) & " - " & excErroLote.Mensagem & vbNewLine

                    NegLog.sbGravaLog(Configuracao.Config.Usuario, excErroLote)
                    NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno XML", strMotivoErro.ToString(), "NFE", "sbRetorno", False, 399)
                Catch excErroLote As Exception
                    Repositorio.sbAtualizarErroLoteNFE("99", excErroLote.Message, y, "")
                    strMotivoErro &= "Erro no lote " & y & ": " & excErroLote.Message & vbNewLine

                    NegLog.sbGravaLog(Configuracao.Config.Usuario, excErroLote)
                    NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno XML", strMotivoErro.ToString(), "NFE", "sbRetorno", False, 399)
                End Try
            Next

            ' Raised only after all lots were handled, so a thrown message can mix several lots,
            ' each line beginning "Erro no lote" and its id.
            If strMotivoErro.Trim() <> "" Then
                Throw New Exception(strMotivoErro)
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    'Método para cancelar
    Public Sub sbCancelar(ByVal p_EntradaXml As XDocument)

        ' Cancels the given documents with the provider in one request, then cancels each
        ' confirmed document locally with the reason the user picks.
        Dim dsDadosEmp As DataSet
        Dim xmlEntradaMetodo As XDocument
        Dim xmlRetornoMetodo As XDocument
        Dim strXmlEnvio As String
        Dim i As Integer
        Dim y As Integer
        Dim strMotivoErro As String
        Dim intSeqNFE As Long
        Dim ds As DataSet

        ' Company data is read outside the Try, so a failure here reaches the caller directly.
        dsDadosEmp = Repositorio.fnBuscaDadosEmpresa()

        Try

            ' Cleared first so a reason from an earlier call is not reused when the dialog returns
            ' none.
            objMotivo = Nothing

            Dim frmConsultaMotivoCancelamento As New frmConsultaMotivoCancelamento(CInt(Configuracao.Config.IN_EmpresaOrigem), Configuracao.Config.Usuario)
            ' The dialog is modal; MotivoSelecionado is read after it closes and stays Nothing
            ' when no reason was chosen.
            frmConsultaMotivoCancelamento.ShowDialog()
            frmConsultaMotivoCancelamento.Dispose()
            objMotivo = frmConsultaMotivoCancelamento.MotivoSelecionado

            ' Without a reason the method only warns and returns, so nothing is sent and no status
            ' changes.
            If objMotivo Is Nothing Then
                MostraMsg.sbMsgOk("Favor selecionar um motivo para o cancelamento", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Erro)
                Return
            End If

            ' One request carries the provider data and an NFSE entry for every Seq, each with its
            ' number and verification code from the repository.
            strXmlEnvio = "<ENTRADA>"

            strXmlEnvio &= "<DADOS>"

            strXmlEnvio &= "<Chaves>"
            strXmlEnvio &= "<Homologacao>" & c_Homologacao & "</Homologacao>"
            strXmlEnvio &= "<CaminhoXML>" & c_CaminhoXml & "</CaminhoXML>"
            strXmlEnvio &= "<CodCNAE></CodCNAE>"
            strXmlEnvio &= "<CodIBGE>" & dsDadosEmp.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodIBGE>"
            strXmlEnvio &= "</Chaves>"
            strXmlEnvio &= "<PrestadorServico>"
            strXmlEnvio &= "<RazaoSocial>" & dsDadosEmp.Tables(0).Rows(0).Item("RazSocial").ToString() & "</RazaoSocial>"
            strXmlEnvio &= "<IdentificacaoPrestador>"
            strXmlEnvio &= "<Cnpj>" & dsDadosEmp.Tables(0).Rows(0).Item("CGC").ToString & "</Cnpj>"
            strXmlEnvio &= "<InscricaoMunicipal>" & dsDadosEmp.Tables(0).Rows(0).Item("INSCMUN").ToString & "</InscricaoMunicipal> "
            strXmlEnvio &= "</IdentificacaoPrestador>"
            strXmlEnvio &= "<Endereco>"
            strXmlEnvio &= "<Endereco>" & dsDadosEmp.Tables(0).Rows(0).Item("Endereco").ToString & "</Endereco>"
            strXmlEnvio &= "<Numero>" & dsDadosEmp.Tables(0).Rows(0).Item("Numero").ToString() & "</Numero>"
            strXmlEnvio &= "<Complemento>" & dsDadosEmp.Tables(0).Rows(0).Item("Complemento").ToString & "</Complemento>"
            strXmlEnvio &= "<Bairro>" & dsDadosEmp.Tables(0).Rows(0).Item("Bairro").ToString & "</Bairro>"
            strXmlEnvio &= "<Cidade>" & dsDadosEmp.Tables(0).Rows(0).Item("Cidade").ToString & "</Cidade>"
            strXmlEnvio &= "<CodCidade>" & dsDadosEmp.Tables(0).Rows(0).Item("CodIBGE").ToString & "</CodCidade>"
            strXmlEnvio &= "<CodSIAFI>" & dsDadosEmp.Tables(0).Rows(0).Item("CodSIAFI").ToString & "</CodSIAFI>"
            strXmlEnvio &= "<Estado>" & dsDadosEmp.Tables(0).Rows(0).Item("UF").ToString & "</Estado>"
            strXmlEnvio &= "<Cep>" & dsDadosEmp.Tables(0).Rows(0).Item("CEP").ToString & "</Cep>"
            strXmlEnvio &= "</Endereco>"
            strXmlEnvio &= "</PrestadorServico>"

            strXmlEnvio &= "<ListaNFSE>"

            For i = 0 To p_EntradaXml.Elements("ListaSeq").Elements("Seq").Count - 1
                ds = Repositorio.fnBuscaDadosCancelamento(p_EntradaXml.Elements("ListaSeq").Elements("Seq")(i).Value.ToString())
                strXmlEnvio &= "<NFSE>"
                strXmlEnvio &= "<NumeroNFSE>" & ds.Tables(0).Rows(0).Item("numnfe").ToString().Trim() & "</NumeroNFSE>"
                strXmlEnvio &= "<CodVerificacao>" & ds.Tables(0).Rows(0).Item("NumProOK").ToString().Trim() & "</CodVerificacao>"

                ' The reason sent to the provider is the stored Descricao, or "Erro" when it is
                ' blank; the reason chosen in the dialog is used only for the local cancellation.
                If ds.Tables(0).Rows(0).Item("Descricao").ToString().Trim() <> "" Then
                    strXmlEnvio &= "<MotCancelamento>" & ds.Tables(0).Rows(0).Item("Descricao").ToString().Trim() & "</MotCancelamento>"
                Else
                    strXmlEnvio &= "<MotCancelamento>Erro</MotCancelamento>"
                End If

                strXmlEnvio &= "</NFSE>"
            Next

            strXmlEnvio &= "</ListaNFSE>"

            strXmlEnvio &= "</DADOS>"

            strXmlEnvio &= "</ENTRADA>"

            xmlEntradaMetodo = XDocument.Parse(strXmlEnvio)

            ' In homologation for the two codes handled by fnCancelarNFSE, the reply has an empty
            ' DADOS, so none of the loops below find anything.
            xmlRetornoMetodo = fnCancelarNFSE(xmlEntradaMetodo)

            ' Each NFSE confirmed as cancelled is looked up by its number, set to status "3",
            ' cancelled locally, and given the cancellation verification code.
            For y = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE").Count - 1
                intSeqNFE = Repositorio.fnBuscaSeqNFE(xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE")(y).Elements("IndentificacaoNFSE").Elements("Numero").Value.ToString.Trim)
                ' Status "3" is written before the local cancellation; if that fails,
                ' sbCancelaDocumento sets status "12" again and throws, leaving the later notes of
                ' this reply untouched.
                Repositorio.sbAtualizarStatusNFE("3", intSeqNFE)

                'Cancela o documento no elroro.
                sbCancelaDocumento(CInt(intSeqNFE))

                Repositorio.sbAtualizaCancelamento(CStr(intSeqNFE), xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").Elements("NFSE")(y).Elements("IndentificacaoNFSE").Elements("CodVerificacao").Value.ToString.Trim)
                ' The confirmation appears once for each cancelled note.
                MostraMsg.sbMsgOk("Nota(s) cancelada(s).", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Informacao)
            Next

            ' Notes the provider reports as already cancelled get the same local treatment as
            ' notes cancelled now, using the CodigoVerificacao element of the alert.
            If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaAlerta").Value IsNot Nothing Then

                For y = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaAlerta").Elements("JaCancelada").Count - 1
                    intSeqNFE = Repositorio.fnBuscaSeqNFE(xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaAlerta").Elements("JaCancelada")(y).Elements("Numero").Value.ToString.Trim)
                    Repositorio.sbAtualizarStatusNFE("3", intSeqNFE)

                    'Cancela o documento no elroro.
                    sbCancelaDocumento(CInt(intSeqNFE))

                    Repositorio.sbAtualizaCancelamento(CStr(intSeqNFE), xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaAlerta").Elements("JaCancelada")(y).Elements("CodigoVerificacao").Value.ToString.Trim)
                    MostraMsg.sbMsgOk("Nota(s) cancelada(s).", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Informacao)
                Next
            End If

            ' Errors are thrown only after confirmed and already-cancelled notes were handled, so
            ' a partly failed request still leaves those notes cancelled.
            If xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Value IsNot Nothing Then
                strMotivoErro = ""
                For y = 0 To xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro").Count - 1
                    strMotivoErro &= xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(y).Elements("Codigo").Value.ToString().Trim() & " - " & xmlRetornoMetodo.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").Elements("Erro")(y).Elements("Mensagem").Value.ToString().Trim() & vbNewLine
                Next

                If strMotivoErro.Trim() <> "" Then
                    Throw New Exception(strMotivoErro)
                End If

            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    'Método para cancelamento sem integração com o pvh
    Public Sub sbCancelarOff(ByVal p_xmlEntrada As XDocument)
        ' Cancels documents locally without calling a provider, after the same reason dialog as
        ' sbCancelar.
        Dim i As Integer
        Dim intSeq As Long

        Try
            objMotivo = Nothing
            Dim frmConsultaMotivoCancelamento As New frmConsultaMotivoCancelamento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            frmConsultaMotivoCancelamento.ShowDialog()
            frmConsultaMotivoCancelamento.Dispose()
            objMotivo = frmConsultaMotivoCancelamento.MotivoSelecionado

            ' Without a reason only the warning is shown, and no document is touched.
            If objMotivo IsNot Nothing Then
                ' The Seq text converts implicitly to Long. For each document, status "3" is
                ' written, the document is cancelled locally, and a confirmation is shown, one
                ' document at a time.
                For i = 0 To p_xmlEntrada.Elements("ListaSeq").Elements("Seq").Count - 1

                    'Sequencial do documento no elroro.
                    intSeq = p_xmlEntrada.Elements("ListaSeq").Elements("Seq")(i).Value.ToString()

                    'Pega o numero da nota.
                    Repositorio.fnBuscaNumNF(intSeq)

                    'Atualiza a nota com o status da NFE de cancelado, 3.
                    Repositorio.sbAtualizarStatusNFE("3", intSeq)

                    'Cancela o documento no elroro.
                    sbCancelaDocumento(CInt(intSeq))

                    'Mostrar msg de sucesso.
                    MostraMsg.sbMsgOk("Nota(s) cancelada(s).", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Informacao)
                Next
            Else
                'Caso usuario não selecione motivo, avisa na tela.
                MostraMsg.sbMsgOk("Favor selecionar um motivo para o cancelamento", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Erro)
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Cancela o documento no elroro.
    Private Sub sbCancelaDocumento(ByVal p_intSeq As Integer)
        ' Cancels one document through a late-bound COM object, passing the company code, the
        ' sequential and the code of the reason in objMotivo.
        Dim objDFEnt As Object
        Dim strRetorno As String
        Dim codEmpresa As Short
        Dim seqDoc As Integer
        Dim codMotivo As Short

        Try

            'Cancela a nota na impressora.
            objDFEnt = CreateObject("zoleemf.emissao")

            codEmpresa = Configuracao.Config.IN_CodEmpresa
            seqDoc = p_intSeq
            ' objMotivo must have been set by sbCancelar or sbCancelarOff; it is only read here.
            codMotivo = objMotivo.Codigo

            ' The reply starts with a two-character code, "00" meaning success, followed by one
            ' separator and a message.
            strRetorno = objDFEnt.fnCancelarDocumentoExterno(codEmpresa, seqDoc, codMotivo)

            If strRetorno.Substring(0, 2) <> "00" Then
                ' Callers write status "3" before calling here, so on failure the status goes back
                ' to "12" and the text after the first three characters becomes the error.
                Repositorio.sbAtualizarStatusNFE("12", p_intSeq)
                Throw New Exception("Erro ao cancelar documento: " & strRetorno.Substring(3))

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    'Método para pesquisa os documentos enviados para a nota fiscal eletronica
    Public Function fnPesquisar(ByVal p_DataInicial As String, ByVal p_DataFinal As String, ByVal p_blnNotasOk As Boolean) As XDocument
        ' Lists the documents returned by the pending query for the period and flag as a ListaNFSE
        ' document, one NFSE element per row.
        Dim xmlRetorno As XDocument
        Dim dsDadosDoc As DataSet
        Dim i As Integer
        Dim strRetorno As String

        Try
            dsDadosDoc = Repositorio.fnConsultaNFSE_Pendentes(p_DataInicial, p_DataFinal, p_blnNotasOk)

            strRetorno = "<ListaNFSE>"

            For i = 0 To dsDadosDoc.Tables(0).Rows.Count - 1

                strRetorno &= "<NFSE>"
                strRetorno &= "<NumDoc>" & dsDadosDoc.Tables(0).Rows(i).Item("Seq").ToString & "</NumDoc>"
                strRetorno &= "<NumNFE>" & dsDadosDoc.Tables(0).Rows(i).Item("NumNFE").ToString & "</NumNFE>"
                strRetorno &= "<NumNF>" & dsDadosDoc.Tables(0).Rows(i).Item("NumNF").ToString & "</NumNF>"
                strRetorno &= "<Data>" & dsDadosDoc.Tables(0).Rows(i).Item("DtEmDoc").ToString & "</Data>"
                strRetorno &= "<StatusNF>" & dsDadosDoc.Tables(0).Rows(i).Item("SttrNFE").ToString & "</StatusNF>"
                strRetorno &= "<StatusDoc>" & dsDadosDoc.Tables(0).Rows(i).Item("STATUS").ToString & "</StatusDoc>"
                strRetorno &= "<NumLote>" & dsDadosDoc.Tables(0).Rows(i).Item("IdLote").ToString & "</NumLote>"
                strRetorno &= "<NumProtocolo>" & dsDadosDoc.Tables(0).Rows(i).Item("NumProOK").ToString & "</NumProtocolo>"
                ' The error text has "<" turned into "|" and then "&" escaped, so "a<b & c"
                ' becomes "a|b &amp; c"; the client name gets only the "&" escaping.
                strRetorno &= "<Mensagem>" & dsDadosDoc.Tables(0).Rows(i).Item("MsgErro").ToString.Replace("<", "|").Replace("&", "&amp;") & "</Mensagem>"
                strRetorno &= "<Cliente>" & dsDadosDoc.Tables(0).Rows(i).Item("NOMEFC").ToString.Replace("&", "&amp;") & "</Cliente>"
                strRetorno &= "<StatusErro>" & dsDadosDoc.Tables(0).Rows(i).Item("SttrErro").ToString & "</StatusErro>"
                strRetorno &= "</NFSE>"

            Next

            strRetorno &= "</ListaNFSE>"

            ' Parsing the built string gives the XDocument returned to the caller.
            xmlRetorno = XDocument.Parse(strRetorno)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' No rows produce an empty ListaNFSE instead of an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A plain empty root lets callers read zero NFSE children.
                xmlRetorno = New XDocument(New XElement("ListaNFSE", ""))
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return xmlRetorno
    End Function

    ''' <summary>
    ''' Marks each given document as processed without asking a provider: status "12", its own
    ''' number as the NFSE number, and a blank verification code.
    ''' </summary>
    Public Sub sbConfere(ByVal p_xmlEntrada As XDocument)

        Dim i As Integer
        Dim intSeq As Long
        Dim strNumNF As String

        Try

            For i = 0 To p_xmlEntrada.Elements("ListaSeq").Elements("Seq").Count - 1
                intSeq = p_xmlEntrada.Elements("ListaSeq").Elements("Seq")(i).Value.ToString()
                ' The number stored as the NFSE number is the document's note number from the
                ' repository.
                strNumNF = Repositorio.fnBuscaNumNF(intSeq)

                Repositorio.sbAtualizarStatusNFE("12", intSeq)
                Repositorio.sbAtualizarRecebimentoNFE(strNumNF, "", intSeq)
            Next

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Picks the provider class from Chaves/CodIBGE and returns its reply to the lot send, or an
    ''' empty XDocument in one case below.
    ''' </summary>
    Public Function fnEnviarLoteNFSE(ByVal p_EntradaXml As XDocument) As XDocument
        Dim xmlRetorno As XDocument
        Dim Metodo

        Try

            xmlRetorno = New XDocument()

            ' A missing CodIBGE element gives Nothing and is rejected as invalid input; an unknown
            ' code is rejected as an unsupported municipality.
            If p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value IsNot Nothing Then
                Select Case p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value.ToString()
                    Case "4316907" 'Brasil
                        ' For this code the UsuarioIss and SenhaIss properties must be set to
                        ' non-blank values; otherwise nothing is sent and the empty document
                        ' returned makes fnEnviar throw for lack of a STATUS.
                        If strUsuarioIss.Trim() <> "" And strSenhaIss.Trim() <> "" Then
                            Metodo = New NegNFSE_ViaIssNet(strUsuarioIss, strSenhaIss, 15)
                            xmlRetorno = Metodo.fnEnviar(p_EntradaXml)
                        End If

                    ' Both codes use the same class, built with the code itself. The Homologacao
                    ' key, compared as "SIM" after trimming and upper-casing, chooses the
                    ' environment.
                    Case "2111300", "3170206"
                        'SAO LUIS - MARANHÃO
                        'Uberlandia
                        'Lei 2.911 de 29/12/2017
                        'Java invocado para gerar o XML do municipio de UBERLANDIA.
                        Metodo = New negNFSE_SaoLuis(p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value.ToString)
                        If p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("Homologacao").Value.ToString.ToUpper.Trim = "SIM" Then
                            xmlRetorno = Metodo.fnEnviarLoteNFSE(p_EntradaXml, True)
                        Else
                            xmlRetorno = Metodo.fnEnviarLoteNFSE(p_EntradaXml, False)
                        End If

                    Case Else
                        Throw New Exception("Municipio Nao suportado")

                End Select
            Else
                Throw New Exception("Xml de entrada inválido.")
            End If

            Return xmlRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Routes the lot query by CodIBGE the same way as the send and returns the provider's reply,
    ''' which sbRetorno reads as RETORNO/DADOS.
    ''' </summary>
    Public Function fnConsultaLoteNFSE(ByVal p_EntradaXml As XDocument) As XDocument
        Dim xmlRetorno As XDocument
        Dim NegNFSEIssNet
        Dim MetNFSE_SaoLuis


        Try

            If p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value IsNot Nothing Then

                Select Case p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value.ToString()
                    Case "4316907" 'Brasil
                        ' Unlike the send, this branch does not check the credentials before
                        ' creating the provider class.
                        NegNFSEIssNet = New NegNFSE_ViaIssNet(strUsuarioIss, strSenhaIss, 15)
                        xmlRetorno = NegNFSEIssNet.fnBuscaLoteNFSE(p_EntradaXml)

                    Case "2111300", "3170206"
                        'SAO LUIS - MARANHÃO
                        'Uberlandia
                        'Lei 2.911 de 29/12/2017
                        'Java invocado para gerar o XML do municipio de UBERLANDIA.
                        MetNFSE_SaoLuis = New negNFSE_SaoLuis(p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value)
                        xmlRetorno = MetNFSE_SaoLuis.fnBuscaLoteNFSE(p_EntradaXml)

                    Case Else
                        Throw New Exception("Municipio não suportado.")
                End Select
            Else
                Throw New Exception("Dados Incorretos: Codigo chave CodIBGE.")
            End If

            Return xmlRetorno

        Catch ex As Exception
            ' Only the message is kept, so callers always receive a plain Exception whatever the
            ' original type was.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Routes cancellation by CodIBGE. Only the two codes sharing one class can cancel, and only
    ''' outside homologation.
    ''' </summary>
    Public Function fnCancelarNFSE(ByVal p_EntradaXml As XDocument) As XDocument
        Dim xmlRetorno As XDocument
        Dim Metodo As negNFSE_SaoLuis
        Dim strPrefeitura As String

        Try

            If p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value IsNot Nothing Then

                strPrefeitura = p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value.ToString()
                Select Case (strPrefeitura)

                    ' For this code cancellation always fails with an exception.
                    Case "4316907"
                        'RIO GRANDE DO SUL - CAMAQUA
                        Throw New Exception("Municipio Sem Cancelamento.")

                    Case "2111300", "3170206"
                        'SAO LUIS - MARANHÃO
                        'Uberlandia
                        'Lei 2.911 de 29/12/2017
                        'Java invocado para gerar o XML do municipio de UBERLANDIA.
                        If p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("Homologacao").Value.ToString.ToUpper.Trim <> "SIM" Then
                            ' Outside homologation the class is built with the municipal code and
                            ' its reply is returned as is.
                            Metodo = New negNFSE_SaoLuis(p_EntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("CodIBGE").Value.ToString)
                            xmlRetorno = Metodo.fnCancelarNFSE(p_EntradaXml)

                        Else
                            ' In homologation the user is warned and a local reply with status
                            ' "22" and an empty DADOS is returned, so sbCancelar changes nothing
                            ' and raises no error.
                            MostraMsg.sbMsgOk("Não há Cancelamento em homologação para São Luis.", "NFSE", ImagemMsg.Erro)
                            xmlRetorno = New XDocument(New XElement("RETORNO", New XElement("DADOS", ""), New XElement("STATUS", "22"), New XElement("MENSAGEM", "Não há Cancelamento em homologação para São Luis")))
                        End If

                    Case Else
                        Throw New Exception("Municipio não suportado.")
                End Select
            Else
                Throw New Exception("Dados Incorretos: Codigo chave CodIBGE.")
            End If

            Return xmlRetorno
        Catch ex As Exception
            ' As in the lot query, any failure reaches callers as a plain Exception with the
            ' original message only.
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Needed only before sending or querying lots for code "4316907"; the send branch checks that
    ''' it is non-blank.
    ''' </summary>
    Public Property UsuarioIss As String
        Get
            Return strUsuarioIss
        End Get
        Set(ByVal value As String)
            strUsuarioIss = value
        End Set
    End Property

    ''' <summary>
    ''' Paired with UsuarioIss and passed with it to the provider class for code "4316907".
    ''' </summary>
    Public Property SenhaIss As String
        Get
            Return strSenhaIss
        End Get
        Set(ByVal value As String)
            strSenhaIss = value
        End Set
    End Property
#End Region

End Class
