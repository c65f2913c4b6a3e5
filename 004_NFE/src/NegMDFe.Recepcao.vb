' Turns one input record into a signed road-transport MDF-e, wraps it in an enviMDFe batch,
' validates the batch and sends it through the reception web service. The single method reads the
' first MDFE entry of the input document, computes the access key, and builds the MDFe tree
' element by element; the order of the Add calls sets the child order the schema later checks. The
' tree is then serialized so the default namespace can be written in, signed and reparsed,
' embedded in the batch and validated before sending. The response fields are saved through the
' repository together with the signed XML, and a RETORNO document carrying the sent batch and the
' raw response goes back to the caller.
Imports BancoDados
Imports Configuracao
Imports Danfe
Imports NFE.Objetos
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_glo_FuncoesGlobais.Globais

Partial Public Class NegMDFe

#Region "Enviar"

    ''' <summary>
    ''' Builds, signs, validates and transmits one MDF-e and returns a RETORNO document. Every
    ''' .Value.Trim read below assumes that element exists in the input; a missing one makes Value
    ''' Nothing, the call throws and the outer handler logs and rethrows.
    ''' </summary>
    Private Function fnMDFeRecepcao(ByVal p_xmlEntradaXml As XDocument, ByVal p_enmAmbiente As NegGeral.enm_AmbienteNfe) As XDocument

        ' Assigned only on the success path at the end; every failure leaves the method by
        ' exception.
        Dim xRet As XDocument
        ' An Integer initialized with Nothing is 0, so every MDFE(posi) lookup below reads the
        ' first MDFE element of the input.
        Dim posi As Integer = Nothing

        Try

            ' Used once, after the tree is complete and its namespace fixed, to sign the infMDFe
            ' element.
            Dim objAssinatura As New NegAssinar

            'Atribuição de dados para variaveis
            Dim vstrAmbiente As String = p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<TPAMBIENTE>.Value
            ' The batch id and the ambient code come from the AUXILIAR section, while all manifest
            ' data come from DADOS.
            Dim vstrIDLote = p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<IDLOTE>.Value

            'IDENTIFICA LOTE E NOTAS
            Dim xmlLoteMDFe As New XDocument(New XElement("enviMDFe",
                                                          New XAttribute("versao", strVersao.Trim),
                                                          New XElement("idLote", vstrIDLote.Trim)))

            ' These eight trimmed values feed the access-key calculation; the same values are
            ' reused for ide so the key and the document fields agree.
            Dim vstrUF As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<CODUF>.Value)
            Dim vstrGeneric As String = p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<CODCIDADECARREGA>.Value.Substring(0, 2)
            Dim vstrAno As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<DTEMISSAO>.Value)
            ' Any "II" substring is removed from the CNPJ before it goes into the key calculation.
            Dim vstrCnpj As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<CNPJ>.Value.Replace("II", ""))
            Dim vstrModeloDoc As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODELO>.Value)
            Dim vstrSerie As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SERIE>.Value)
            Dim vstrnDoc As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<NUMMDFE>.Value)
            Dim vstrTpEmis As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TPEMIS>.Value)
            Dim vstrcDoc As String = Trim(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<CMDFE>.Value)

            ' The returned key becomes the infMDFe Id, feeds the QR code and names the stored XML.
            Dim vstrChave As String = fnCalculaDigitoChaveMDFe(vstrUF, vstrAno, vstrCnpj, vstrModeloDoc, vstrSerie, vstrnDoc, vstrTpEmis, vstrcDoc)
            ' The final character of the computed key is written as cDV.
            Dim vstrCDV As String = vstrChave.Last

            'identificação dos horarios de verao
            Dim data As Date = Globais.fnConverterData(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<DTEMISSAO>.Value)
            ' dhEmi is assembled in two parts: the date from DTEMISSAO, then the time and offset.
            ' For example, a time of 14:05:00 in a zone at UTC-3 yields the date followed by
            ' T14:05:00-03:00.
            vstrGeneric = data.ToString("yyyy-MM-dd") + "T" 'yyyy-MM-dd
            If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<HREMISSAO>.Value IsNot Nothing Then
                ' The time text is converted back into a Date, so only its time of day is used
                ' below.
                data = DateTime.Parse(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<HREMISSAO>.Value).ToString("HH:mm:ss")
            Else
                ' Without HREMISSAO the current local time is used.
                data = Now
            End If
            ' The zzz specifier appends the local UTC offset for the value held in data.
            vstrGeneric = vstrGeneric + data.ToString("HH:mm:sszzz") 'HH:mm:ssTzzz

            ' Writes "." back into the caller's input document when the complement is blank, so
            ' xCpl is never empty.
            If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<COMPLEMENTO>.Value.Trim = "" Then
                p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<COMPLEMENTO>.Value = "."
            End If

            ' Id and versao start empty and are filled once the key is known. rodo and infDoc
            ' start empty and are filled by the steps below, in the order the schema sequence
            ' requires.
            Dim xmlNota As New XDocument(New XElement("MDFe",
                                             New XElement("infMDFe",
                                                 New XAttribute("Id", ""),
                                                 New XAttribute("versao", ""),
                                                 New XElement("ide",
                                                     New XElement("cUF", vstrUF),
                                                     New XElement("tpAmb", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TPAMBIENTE>.Value),
                                                     New XElement("tpEmit", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TPEMIT>.Value),
                                                     New XElement("mod", vstrModeloDoc.Trim),
                                                     New XElement("serie", vstrSerie.Trim),
                                                     New XElement("nMDF", vstrnDoc.Trim),
                                                     New XElement("cMDF", Format(Val(vstrcDoc), "00000000")),
                                                     New XElement("cDV", vstrCDV.Trim),
                                                     New XElement("modal", "1"),
                                                     New XElement("dhEmi", vstrGeneric.Trim),
                                                     New XElement("tpEmis", vstrTpEmis),
                                                     New XElement("procEmi", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<PROCEMISSAO>.Value),
                                                     New XElement("verProc", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<VERSAOPROCESSO>.Value),
                                                     New XElement("UFIni", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<UFINI>.Value),
                                                     New XElement("UFFim", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<UFFIM>.Value),
                                                     New XElement("infMunCarrega",
                                                         New XElement("cMunCarrega", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<CODCIDADECARREGA>.Value),
                                                         New XElement("xMunCarrega", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<NOMECIDADECARREGA>.Value))),
                                                 New XElement("emit",
                                                     New XElement("CNPJ", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<CNPJCPF>.Value.Trim()),
                                                     New XElement("IE", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<INSCEST>.Value.Trim()),
                                                     New XElement("xNome", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<RAZSOCIAL>.Value.Trim()),
                                                     New XElement("xFant", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<NOMEFANT>.Value.Trim()),
                                                     New XElement("enderEmit",
                                                         New XElement("xLgr", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<ENDERECO>.Value.Trim()),
                                                         New XElement("nro", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<NUMERO>.Value.Trim()),
                                                         New XElement("xCpl", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<COMPLEMENTO>.Value.Trim()),
                                                         New XElement("xBairro", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<BAIRRO>.Value.Trim()),
                                                         New XElement("cMun", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<CODMUN>.Value.Trim()),
                                                         New XElement("xMun", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<CIDADE>.Value.Trim()),
                                                         New XElement("CEP", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<CEP>.Value.Trim()),
                                                         New XElement("UF", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<UF>.Value.Trim()))),
                                                 New XElement("infModal",
                                                     New XAttribute("versaoModal", "3.00"),
                                                     New XElement("rodo", "")),
                                                 New XElement("infDoc", ""))))

            ' email is appended after UF, so it ends up last in enderEmit.
            If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<EMAIL>.Value.Trim <> "" Then
                xmlNota.Element("MDFe").Element("infMDFe").Element("emit").Element("enderEmit").Add(New XElement("email", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<EMITENTE>.<EMAIL>.Value.Trim))
            End If

            ' infANTT must come before veicTracao, and rodo is still empty here, so adding it
            ' first places it ahead.
            If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<RNTRC>.Value.Trim <> "" Then
                xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Add(New XElement("infANTT", New XElement("RNTRC", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<RNTRC>.Value.Trim)))
            End If

            ' veicTracao is created with placa, then extended in order: RENAVAM, tara, the
            ' optional capKG and capM3, condutor, tpRod, tpCar, UF.
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Add(New XElement("veicTracao", New XElement("placa", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<PLACA>.Value.Trim)))
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("RENAVAM", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<RENAVAN>.Value.Trim))
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("tara", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<TARA>.Value.Trim))
            ' The outer Nothing test lets the element be absent; the inner test skips it when
            ' present but blank.
            If Not p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<CAPACIDADEKG>.Value Is Nothing Then
                If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<CAPACIDADEKG>.Value.Trim <> "" Then
                    xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("capKG", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<CAPACIDADEKG>.Value.Trim))
                End If
            End If
            If Not p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<CAPACIDADEM3>.Value Is Nothing Then
                If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<CAPACIDADEM3>.Value.Trim <> "" Then
                    xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("capM3", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<CAPACIDADEM3>.Value.Trim))
                End If
            End If
            ' condutor is created holding xNome, then CPF is appended to that same element.
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("condutor", New XElement("xNome", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<CONDUTOR>.<NOME>.Value.Trim)))
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Element("condutor").Add(New XElement("CPF", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<CONDUTOR>.<CPF>.Value.Trim))
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("tpRod", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<TIPOROD>.Value.Trim))
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("tpCar", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<TIPOCAR>.Value.Trim))
            xmlNota.Element("MDFe").Element("infMDFe").Element("infModal").Element("rodo").Element("veicTracao").Add(New XElement("UF", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<MODAL>.<VEICULO>.<UF>.Value.Trim))

            ' The Id is "MDFe" followed by the trimmed key; it is set before signing, which runs
            ' on the infMDFe element.
            xmlNota.Element("MDFe").Element("infMDFe").Attribute("Id").Value = "MDFe" + vstrChave.Trim
            ' strVersao is the class-level version; it is also used for the batch versao and the
            ' schema validation.
            xmlNota.Element("MDFe").Element("infMDFe").Attribute("versao").Value = strVersao

            ' INFO DOCS

            For i = 0 To p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<ITEM>.Count - 1

                ' Looked up again on each pass; it is the same infDoc element every time.
                Dim infDoc = xmlNota.Element("MDFe").Element("infMDFe").Element("infDoc")

                Dim infMunDescarga = New XElement("infMunDescarga")
                infMunDescarga.Add(New XElement("cMunDescarga", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<ITEM>(i).<CODMUNICIPIO>.Value))
                infMunDescarga.Add(New XElement("xMunDescarga", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<ITEM>(i).<NOMEMUNICIPIO>.Value))

                infDoc.Add(infMunDescarga)

                For j = 0 To p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<ITEM>(i).<NFE>.Count - 1
                    ' Last always returns the infMunDescarga just added for item i, so the keys
                    ' land under their own municipality. Two items with 3 and 1 NFE give two
                    ' infMunDescarga with 3 and 1 infNFe.
                    Dim mundesc = xmlNota.Element("MDFe").Element("infMDFe").Element("infDoc").Elements("infMunDescarga").Last

                    Dim _infNFE = New XElement("infNFe")
                    ' The key is copied as given, without trimming.
                    _infNFE.Add(New XElement("chNFe", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<ITEM>(i).<NFE>(j).<CHAVE>.Value))
                    mundesc.Add(_infNFE)
                Next
            Next

            'seguro
            If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.Value Is Nothing Then

            Else
                ' This is simply infMDFe; seg is appended after infDoc.
                Dim infLacres = xmlNota.Element("MDFe").Element("infMDFe")
                Dim _infSeg = New XElement("seg")

                Dim _infResp = New XElement("infResp")
                _infResp.Add(New XElement("respSeg", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.<RESPONSAVEL>.Value))
                _infResp.Add(New XElement("CPF", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.<CPFRESPONSAVEL>.Value))
                ' seg holds, in order, infResp, infSeg, nApol and nAver.
                _infSeg.Add(_infResp)

                Dim _infseg2 = New XElement("infSeg")
                _infseg2.Add(New XElement("xSeg", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.<NOMESEGURADORA>.Value))
                _infseg2.Add(New XElement("CNPJ", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.<CNPJSEGURADORA>.Value))
                _infSeg.Add(_infseg2)

                _infSeg.Add(New XElement("nApol", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.<APOLICE>.Value))
                _infSeg.Add(New XElement("nAver", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<SEGURO>.<AVERBACAO>.Value))

                infLacres.Add(_infSeg)
            End If

            ' TOTAIS
            Dim tot = xmlNota.Element("MDFe").Element("infMDFe")
            ' tot is always written; a missing TOTAIS child gives an empty element, because
            ' XElement with Nothing content is empty.
            Dim totais = New XElement("tot")

            totais.Add(New XElement("qNFe", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TOTAIS>.<QUANTNFE>.Value))
            totais.Add(New XElement("vCarga", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TOTAIS>.<VALCARGA>.Value))
            totais.Add(New XElement("cUnid", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TOTAIS>.<UNIDADE>.Value))
            totais.Add(New XElement("qCarga", p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<TOTAIS>.<QUANTCARGA>.Value))

            tot.Add(totais)

            'Informacoes adicionais
            If Not p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.Value Is Nothing Then
                ' infAdic is created only when at least one of its two texts is non-blank; both
                ' child elements must exist once INFADICIONAL exists.
                If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.<INFCPL>.Value.Trim <> "" OrElse
                   p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.<INFADICIONALFISCO>.Value.Trim <> "" Then

                    Dim infTagAdic = xmlNota.Element("MDFe").Element("infMDFe")
                    infTagAdic.Add(New XElement("infAdic", ""))

                    ' infAdFisco is added before infCpl, whatever order the input uses.
                    If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.<INFADICIONALFISCO>.Value.Trim <> "" Then
                        Dim _infAdFisco = xmlNota.Element("MDFe").Element("infMDFe").Element("infAdic")
                        ' Each text is trimmed and then passed through fnLimpaCaracteresEspeciais
                        ' before it is stored.
                        _infAdFisco.Add(New XElement("infAdFisco", fnLimpaCaracteresEspeciais(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.<INFADICIONALFISCO>.Value.ToString().Trim())))
                    End If

                    If p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.<INFCPL>.Value.Trim <> "" Then
                        Dim _infFCPL = xmlNota.Element("MDFe").Element("infMDFe").Element("infAdic")
                        _infFCPL.Add(New XElement("infCpl", fnLimpaCaracteresEspeciais(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<INFADICIONAL>.<INFCPL>.Value.ToString().Trim()).ToString()))
                    End If
                End If
            End If

            Dim resptec = xmlNota.Element("MDFe").Element("infMDFe")
            ' Every manifest gets the same constant technical-responsible block.
            Dim inforesp = New XElement("infRespTec")
            inforesp.Add(New XElement("CNPJ", "11222333000144"))
            inforesp.Add(New XElement("xContato", "Carlos Mendes Rocha"))
            inforesp.Add(New XElement("email", "suporte@softhouse.example"))
            inforesp.Add(New XElement("fone", "1140000000"))

            resptec.Add(inforesp)


            Dim qrcode = xmlNota.Element("MDFe")
            ' infMDFeSupl is a sibling of infMDFe under MDFe and sits outside the signed element.
            Dim infQrcode = New XElement("infMDFeSupl")
            ' The CDATA wrapper keeps the QR text from being entity-escaped. The URL comes from
            ' the input, the ambient code from AUXILIAR, and the key is untrimmed.
            infQrcode.Add(New XElement("qrCodMDFe", New XCData(fnMontaQrCode(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>(posi).<QRCODE>.<ENDERECO>.Value, vstrAmbiente.Trim, vstrChave))))
            qrcode.Add(infQrcode)

            ' LINQ to XML cannot serialize a new default-namespace declaration on an element whose
            ' name has no namespace. So a placeholder attribute is written here and renamed to
            ' xmlns in the text below.
            xmlNota.Element("MDFe").Add(New XAttribute("xmlsn", "http://www.portalfiscal.inf.br/mdfe"))

            ' After renaming and signing, reparsing puts every unprefixed element in the MDF-e
            ' namespace, so the signature covers the namespaced content.
            xmlNota = XDocument.Parse(objAssinatura.fnAssinarXML(Replace(xmlNota.ToString(SaveOptions.DisableFormatting), "xmlsn=", "xmlns="), "infMDFe"))

            'Insere as notas no xml do lote
            xmlLoteMDFe.Element("enviMDFe").Add(xmlNota.Elements)

            ' The batch root gets the same treatment. The embedded MDFe already carries the
            ' namespace, but enviMDFe and idLote only gain it on this reparse.
            xmlLoteMDFe.Element("enviMDFe").Add(New XAttribute("xmlsn", "http://www.portalfiscal.inf.br/mdfe"))
            ' After this reparse the whole batch is namespaced, which the validation and the web
            ' service call both depend on.
            xmlLoteMDFe = XDocument.Parse(xmlLoteMDFe.ToString(SaveOptions.DisableFormatting).Replace("xmlsn=", "xmlns="))

            'Valida o lote gerado
            NegGeral.sbValidarXmlMDFe(xmlLoteMDFe, strVersao)

            'ENVIO DO XML COM WS
            Dim xmlRet As XDocument = fnExecutarWebService(xmlLoteMDFe, NegGeral.enm_MetodoNfe.NfeRecepcao)

            Try
                ' The cStat text converts implicitly to Integer. When the response has no infRec,
                ' the nRec lookup throws and neither the repository update nor the XML save runs.
                Dim status As Integer = xmlRet.Element(XName.Get("retEnviMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("cStat", "http://www.portalfiscal.inf.br/mdfe")).Value
                Dim motivo As String = xmlRet.Element(XName.Get("retEnviMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("xMotivo", "http://www.portalfiscal.inf.br/mdfe")).Value
                Dim recibo As String = xmlRet.Element(XName.Get("retEnviMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("infRec", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("nRec", "http://www.portalfiscal.inf.br/mdfe")).Value
                ' The repository entry is keyed by the cMDF code as read from input, not by the
                ' zero-padded form.
                objRepositorio.sbAtualizaEnviado(vstrcDoc, recibo, status, motivo)
                ' Only the signed MDFe is stored, not the batch.
                sbGravaXmlMDFE(Config.Empresa, vstrcDoc, xmlNota, vstrChave)
            Catch ex As Exception
                NegLog.sbGravaLog(Config.Usuario, ex)
                ' Any parse or save failure is logged here, wrapped and rethrown, so the outer
                ' handler logs it a second time.
                Throw New Exception("erro ao gravar XML MDFe", ex)
            End Try


            'Gera o XML de retorno
            Dim strRet(0) As Object
            ' SITUACAO is "00" whenever this point is reached, whatever cStat the response held;
            ' callers must read RETORNOSEFAZ to know the outcome.
            strRet(0) = New XElement("RETORNO", New XElement("XMLENVIO", ""), New XElement("RETORNOSEFAZ", ""), New XElement("SITUACAO", "00"), New XElement("MENSAGEM", "Operacao concluida com sucesso."))

            xRet = New XDocument(strRet)
            ' XMLENVIO receives the sent batch and RETORNOSEFAZ receives the raw web-service
            ' response.
            xRet.Element("RETORNO").Element("XMLENVIO").Add(xmlLoteMDFe.Elements)
            xRet.Element("RETORNO").Element("RETORNOSEFAZ").Add(xmlRet.Elements)

        Catch ex As Exception
            ' Every failure, including validation or web-service errors, is logged with the
            ' configured user before it is rethrown.
            NegLog.sbGravaLog(Config.Usuario, ex)
            Throw ex
        End Try

        ' Reached only on success, so xRet is always assigned here.
        Return xRet
    End Function


#End Region

End Class
