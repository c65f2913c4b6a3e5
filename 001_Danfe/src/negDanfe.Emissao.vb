' Builds the NFC-e authorization request for one sale document, sends it through the NFE service
' layer and returns the outcome in a small RETORNO document. fnEnviaEmissao first loads the client
' and the IBGE municipality codes. It then writes a fixed ENTRADA skeleton holding the header, the
' issuer and the AUXILIAR settings. Onto a copy of that skeleton it appends, in this order, the
' buyer, one ITEM per document item with its tax groups, the document totals, transport, notes,
' the consumer flags and one PAGAMENTO per qualifying credit. The finished request goes to
' NegNFE.fnExecutarNfe with the NFeAutorizacao method, and the response fills the RETORNO that is
' returned. Any exception along the way is logged and rethrown.
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports Configuracao
Imports NFE
Imports NFE.NegGeral
Imports sa_cad_CadastroGeral
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_PaisesCidades
Imports sa_log_Credito
Imports sa_log_Documento
Imports sa_glo_Componentes.NegLog

Partial Public Class negDanfe

#Region " Métodos Privados "

    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Monta o xml de emissao
    ''' </summary>
    ''' 
    ''' <param name="p_objDocumento">Objeto de documento.</param>
    ''' <param name="p_objEmpresa">Objeto da empresa.</param>
    ''' <param name="p_intTipoEmissao">tpEmis da nota (9: contingência off-line da NFC-e).</param>
    ''' <param name="p_blnContingencia">Nota emitida em contingência: assinada e devolvida sem ir ao webservice.</param>
    ''' <param name="p_dblTroco">Troco devolvido: o pagamento em dinheiro vai com o valor entregue (o título, com o da nota).</param>
    '''
    ''' <returns>XDocument</returns>
    ''' ---------------------------------------------------------------------------------------------
    Public Function fnEnviaEmissao(ByVal p_objDocumento As basDocumentoExtendido, ByVal p_objEmpresa As sa_cad_Empresa.basEmpresa,
                                   Optional ByVal p_intTipoEmissao As Integer = 1, Optional ByVal p_blnContingencia As Boolean = False,
                                   Optional ByVal p_dblTroco As Double = 0) As XDocument

        ' Caller-facing result. It is created with its empty DADOS/XMLNFE, SITUACAO and MENSAGEM
        ' slots before any work starts, so its shape is the same whether the service accepts the
        ' note or not.
        Dim xmlRetorno As XDocument
        ' Base request built from the XML literal below. Nothing is added to it after the copy
        ' into xmlReturn is made, so all later Add calls leave it unchanged.
        Dim xmlEntrada As XDocument
        ' Holds two different documents in turn. First it is the working copy of the request that
        ' every later Add writes into. After fnExecutarNfe it is the service response, whose
        ' RETORNO is read to fill xmlRetorno.
        Dim xmlReturn As XDocument
        ' Stays Nothing when the document has no client code or the lookup finds no record. In
        ' that case the buyer block can only come from the document's own CPFCNPJFC, or is left
        ' out entirely.
        Dim objCliente As basCliente = Nothing
        ' Used for the single client lookup only and set to Nothing right after the validations
        ' that depend on it.
        Dim objNegCliente As negCliente
        ' Both codes start empty. The issuer's code is looked up for every sale, while the
        ' buyer's code is filled only inside the client branch below.
        Dim strCodMunEmitente As String = ""
        ' For a client whose city has no IBGE code, this ends up holding the issuer's code, which
        ' then goes into the buyer's CODMUN.
        Dim strCodMunDestinatario As String = ""
        ' Country record, loaded only for a client whose Uf is "EX". Its Codpais and Pais fill
        ' CODPAIS and PAIS of the foreign buyer instead of the fixed Brazil values.
        Dim objPais As sa_glo_PaisesCidades.basPais
        ' Auxiliary registry entries of the client, queried once per document with type 1 and the
        ' client code. Only the first entry's Email1 is ever used.
        Dim colCadastroAuxiliar As List(Of basCadastroAuxiliar)
        ' Product service shared by every item of the loop, so one instance serves all lookups and
        ' is released after the loop.
        Dim objNegProduto As negProduto
        ' Last product fetched. It is kept between iterations and reused while consecutive items
        ' carry the same code, which saves one query per repeated item.
        Dim objProduto As basProdutoCompleto

        ' Everything below runs inside one Try. A validation message, a failed lookup, a malformed
        ' payment XML or an error from the service call all end in the Catch, are logged and
        ' rethrown, so the caller receives either a complete RETORNO or an exception, never a
        ' half-filled result.
        Try
            '-
            '- Monta o xml de retorno
            xmlRetorno = New XDocument(
                <RETORNO>
                    <DADOS>
                        <XMLNFE></XMLNFE>
                    </DADOS>
                    <SITUACAO></SITUACAO>
                    <MENSAGEM></MENSAGEM>
                </RETORNO>)

            '-
            '- Consulta cliente
            objNegCliente = New negCliente(Config.Empresa, Config.Usuario)
            ' Codfc 0 means the sale has no registered client. No lookup is made, objCliente stays
            ' Nothing, and so none of the three checks inside the client branch below are run for
            ' this sale.
            If p_objDocumento.Codfc <> 0 Then
                ' The lookup key is the document's own Empresa together with Codfc, not
                ' Config.Empresa, so the client must be registered under the company the document
                ' belongs to.
                objCliente = objNegCliente.fnConsultaUnico(p_objDocumento.Empresa, p_objDocumento.Codfc)
            End If

            '-
            '- Busca codigo do municipio do emitente
            strCodMunEmitente = New sa_glo_PaisesCidades.negCEP(Config.Empresa, Config.Usuario).fnBuscaCodIBGE(p_objEmpresa.Codcidade)

            '-
            '- Verifica destinatario
            If Not objCliente Is Nothing Then

                '-
                '- Busca codigo do municipio do destinatario
                With New sa_glo_PaisesCidades.negCEP(Config.Empresa, Config.Usuario)
                    ' This lookup and the two checks after it run only when a client record
                    ' was found.
                    strCodMunDestinatario = .fnBuscaCodIBGE(objCliente.Codcidade)
                End With

                '-
                '- Valida cep
                If strCodMunEmitente = "" Then
                    ' An empty issuer code means the CEP table returned no IBGE code for the
                    ' company's city. The message reports the table as unfilled and the emission
                    ' stops before any XML is built.
                    Throw New Exception("Tabela de CEP não preenchida.")
                End If

                '-
                '- Valida codigo munipio (vazio eh exterior)
                If strCodMunDestinatario = "" Then
                    ' An empty buyer code is read as a client abroad. The issuer's code is then
                    ' used instead, so a client whose city has no IBGE code gets a DESTINATARIO
                    ' CODMUN equal to the issuer's municipality.
                    strCodMunDestinatario = strCodMunEmitente
                End If

                '-
                '- Valida inscrição estadual
                If Not IsNumeric(fnRetiraMascara(p_objEmpresa.Inscestad)) Then
                    ' The state registration is tested after fnRetiraMascara, so a number written
                    ' with dots and dashes still passes, while an empty value or a word such as
                    ' "ISENTO" makes IsNumeric return False and stops the emission with this
                    ' message.
                    Throw New Exception("Empresa sem inscrição estadual cadastrada.")
                End If

            End If

            '-
            '- Encerra objeto
            objNegCliente = Nothing

            '-
            '- Monta o xml de entrada
            xmlEntrada = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing), Nothing)

            ' Header values that do not come from the document are fixed here: INDPAG 0, TPNF 1,
            ' TPIMP 4, FINNFE 1, PROCEMISSAO 0 and SOBREPOR TRUE. CRT is "1" only when Simples
            ' equals 1 and "3" for any other value. The NFE TPEMIS takes p_intTipoEmissao, while
            ' the AUXILIAR TPEMIS is always 1 and CONTINGENCIA always NAO. Only CONTINGENCIANFCE
            ' follows p_blnContingencia. INTEGRADO is VERDADEIRO only when the config value is
            ' exactly "SIM", and IDLOTE reuses the cupom number.
            xmlEntrada.Add(
                <ENTRADA>
                    <DADOS>
                        <REG>
                            <NFE>
                                <NUMNF><%= p_objDocumento.Numnf %></NUMNF>
                                <EMPRESA><%= p_objDocumento.Empresa %></EMPRESA>
                                <CNPJ><%= p_objEmpresa.Cgc %></CNPJ>
                                <CODUF><%= fnCodigoUF(p_objEmpresa.Uf) %></CODUF>
                                <CNF><%= p_objDocumento.Seq %></CNF>
                                <DESCCFOP><%= p_objDocumento.Nomenop %></DESCCFOP>
                                <INDPAG>0</INDPAG>
                                <MODELO><%= p_objDocumento.TipoMovimento.Nfemiss %></MODELO>
                                <SERIE><%= p_objDocumento.Serienf %></SERIE>
                                <DTEMISSAO><%= p_objDocumento.Dtemdoc %></DTEMISSAO>
                                <DTENTSAI><%= p_objDocumento.Dtesdoc %></DTENTSAI>
                                <TPNF>1</TPNF>
                                <REFNFE/>
                                <CODMUN><%= strCodMunEmitente %></CODMUN>
                                <TPIMP>4</TPIMP>
                                <FINNFE>1</FINNFE>
                                <PROCEMISSAO>0</PROCEMISSAO>
                                <VERSAOPROCESSO>1</VERSAOPROCESSO>
                                <TPAMBIENTE><%= CInt(Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                                <TPEMIS><%= p_intTipoEmissao %></TPEMIS>
                                <SOBREPOR>TRUE</SOBREPOR>
                                <EMITENTE>
                                    <CRT><%= IIf(p_objEmpresa.Simples = 1, "1", "3") %></CRT>
                                    <CNPJCPF><%= p_objEmpresa.Cgc %></CNPJCPF>
                                    <RAZSOCIAL><%= p_objEmpresa.Razsocial %></RAZSOCIAL>
                                    <NOMEFANT><%= p_objEmpresa.Nomefant %></NOMEFANT>
                                    <ENDERECO><%= p_objEmpresa.Endereco %></ENDERECO>
                                    <NUMERO><%= p_objEmpresa.Numero %></NUMERO>
                                    <COMPLEMENTO><%= p_objEmpresa.Complemento %></COMPLEMENTO>
                                    <BAIRRO><%= p_objEmpresa.Bairro %></BAIRRO>
                                    <CODMUN><%= strCodMunEmitente %></CODMUN>
                                    <CIDADE><%= p_objEmpresa.Cidade %></CIDADE>
                                    <CEP><%= p_objEmpresa.Cep %></CEP>
                                    <CODPAIS>1058</CODPAIS>
                                    <PAIS>Brasil</PAIS>
                                    <TELEFONE1><%= fnFormataTelefone(p_objEmpresa) %></TELEFONE1>
                                    <INSCESTCOM><%= fnRetiraMascara(p_objEmpresa.Inscestad) %></INSCESTCOM>
                                    <INSCESTCOMSUB></INSCESTCOMSUB>
                                    <INSCMUN><%= fnRetiraMascara(p_objEmpresa.Inscmun) %></INSCMUN>
                                    <CNAE><%= fnRetiraMascara(p_objEmpresa.Codcnae) %></CNAE>
                                    <CODUF><%= fnCodigoUF(p_objEmpresa.Uf) %></CODUF>
                                    <UF><%= p_objEmpresa.Uf %></UF>
                                    <TPPESSOAEMIT>J</TPPESSOAEMIT>
                                </EMITENTE>
                            </NFE>
                        </REG>
                    </DADOS>
                    <AUXILIAR>
                        <REG>
                            <CODUF><%= fnCodigoUF(p_objEmpresa.Uf) %></CODUF>
                            <IDLOTE><%= p_objDocumento.NumCupom %></IDLOTE>
                            <TPAMBIENTE><%= CInt(Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                            <TPEMIS>1</TPEMIS>
                            <WEBSERVICE><%= p_objEmpresa.Uf %></WEBSERVICE>
                            <OPERADOR><%= Config.Usuario %></OPERADOR>
                            <SIMPLES><%= p_objEmpresa.Simples %></SIMPLES>
                            <INTEGRADO><%= IIf(Config.IN_ElroroIntegrado = "SIM", "VERDADEIRO", "FALSO") %></INTEGRADO>
                            <VERSAO>4.00</VERSAO>
                            <CONTINGENCIA>NAO</CONTINGENCIA>
                            <CONTINGENCIANFCE><%= IIf(p_blnContingencia, "SIM", "NAO") %></CONTINGENCIANFCE>
                            <CSC><%= p_objEmpresa.CSCNFCE %></CSC>
                        </REG>
                    </AUXILIAR>
                </ENTRADA>
            )

            ' XDocument's copy constructor makes a deep copy, so every Add from here on goes into
            ' xmlReturn only. The buyer branch that follows covers three cases. A registered
            ' client that is not the configured walk-in client gets full address data; with Uf
            ' "EX" it gets the country record, an empty CNPJCPF, CEP and CODUF, and INSCESTCOM
            ' "ISENTO". With no client, or with the walk-in client, a non-empty CPFCNPJFC yields a
            ' block holding only that number, Brazil and type "F". Otherwise no DESTINATARIO is
            ' written.
            xmlReturn = New XDocument(xmlEntrada)

            '-
            '- Verifica se tem cliente e não eh cliente avulso
            If Not objCliente Is Nothing _
            AndAlso objCliente.Codcliente <> Config.IN_ClienteAvulsoNFCE Then

                '-
                '- Adiciona destinatario a NFE
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.Add(
                    New XElement("DESTINATARIO", ""))

                '-
                '- Busca cadastro auxiliar
                colCadastroAuxiliar = New negCadastroAuxiliar(Config.Empresa, Config.Usuario).
                              fnConsulta01(Config.Empresa, 1, p_objDocumento.Codfc)

                '-
                '- Verifica se nao eh cliente exterior
                If objCliente.Uf <> "EX" Then

                    '-
                    '- Adiciona CNPJ do cliente
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CNPJCPF", objCliente.Cgccpf))

                    '-
                    '- Adiciona nome do destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("RAZSOCIAL", objCliente.Razsocial))

                    '-
                    '- Adiciona endereco destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("ENDERECO", objCliente.Endereco))

                    '-
                    '- Adiciona numero destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                   New XElement("NUMERO", objCliente.Numero))

                    '-
                    '- Adiciona complemento destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("COMPLEMENTO", objCliente.Complemento))

                    '-
                    '- Adiciona bairro destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("BAIRRO", objCliente.Bairro))

                    '-
                    '- Adiciona codigo municipio destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CODMUN", strCodMunDestinatario))

                    '-
                    '- Adiciona cidade destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CIDADE", objCliente.Cidade))

                    '-
                    '- Adiciona cep destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CEP", objCliente.Cep))

                    '-
                    '- Adiciona pais destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CODPAIS", "01058"))

                    '-
                    '- Adiciona pais destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("PAIS", "Brasil"))

                    '-
                    '- Adiciona telefone destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("TELEFONE1", fnFormataTelefone(objCliente)))

                    '-
                    '- Adiciona Inscrição Estadual destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("INSCESTCOM", objCliente.Inscredcom))

                    '-
                    '- Adiciona SUFRAMA destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("SUFRAMA", ""))

                    '-
                    '- Adiciona codigo UF destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CODUF", fnCodigoUF(objCliente.Uf)))

                    '-
                    '- Adiciona UF destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("UF", objCliente.Uf))

                    '-
                    '- Adiciona tipo pessoa destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("TPPESSOADEST", objCliente.Fisjurid))

                    '-
                    '- Adiciona email destinatario
                    If colCadastroAuxiliar.Count > 0 Then

                        ' EMAIL is added only when the auxiliary registry has at least one entry.
                        ' Only the first entry's Email1 is taken, even if the client has several
                        ' entries. For a client with no entries the tag is omitted rather than
                        ' sent empty.
                        xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("EMAIL", colCadastroAuxiliar.First.Email1))

                    End If

                Else

                    '-
                    '- Monta xml pais
                    objPais = New sa_glo_PaisesCidades.negPais(Config.Empresa, Config.Usuario).fnConsultaUnico(objCliente.Pais)

                    '-
                    '- Adiciona CNPJ do cliente
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CNPJCPF", ""))

                    '-
                    '- Adiciona nome do destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                         New XElement("RAZSOCIAL", objCliente.Razsocial))

                    '-
                    '- Adiciona endereco destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("ENDERECO", objCliente.Endereco))

                    '-
                    '- Adiciona numero destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("NUMERO", objCliente.Numero))

                    '-
                    '- Adiciona complemento destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("COMPLEMENTO", objCliente.Complemento))

                    '-
                    '- Adiciona bairro destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("BAIRRO", objCliente.Bairro))

                    '-
                    '- Adiciona codigo municipio destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CODMUN", strCodMunDestinatario))

                    '-
                    '- Adiciona cidade destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CIDADE", objCliente.Cidade))

                    '-
                    '- Adiciona cep destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CEP", ""))

                    '-
                    '- Adiciona pais destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CODPAIS", objPais.Codpais))

                    '-
                    '- Adiciona pais destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("PAIS", objPais.Pais))

                    '-
                    '- Adiciona telefone destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("TELEFONE1", fnFormataTelefone(objCliente)))

                    '-
                    '- Adiciona Inscrição Estadual destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("INSCESTCOM", "ISENTO"))

                    '-
                    '- Adiciona SUFRAMA destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("SUFRAMA", ""))

                    '-
                    '- Adiciona codigo UF destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("CODUF", ""))
                    '-
                    '- Adiciona UF destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("UF", objCliente.Uf))

                    '-
                    '- Adiciona tipo pessoa destinatario
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                        New XElement("TPPESSOADEST", objCliente.Fisjurid))

                    '-
                    '- Adiciona email destinatario
                    If colCadastroAuxiliar.Count > 0 Then

                        ' Same rule as for a domestic client: the tag appears only when the
                        ' auxiliary registry has an entry, and only the first entry's Email1 is
                        ' used.
                        xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                            New XElement("EMAIL", colCadastroAuxiliar.First.Email1))

                    End If

                End If

            ElseIf p_objDocumento.CPFCNPJFC <> "" Then
                '-
                '- Adiciona destinatario a NFE
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.Add(
                    New XElement("DESTINATARIO", ""))

                '-
                '- Adiciona CNPJ do cliente
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CNPJCPF", p_objDocumento.CPFCNPJFC))

                '-
                '- Adiciona nome do destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("RAZSOCIAL", ""))

                '-
                '- Adiciona endereco destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("ENDERECO", ""))

                '-
                '- Adiciona numero destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
               New XElement("NUMERO", ""))

                '-
                '- Adiciona complemento destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("COMPLEMENTO", ""))

                '-
                '- Adiciona bairro destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("BAIRRO", ""))

                '-
                '- Adiciona codigo municipio destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("CODMUN", ""))

                '-
                '- Adiciona cidade destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("CIDADE", ""))

                '-
                '- Adiciona cep destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("CEP", ""))

                '-
                '- Adiciona pais destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("CODPAIS", "01058"))

                '-
                '- Adiciona pais destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("PAIS", "Brasil"))

                '-
                '- Adiciona telefone destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("TELEFONE1", ""))

                '-
                '- Adiciona Inscrição Estadual destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("INSCESTCOM", ""))

                '-
                '- Adiciona SUFRAMA destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("SUFRAMA", ""))

                '-
                '- Adiciona codigo UF destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                    New XElement("CODUF", fnCodigoUF(p_objDocumento.Uf)))

                '-
                '- Adiciona UF destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("UF", p_objDocumento.Uf))

                '-
                '- Adiciona tipo pessoa destinatario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DESTINATARIO").First.Add(
                New XElement("TPPESSOADEST", "F"))
            End If

            '-
            '- Monta os itens da NF
            objNegProduto = New negProduto(Config.Empresa, Config.Usuario)
            ' Starting from Nothing forces a lookup on the first item, because the Is Nothing test
            ' in the loop short-circuits before Coditem is read.
            objProduto = Nothing

            ' Each item appends one ITEM element and then fills it through Elements("ITEM").Last.
            ' This works only because the new ITEM is always the last child ITEM of NFE at that
            ' moment. Taxes use the same pattern with .First on the item's ICMS, IPI, PIS and
            ' COFINS groups. SITTRIB drops the first character of a code of three or more
            ' characters unless Simples is 1. For example "090" becomes "90" for a normal company
            ' but stays "090" under Simples, and a two-character code is kept as is.
            For Each objItem As basItemDocumento In p_objDocumento.Itens

                '-
                '- Busca dados do produto
                If objProduto Is Nothing OrElse objProduto.Coditem.Trim <> objItem.Codmat2.Trim Then
                    ' The new product is fetched by the item's trimmed Codmat through the
                    ' equivalence lookup, while the reuse test above compares the cached product's
                    ' Coditem with Codmat2. The returned product supplies NCM, origin, nature,
                    ' CEST and the tax-estimate key for this item.
                    objProduto = objNegProduto.fnConsultaItemCompletoEquivUnico(Config.Empresa,
                                                                                objItem.Codmat.Trim)
                End If

                '-
                '- Item
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.Add(
                        New XElement("ITEM", ""))

                '-
                '- Codigo do produto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("CODPRODUTO", objItem.Codmat2))

                '-
                '- Codigo EAN
                Dim txtCodigoEAN As String = objItem.Codmat
                ' Set by the first of the three checks below that succeeds. Each later check tests
                ' it, so a code is accepted by at most one check and is never cut twice.
                Dim blnEANOk As Boolean = False
                ' The code without its final check character, handed to the digit routine of the
                ' format being tried.
                Dim txtCodigo As String
                ' Check digit computed for txtCodigo. Each check compares it with the last
                ' character of the trimmed code.
                Dim txtDigito As String

                ' A trimmed code of 13 or more characters is first tried as EAN-13. Only the last
                ' 13 characters take part: for a 15-character code the payload is characters 3 to
                ' 14 and character 15 is the check digit. Any characters before position 3 are not
                ' examined.
                If Len(Trim(txtCodigoEAN)) >= 13 Then
                    ' Starting at Len-12 and taking 12 characters makes the slice end right before
                    ' the last character. For length 13, Len-12 = 1, so the payload is characters
                    ' 1 to 12.
                    txtCodigo = Mid(Trim(txtCodigoEAN), Len(Trim(txtCodigoEAN)) - 12, 12)
                    ' Expected EAN-13 check digit for those 12 characters, compared on the next
                    ' line with the actual last character.
                    txtDigito = CalculaEAN13(txtCodigo)
                    ' Only the final character is compared, as a one-character string, against the
                    ' computed digit.
                    If txtDigito <> Mid(Trim(txtCodigoEAN), Len(Trim(txtCodigoEAN)), 1) Then
                        ' On a mismatch txtCodigoEAN is left untouched, so a code of 14 or more
                        ' characters still reaches the DUN-14 check below with its full length.
                        txtCodigo = ""
                    Else
                        ' Keeps only the last 13 characters. A 14-character code whose last 13
                        ' form a valid EAN-13 is therefore sent shortened to those 13 and never
                        ' reaches the DUN-14 check.
                        txtCodigoEAN = Microsoft.VisualBasic.Right(Trim(txtCodigoEAN), 13)
                        ' Marks the code as accepted, which skips the DUN-14 and EAN-8 checks for
                        ' this item.
                        blnEANOk = True
                    End If
                End If

                ' Tried only when the EAN-13 check did not accept the code. The same
                ' last-characters rule applies: the 13 characters before the final one form the
                ' payload.
                If Len(Trim(txtCodigoEAN)) >= 14 And blnEANOk = False Then
                    ' For length 14, Len-13 = 1, so characters 1 to 13 are the payload and
                    ' character 14 is the check digit. For length 16, characters 3 to 15 are used.
                    txtCodigo = Mid(Trim(txtCodigoEAN), Len(Trim(txtCodigoEAN)) - 13, 13)
                    ' txtDigito is passed as an argument rather than taken from a return value.
                    ' The comparison on the next line uses txtDigito exactly as it stands after
                    ' this call.
                    CalculaDUN14(txtCodigo, txtDigito)
                    ' Same single-character comparison as the EAN-13 check, now against the last
                    ' of the 14 or more characters.
                    If txtDigito <> Mid(Trim(txtCodigoEAN), Len(Trim(txtCodigoEAN)), 1) Then
                        ' On a mismatch the code keeps its length, so the exact-length-8 test
                        ' below cannot match it and the item ends up invalid.
                        txtCodigo = ""
                    Else
                        ' Keeps the last 14 characters, so a longer code that ends in a valid
                        ' DUN-14 is sent cut down to 14.
                        txtCodigoEAN = Microsoft.VisualBasic.Right(Trim(txtCodigoEAN), 14)
                        ' Marks the code as accepted, which skips the EAN-8 test.
                        blnEANOk = True
                    End If
                End If

                ' EAN-8 is tried only for a trimmed code of exactly 8 characters. Codes of 9 to 12
                ' characters, or shorter than 8, match none of the three checks. A 12-digit code,
                ' for example, always ends as invalid and is sent empty.
                If Len(Trim(txtCodigoEAN)) = 8 And blnEANOk = False Then
                    ' For length 8, Len-7 = 1, so characters 1 to 7 are the payload checked
                    ' against character 8.
                    txtCodigo = Mid(Trim(txtCodigoEAN), Len(Trim(txtCodigoEAN)) - 7, 7)
                    ' As with DUN-14, txtDigito is passed in, and the comparison that follows uses
                    ' its value after the call.
                    CalculaEAN8(txtCodigo, txtDigito)
                    ' Single-character comparison of the computed digit with the eighth character.
                    If txtDigito <> Mid(Trim(txtCodigoEAN), Len(Trim(txtCodigoEAN)), 1) Then
                        ' A mismatch leaves blnEANOk False, so the code is logged and cleared just
                        ' below.
                        txtCodigo = ""
                    Else
                        ' Right(…, 8) of an 8-character trimmed code is the whole code, so this
                        ' only removes the surrounding spaces.
                        txtCodigoEAN = Microsoft.VisualBasic.Right(Trim(txtCodigoEAN), 8)
                        ' Marks the code as accepted so that the error branch below is skipped.
                        blnEANOk = True
                    End If
                End If

                '-
                '- Verifica se ha erro
                If Not blnEANOk Then
                    ' An invalid code does not stop the emission. The problem is only written to
                    ' the log with the raw Codmat, and the item is still sent.
                    sbGravaLog(Config.Usuario, "Produto " & objItem.Codmat & " com código EAN inválido.", "Código EAN Inválido",
                           "calnoTec",
                           "fnEnviaEmissao", False, 0)
                    ' Clearing the code makes both EAN and EANTRIB go out as empty elements
                    ' instead of carrying an unchecked value.
                    txtCodigoEAN = ""
                End If

                ' The same checked value is reused below for EANTRIB, so the commercial and
                ' taxable barcodes of an item always agree.
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("EAN", txtCodigoEAN))

                '-
                '- Descricao do produto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("DESCRICAO", objItem.Dscmat))

                '-
                '- NCM
                If objProduto.Nbm.Length >= 8 Then

                    '-
                    '- Codigo do Ncm
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        New XElement("NCM", objProduto.Nbm))

                    '-
                    '- Extipi
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        New XElement("EXTIPI"))

                    '-
                    '- Genero
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        New XElement("GENERO", objProduto.Nbm.Substring(0, 2)))

                Else
                    '-
                    '- Codigo do Ncm
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        New XElement("NCM", "99999999"))

                    '-
                    '- Extipi
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        New XElement("EXTIPI"))

                    '- Genero
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        New XElement("GENERO"))
                End If

                '-
                '- CFOP do item
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("CFOP", objItem.Natoper))

                '-
                '- Unidade
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("UNDCOMERCIAL", objItem.Undmat))

                '-
                '- Quantidade
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("QTDITEM", objItem.Qtdmat.ToString.Replace(",", ".")))

                '-
                '- Valor unitario
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALUNIT", objItem.Valunit.ToString.Replace(",", ".")))

                '-
                '- Valor do produto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALPROD", objItem.Valtotal.ToString.Replace(",", ".")))

                '-
                '- EanTrib
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("EANTRIB", txtCodigoEAN))

                '-
                '- UndTrib
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("UNDTRIB", objItem.Undmat))

                '-
                '- QtdTrib
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("QTDTRIB", objItem.Qtdmat.ToString.Replace(",", ".")))

                '-
                '- ValUnitTrib
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALUNITTRIB", objItem.Valunit.ToString.Replace(",", ".")))

                '-
                '- Valor do frete
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALFRETE", objItem.Valfrete.ToString.Replace(",", ".")))

                '-
                '- valor do seguro
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALSEGURO", objItem.Valseguro.ToString.Replace(",", ".")))

                '-
                '- Valor do desconto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALDESC", objItem.Valdesc.ToString.Replace(",", ".")))

                '-
                '- Valor despeasas acessorias
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALDESPACESS", objItem.Valdespacess.ToString.Replace(",", ".")))

                '- TAG Imposto ICMS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                (New XElement("ICMS")))

                '- TAG Origem
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("ORIGEM", objProduto.Prcitem3))

                '- TAG Modalidade de base de calculo do icms
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("MODBASEICMS", "3"))

                '- TAG Valor da base de calculo do Icms
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("BASEICMS", objItem.Baseicms.ToString.Replace(",", ".")))

                '- Tag percentual do ICMS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("PERCICMS", objItem.Percicms.ToString.Replace(",", ".")))

                '- TAG Valor Imposto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("VALICMS", objItem.Valicms.ToString.Replace(",", ".")))

                '- TAG Percentual da redução da base
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("PERCREDBASE", objItem.Percredcred.ToString.Replace(",", ".")))

                '- TAG modalidade de base de calculo da substituição (4-margem valor agregado (%))
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("MODBASESUB", "4"))

                '- TAG Porcentagem margem do valor agregado
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("PERCMARGVAST", objItem.Mva))

                '- TAG porcentagem da redução da base de calculo da substituição
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("PERCREDBASESUB", "0"))

                '- TAG Valor da base de calculo da substituição
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("BASESUB", objItem.Baseicmss.ToString.Replace(",", ".")))

                '- TAG Percentual do ICMS da substituição
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("PERCSUB", objItem.Percicmss.ToString.Replace(",", ".")))

                '- TAG Valor do ICMS da substituição
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("VALSUB", objItem.Valicmss.ToString.Replace(",", ".")))

                '- TAG Dados da situação tributária
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("ICMS").First.Add(
                New XElement("SITTRIB", IIf(objItem.Codsittrib.Length >= 3,
                                            IIf(Not p_objEmpresa.Simples = 1, objItem.Codsittrib.Substring(1), objItem.Codsittrib),
                                            objItem.Codsittrib)))

                '- TAG Imposto IPI
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                (New XElement("IPI")))

                '- TAG Classe enquadramento
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("CLENQ"))

                '- TAG CNPJ fabricante bebida
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("CNPJPROD"))

                '- TAG Código do selo de controle
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("CODSELO"))

                '- TAG Qtd selo controle
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("QTDSELO"))

                '- TAG Código do enquadramento legal
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("CODENQ", "999"))

                '- TAG Valor base de calculo ipi
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("BASEIPI", objItem.Baseipi.ToString.Replace(",", ".")))

                '- TAG Quantidade unidade padrao
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("QTDUNID", "1.00"))

                '- TAG Valor por unidade tributável
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("VALUNID", objItem.Baseipi.ToString.Replace(",", ".")))

                '- TAG Percentual do IPI
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("PERCIPI", objItem.Percipi.ToString.Replace(",", ".")))

                '- TAG Valor do IPI
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("VALIPI", objItem.Valipi.ToString.Replace(",", ".")))

                '- TAG codigo de situação tributária do IPI
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("IPI").First.Add(
                    New XElement("CST", objItem.Cstipi))

                '-
                '- TAG Imposto PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                (New XElement("PIS")))

                '- TAG Valor da base de calculo do PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("BASEPIS", objItem.Basepis.ToString.Replace(",", ".")))

                '- TAG Percentual do PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("PERCPIS", objItem.Aliquotapis.ToString.Replace(",", ".")))

                '- TAG Valor do PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("VALPIS", objItem.Valpis.ToString.Replace(",", ".")))

                '- TAG Quantidade vendida
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("QTDPROD", "0.00"))

                '- TAG Valor produto ou serviço
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("VALPROD", "0.00"))

                '- TAG Alíquota do PIS (em reais)
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("VALALIQPROD", "0.00"))

                '- TAG Valor da Base de calculo
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("BASEPISSUB", "0.00"))

                '- TAG Percentual do PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("PERCPISSUB", "0.00"))

                '- TAG Valor do produto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("VALPRODSUB", "0.00"))

                '- TAG Valor do PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("VALPISSUB", "0.00"))

                '- TAG Quantidade vendida
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("QTDVENDSUB", "0.00"))

                '- TAG Alíquota do PIS (em reais)
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                New XElement("VALALIQPRODSUB", "0.00"))

                '- TAG codigo de situação tributária do PIS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("PIS").First.Add(
                    New XElement("SITTRIB", objItem.Cstpis))

                '-
                '- Imposto Cofins
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                (New XElement("COFINS")))

                '- TAG Valor da base de calculo
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("BASECOFINS", objItem.Basecofins.ToString.Replace(",", ".")))

                '- TAG Percentual da alíquota
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("PERCCOFINS", objItem.Aliquotacofins.ToString.Replace(",", ".")))

                '- TAG Valor da COFINS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("VALCOFINS", objItem.Valcofins.ToString.Replace(",", ".")))

                '- TAG Quantidade vendida
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("QTDPROD", "0.00"))

                '- TAG Valor produto ou serviço
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("VALPROD", "0.00"))

                '- TAG Alíquota do COFINS (em reais)
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("VALALIQPROD", "0.00"))

                '- TAG Valor da Base de calculo
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("BASECOFINSSUB", "0.00"))

                '- TAG Percentual do Cofins
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("PERCCOFINSSUB", "0.00"))

                '- TAG Valor do produto
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("VALPRODSUB", "0.00"))

                '- TAG Quantidade vendida
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("QTDVENDSUB", "0.00"))

                '- TAG Alíquota do COFINS (em reais)
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("VALALIQPRODSUB", "0.00"))

                '- TAG Valor do Cofins
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                New XElement("VALCOFINSSUB", "0.00"))

                '- TAG codigo de situação tributária do COFINS
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                Elements("COFINS").First.Add(
                    New XElement("SITTRIB", objItem.Cstcofins))

                '-
                '- Dados de combustíveis
                If objProduto.Naturezaprod = 2 Then

                    '- TAG Dados de combustíveis
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                        (New XElement("COMBUSTIVEL")))

                    '- TAG Código de produto da ANP
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                    Elements("COMBUSTIVEL").First.Add(
                        New XElement("CODIGOANP", IIf(objProduto.Nbm.Trim = "", "999999999", objProduto.Nbm.Trim)))

                    '- TAG Código de autorização / registro do CODIF
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                    Elements("COMBUSTIVEL").First.Add(
                        New XElement("CODIF", ""))

                    '- TAG Quantidade de combustível (sem volume de perdas)
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                    Elements("COMBUSTIVEL").First.Add(
                        New XElement("QUANTIDADETEMP", objItem.Qtdmat.ToString.Replace(",", ".")))

                    '- TAG Sigla da UF de consumo
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.
                    Elements("COMBUSTIVEL").First.Add(
                        New XElement("UFCONS", p_objDocumento.Uf))

                End If

                '-
                '- Calcula imposto
                Dim dblTotalImposto As Double = objRepositorio.fnConsultaValorImpostos(objProduto.Nbm, objItem.Valorfinal)

                '-
                '- Adiciona imposto
                If dblTotalImposto > 0 Then
                    ' The estimate is looked up by NCM and the item's Valorfinal. The tag is
                    ' omitted, not sent as zero, when the result is 0 or less. Numbers throughout
                    ' use ToString with the current culture and then swap a comma for a dot. Under
                    ' a comma-decimal culture, 1234.5 prints as "1234,5" and is sent as "1234.5".
                    ' Default Double formatting has no group separators, so no other commas
                    ' appear.
                    xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("VALORAPROXIMADOIMPOSTOS", dblTotalImposto.ToString.Replace(",", ".")))
                End If

                '-
                '- Adiciona cest
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ITEM").Last.Add(
                    New XElement("CEST", objProduto.CEST))
            Next

            ' The totals that follow are copied from the document's own fields, not summed from
            ' the ITEM elements above. The document must already hold totals that match its items.
            ' Service, ISS and withholding totals are always sent as "0.00".
            objNegProduto = Nothing

            '- TAG Totais do documento
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.Add(
                (New XElement("TOTAIS")))

            '- TAG Valor base de cálculo do ICMS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("BASEICMS", p_objDocumento.Baseicms.ToString.Replace(",", ".")))

            '- TAG Valor do ICMS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALICMS", p_objDocumento.Valicms.ToString.Replace(",", ".")))

            '- TAG Valor da base de cálculo da substituição
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("BASESUB", p_objDocumento.Baseicmssub.ToString.Replace(",", ".")))

            '- TAG Valor do ICMS da substituição
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALSUB", p_objDocumento.Valicmssub.ToString.Replace(",", ".")))

            '- TAG Valor total do produto ou serviço
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALPRODUTO", p_objDocumento.Valtotprod.ToString.Replace(",", ".")))

            '- TAG Valor total do frete
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALFRETE", p_objDocumento.Valfrete.ToString.Replace(",", ".")))

            '- TAG Valor total do seguro
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALSEGURO", p_objDocumento.Valseguro.ToString.Replace(",", ".")))

            '- TAG Valor total do desconto
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALDESC", p_objDocumento.Valdesc.ToString.Replace(",", ".")))

            '- TAG Valor total do II
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALIMPORTACAO", p_objDocumento.Impimposto.ToString.Replace(",", ".")))

            '- TAG Valor total do IPI
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALIPI", p_objDocumento.Valipi.ToString.Replace(",", ".")))

            '- TAG Valor do PIS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALPIS", p_objDocumento.Imppis.ToString.Replace(",", ".")))

            '- TAG Valor do COFINS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALCOFINS", p_objDocumento.Impcofins.ToString.Replace(",", ".")))

            '- TAG Outras despesas acessórias
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALOUTROS", p_objDocumento.Valdespacess.ToString.Replace(",", ".")))

            '- TAG Valor total da NF-e'
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.Add(
                New XElement("VALORTOTAL", p_objDocumento.Valtotnota.ToString.Replace(",", ".")))

            '- TAG Valor total do serviço
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALSERVICO", "0.00"))

            '- TAG Base de calculo do ISS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("BASEISS", "0.00"))

            '- TAG Valor total do ISS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALISS", "0.00"))

            '- TAG Valor do PIS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALPISISS", "0.00"))

            '- TAG Valor do COFINS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALCOFINSISS", "0.00"))

            '- TAG Valor de Retenção do PIS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALRETPIS", "0.00"))

            '- TAG Valor de Retenção do COFINS
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALRETCOFINS", "0.00"))

            '- TAG Valor de Retenção do CSLL
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALRETCSLL", "0.00"))

            '- TAG Base de cálculo do Imposto de Renda retido
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("BASEIRRF", "0.00"))

            '- TAG Valor retido do imposto de renda
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALIRRF", "0.00"))

            '- TAG Valor base do ret prev
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("BASERETPREV", "0.00"))

            '- TAG Valor retido do prev social
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TOTAIS").First.
            Add(New XElement("VALRETPREV", "0.00"))

            '- TAG Dados do transporte do documento
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
            Add(New XElement("TRANSPORTE",
                             New XElement("RESPFRETE", IIf(Not p_objDocumento.Resfrete.Trim = "", p_objDocumento.Resfrete, "0"))))

            '- TAG Informações adicionais
            If Not p_objDocumento.Obs.Trim = "" Then
                ' INFADICIONAL is written only when the trimmed observation text is not empty,
                ' with INFCPL holding the trimmed text and INFADICIONALFISCO always empty. The
                ' TRANSPORTE block just above always exists, with RESPFRETE set to "0" when the
                ' document's freight responsibility is blank.
                xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                    Add(New XElement("INFADICIONAL",
                                     New XElement("INFCPL", p_objDocumento.Obs.Trim),
                                     New XElement("INFADICIONALFISCO")))
            End If

            '-
            '- Tag consumidor final
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                Add(New XElement("CLIENTEFINAL", "TRUE"))

            ' Both consumer flags are constants, so every note built here is marked as sold to a
            ' final consumer with indicator 1, whatever client or document is passed.
            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                    Add(New XElement("INDICADORDEPRESENCA", "1"))


            '-
            '- Grupo de informação de pagamento
            For Each objCredito As basCredito In p_objDocumento.Creditos

                ' Every credit must have Xmlcupom set, because its elements are read without a
                ' Nothing check. A credit without a TpPagRec element falls to the Else branch at
                ' the end and is sent as type "99".
                If objCredito.Xmlcupom.Elements("XmlCupom").Elements("TpPagRec").FirstOrDefault IsNot Nothing Then

                    ' The trimmed text is compared with CStr of small integers, so " 5 " is read
                    ' as cash while "05" is not. "05" matches none of the branches and is sent as
                    ' type "99".
                    Dim strTipoPagRec As String = objCredito.Xmlcupom.Elements("XmlCupom").Elements("TpPagRec").FirstOrDefault.Value.Trim

                    '-
                    '- Dinheiro
                    If strTipoPagRec = CStr(5) Then

                        ' As in most branches, a credit with Numparc 0 adds no PAGAMENTO at all.
                        ' Only the card branch has its own rules for that case.
                        If Not objCredito.Numparc = 0 Then

                            ' Cash is reported as the amount handed over, not the amount due. With
                            ' Valparc 80 and p_dblTroco 20 the value sent is "100". The change is
                            ' added to each cash credit that passes the Numparc test.
                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                            Add(New XElement("PAGAMENTO",
                                             New XElement("TIPOPAGAMENTO", "01"),
                                             New XElement("VALORPAGAMENTO", (objCredito.Valparc + p_dblTroco).ToString.Replace(",", "."))))

                        End If '  Numparc

                        '-
                        '- Cheque
                    ElseIf strTipoPagRec = CStr(6) OrElse strTipoPagRec = CStr(7) Then

                        ' TpPagRec 6 and 7 both map to payment type "02".
                        If Not objCredito.Numparc = 0 Then

                            ' Cheque credits send only type and value, with no card data.
                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                               Add(New XElement("PAGAMENTO",
                                                New XElement("TIPOPAGAMENTO", "02"),
                                                New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", "."))))

                        End If '- Numparc 

                        '-
                        '- Cartao de credito ou debito
                    ElseIf strTipoPagRec = CStr(8) Then

                        ' Card credits (TpPagRec 8) are split by the trimmed TipoFianciamento
                        ' value. That element must exist under XmlCupom/Cartao/CupomCartao,
                        ' because FirstOrDefault returns Nothing when it is missing and reading
                        ' its Value then throws.
                        If objCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("TipoFianciamento").FirstOrDefault.Value.Trim = "" Then

                            ' A blank TipoFianciamento gives type "04" for every such credit,
                            ' whatever its Numparc. NUMEROAUTORIZACAO comes from the VB Value of
                            ' the NSU elements, which is Nothing when there is no NSU, so the tag
                            ' is then sent empty.
                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                                Add(New XElement("PAGAMENTO",
                                                New XElement("TIPOPAGAMENTO", "04"),
                                                New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", ".")),
                                                New XElement("CNPJOPERADORA", ""),
                                                New XElement("BANDEIRACARTAO", "99"),
                                                New XElement("NUMEROAUTORIZACAO", objCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("NSU").Value)
                                                 ))

                        ElseIf objCredito.Numparc = 0 Then

                            ' A non-blank TipoFianciamento with Numparc 0 gives type "03" with
                            ' this credit's Valparc, even for an "L" type, whose later instalment
                            ' credits are skipped by the branch below.
                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                               Add(New XElement("PAGAMENTO",
                                                New XElement("TIPOPAGAMENTO", "03"),
                                                New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", ".")),
                                                New XElement("CNPJOPERADORA", ""),
                                                New XElement("BANDEIRACARTAO", "99"),
                                                New XElement("NUMEROAUTORIZACAO", objCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("NSU").Value)
                                                 ))

                        ElseIf objCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("TipoFianciamento").FirstOrDefault.Value.Trim.ToUpper <> "L" Then

                            ' "03" is also used for TipoFianciamento "A" and for any other
                            ' non-blank value with a nonzero Numparc. The instalments of an "L"
                            ' credit add none: its Numparc 0 credit above carries the whole value.
                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                            Add(New XElement("PAGAMENTO",
                                             New XElement("TIPOPAGAMENTO", "03"),
                                             New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", ".")),
                                             New XElement("CNPJOPERADORA", ""),
                                             New XElement("BANDEIRACARTAO", "99"),
                                             New XElement("NUMEROAUTORIZACAO", objCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("NSU").Value))
                                 )

                        End If

                        '-
                        '- Boleto
                    ElseIf strTipoPagRec = CStr(9) Then

                        ' TpPagRec 9 maps to payment type "10" and, like cash, is skipped when
                        ' Numparc is 0.
                        If Not objCredito.Numparc = 0 Then

                            ' Only type and value are sent, one PAGAMENTO per qualifying credit.
                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                               Add(New XElement("PAGAMENTO",
                                                New XElement("TIPOPAGAMENTO", "10"),
                                                New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", "."))))
                        End If '- Numparc 

                        '-
                        '- Outros
                    ElseIf strTipoPagRec = CStr(13) Then

                        ' TpPagRec 13 maps to payment type "05".
                        If Not objCredito.Numparc = 0 Then

                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                            Add(New XElement("PAGAMENTO",
                                             New XElement("TIPOPAGAMENTO", "05"),
                                             New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", "."))))
                        End If '- Numparc 
                    Else

                        ' Any other TpPagRec value, including forms such as "05" that miss the
                        ' exact text comparisons above, is sent as "99" when Numparc is not 0.
                        If Not objCredito.Numparc = 0 Then

                            xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                            Add(New XElement("PAGAMENTO",
                                             New XElement("TIPOPAGAMENTO", "99"),
                                             New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", ".")))
                            )
                        End If '- Numparc 

                    End If '-teste de tipos de pagamentos

                Else

                    ' Credits whose cupom XML has no TpPagRec follow the same rule as unknown
                    ' types: "99" with Valparc, and nothing when Numparc is 0.
                    If Not objCredito.Numparc = 0 Then

                        xmlReturn.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.
                                                            Add(New XElement("PAGAMENTO",
                                                                             New XElement("TIPOPAGAMENTO", "99"),
                                                                             New XElement("VALORPAGAMENTO", objCredito.Valparc.ToString.Replace(",", ".")))
                                                                             )

                    End If
                End If

            Next '- Creditos

            '-
            '- Envia xml ao webservice
            xmlReturn = New NFE.NegNFE(Config.Empresa, Config.Usuario, True).
                fnExecutarNfe(xmlReturn, NegGeral.enm_MetodoNfe.NFeAutorizacao)

            '-
            '- Verifica o retorno
            If xmlReturn.Elements("RETORNO").Elements("SITUACAO").First.Value = "00" Then

                '-
                '- Adiciona tag original e o retorno
                xmlRetorno.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.
                    Add(xmlReturn.Elements("RETORNO").Elements("XMLENVIO").Elements, xmlReturn.Elements("RETORNO").Elements("RETORNOSEFAZ"))

            End If

            '-
            '- Devolve retorno
            xmlRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = xmlReturn.Elements("RETORNO").Elements("SITUACAO").First.Value

            ' SITUACAO and MENSAGEM are copied whatever the outcome. XMLNFE receives what XMLENVIO holds
            ' and RETORNOSEFAZ copies only when SITUACAO is "00". The response must contain RETORNO with SITUACAO and
            ' MENSAGEM, otherwise First throws InvalidOperationException.
            xmlRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = xmlReturn.Elements("RETORNO").Elements("MENSAGEM").First.Value

            ' Returned only when the whole request was built and the service call returned a
            ' response with the expected RETORNO, SITUACAO and MENSAGEM elements. The caller
            ' decides success from the copied SITUACAO, since a rejected note still returns
            ' normally rather than throwing.
            Return xmlRetorno

        Catch ex As Exception

            '-
            '- Grava erro em log
            NegLog.sbGravaLog(Config.Usuario, "Rotina: fnEnviaEmissao", ex)

            '-
            '- Repassa o erro
            Throw ex

        End Try

    End Function

#End Region

End Class
