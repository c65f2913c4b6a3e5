' Holds a service order's data in protected fields and converts it to and from an XML document.
' The document's root element is ordemServico, with one child element per field. A concrete
' subclass is built in one of two ways: empty, with defaults from the parameterless constructor,
' or from XML, which the second constructor hands to sbMontaPorXml to fill every field. fnToXml
' writes the fields back under the same element names, so its output is accepted by that
' constructor. Numeric children are read through Globais.fnToDbl from the imported
' global-functions library, except CCusto and OSorigem, which rely on Visual Basic's implicit
' conversion.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' MustInherit, so only derived classes are created; they work with the fields below directly,
''' since every field is Protected and the class exposes no properties for them.
''' </summary>
Public MustInherit Class absordemServico

    Protected intIdordemservico As Integer
    Protected intCodcli As Integer
    Protected strRetorno As String
    Protected strCategoria As String
    Protected strProblema As String
    Protected strMaterial As String
    Protected strStatus As String
    ''' <summary>
    ''' Dates and times of inclusion, update and opening are kept as plain strings; nothing here
    ''' checks or formats them, so whatever text the XML carries is stored and written back
    ''' unchanged.
    ''' </summary>
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String
    Protected strUsuario As String
    Protected strDtabertura As String
    Protected strHrabertura As String
    Protected strOsRef As String
    ''' <summary>
    ''' Typed String although the parameterless constructor assigns the number 0 to it.
    ''' </summary>
    Protected strEmpresa As String
    Protected intSeqDocComercio As Integer
    Protected intSeqDocServico As Integer
    Protected intNumPedComercio As Integer
    Protected intNumPedServico As Integer
    ''' <summary>
    ''' The only field with a non-zero default (48); an object built from XML takes whatever the XML
    ''' holds instead.
    ''' </summary>
    Protected intPrevisaoEntrega As Integer
    Protected intCodAtendente As Integer
    Protected intCodVendedor As Integer
    Protected strNomeAtendente As String
    Protected strNomeVendedor As String
    Protected strLocalRealizacaoServico As String
    Protected strIventario As String
    Protected strFabricante As String
    Protected strModelo As String
    Protected strNumeroPortaria As String
    Protected strEtiquetaRetirada As String
    Protected strLacre01Retirado As String
    Protected strLacre02Retirado As String
    Protected strEtiquetaAfixada As String
    Protected strLacre01Afixado As String
    Protected strLacre02Afixado As String
    Protected strObservacao As String
    Protected intCCusto As Integer
    Protected intOSorigem As Integer

#Region "Construtores"
    ''' <summary>
    ''' Gives every field an empty string or zero, except intPrevisaoEntrega, which gets 48, so
    ''' fnToXml on a fresh object writes empty text or 0 in each element.
    ''' </summary>
    Public Sub New()
        Try
            intIdordemservico = 0
            intCodcli = 0
            strRetorno = ""
            strCategoria = ""
            strProblema = ""
            strMaterial = ""
            strStatus = ""
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
            strUsuario = ""
            strDtabertura = ""
            strHrabertura = ""
            strOsRef = ""
            ' Implicit conversion stores the text "0", so a default object serializes
            ' <empresa>0</empresa> rather than an empty element like the other string fields.
            strEmpresa = 0
            intSeqDocComercio = 0
            intSeqDocServico = 0
            intNumPedComercio = 0
            intNumPedServico = 0
            intPrevisaoEntrega = 48
            intCodAtendente = 0
            intCodVendedor = 0
            strNomeAtendente = ""
            strNomeVendedor = ""
            strLocalRealizacaoServico = ""
            strIventario = ""
            strFabricante = ""
            strModelo = ""
            strNumeroPortaria = ""
            strEtiquetaRetirada = ""
            strLacre01Retirado = ""
            strLacre02Retirado = ""
            strEtiquetaAfixada = ""
            strLacre01Afixado = ""
            strLacre02Afixado = ""
            strObservacao = ""
            intCCusto = 0
            intOSorigem = 0

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Fields are not first given the defaults of the parameterless constructor, so a child element
    ''' missing from the XML leaves its string field as Nothing instead of an empty string.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            ' Any failure while reading the XML, such as a conversion error, reaches the caller
            ' and no object is produced.
            Throw ex
        End Try

    End Sub
#End Region

    Public Function fnToXml() As XDocument

        Try

#Region "Estrutura do XML"
            '    <ordemServico>
            '      <Idordemservico></Idordemservico>
            '      <Codcli></Codcli>
            '      <Retorno></Retorno>
            '      <Categoria></Categoria>
            '      <Problema></Problema>
            '      <Material></Material>
            '      <Status></Status>
            '      <Dtinc></Dtinc>
            '      <Hrinc></Hrinc>
            '      <Dtatu></Dtatu>
            '      <Hratu></Hratu>
            '      <Usuario></Usuario>
            '      <Dtabertura></Dtabertura>
            '      <Hrabertura></Hrabertura>
            '      <OsRef></OsRef>
            '      <empresa></empresa>
            '      <SeqDocComercio></SeqDocComercio>
            '      <SeqDocServico></SeqDocServico>
            '      <NumPedComercio></NumPedComercio>
            '      <NumPedServico></NumPedServico>
            '      <PrevisaoEntrega></PrevisaoEntrega>
            '      <CodAtendente></CodAtendente>
            '      <CodVendedor></CodVendedor>
            '      <NomeAtendente></NomeAtendente>
            '      <NomeVendedor></NomeVendedor>
            '      <LocalRealizacaoServico></LocalRealizacaoServico>
            '      <Iventario></Iventario>
            '      <Fabricante></Fabricante>
            '      <Modelo></Modelo>
            '      <NumeroPortaria></NumeroPortaria>
            '      <EtiquetaRetirada></EtiquetaRetirada>
            '      <Lacre01Retirado></Lacre01Retirado>
            '      <Lacre02Retirado></Lacre02Retirado>
            '      <EtiquetaAfixada></EtiquetaAfixada>
            '      <Lacre01Afixado></Lacre01Afixado>
            '      <Lacre02Afixado></Lacre02Afixado>
            '      <Observacao></Observacao>
            '      <CCusto></CCusto>
            '      <OSorigem></OSorigem>
            '    </ordemServico>
#End Region

            ' The root starts with empty text content; the children are then appended one by one,
            ' and the order of the Add calls below is the order of the child elements in the
            ' output.
            Dim xml_Saida As New XDocument(
                New XElement("ordemServico",
                    ""
                )
            )

            ' Each block looks up the same root again with Elements(...).First; the document holds
            ' exactly one ordemServico element, so every block appends to it.
            With xml_Saida.Elements("ordemServico").First
                ' Integer fields are written as their decimal text, for example 48 becomes
                ' <PrevisaoEntrega>48</PrevisaoEntrega>.
                .Add(New XElement("Idordemservico", intIdordemservico))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Codcli", intCodcli))
            End With
            With xml_Saida.Elements("ordemServico").First
                ' A string field holding Nothing, as after reading XML that lacked the element,
                ' produces an empty element here, so a later read returns an empty string rather
                ' than Nothing.
                .Add(New XElement("Retorno", strRetorno))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Categoria", strCategoria))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Problema", strProblema))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Material", strMaterial))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Status", strStatus))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Dtinc", strDtinc))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Hrinc", strHrinc))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Dtatu", strDtatu))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Hratu", strHratu))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Usuario", strUsuario))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Dtabertura", strDtabertura))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Hrabertura", strHrabertura))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("OsRef", strOsRef))
            End With
            With xml_Saida.Elements("ordemServico").First
                ' The element name is lowercase, unlike the others; sbMontaPorXml reads the same
                ' lowercase name, and XML names are case-sensitive, so both must change together.
                .Add(New XElement("empresa", strEmpresa))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("SeqDocComercio", intSeqDocComercio))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("SeqDocServico", intSeqDocServico))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("NumPedComercio", intNumPedComercio))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("NumPedServico", intNumPedServico))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("PrevisaoEntrega", intPrevisaoEntrega))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("CodAtendente", intCodAtendente))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("CodVendedor", intCodVendedor))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("NomeAtendente", strNomeAtendente))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("NomeVendedor", strNomeVendedor))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("LocalRealizacaoServico", strLocalRealizacaoServico))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Iventario", strIventario))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Fabricante", strFabricante))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Modelo", strModelo))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("NumeroPortaria", strNumeroPortaria))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("EtiquetaRetirada", strEtiquetaRetirada))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Lacre01Retirado", strLacre01Retirado))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Lacre02Retirado", strLacre02Retirado))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("EtiquetaAfixada", strEtiquetaAfixada))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Lacre01Afixado", strLacre01Afixado))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Lacre02Afixado", strLacre02Afixado))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("Observacao", strObservacao))
            End With
            With xml_Saida.Elements("ordemServico").First
                .Add(New XElement("CCusto", intCCusto))
            End With
            With xml_Saida.Elements("ordemServico").First
                ' OSorigem is the last child; a new field needs an element added here and a
                ' matching read in sbMontaPorXml under the same name.
                .Add(New XElement("OSorigem", intOSorigem))
            End With


            ' Each call builds a new document, so changes the caller makes to it do not reach the
            ' object's fields.
            Return xml_Saida

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Looks only under a root element named ordemServico; with any other root name every lookup
    ''' finds nothing and each string field becomes Nothing. The Value property of a sequence takes
    ''' the text of its first element, so a duplicated child contributes only its first occurrence
    ''' and a missing one yields Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            ' Numeric text goes through Globais.fnToDbl and the result is stored in an Integer
            ' field by implicit conversion.
            intIdordemservico = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("Idordemservico").Value())
            intCodcli = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("Codcli").Value())
            strRetorno = p_xmlEntrada.Elements("ordemServico").Elements("Retorno").Value()
            strCategoria = p_xmlEntrada.Elements("ordemServico").Elements("Categoria").Value()
            strProblema = p_xmlEntrada.Elements("ordemServico").Elements("Problema").Value()
            strMaterial = p_xmlEntrada.Elements("ordemServico").Elements("Material").Value()
            strStatus = p_xmlEntrada.Elements("ordemServico").Elements("Status").Value()
            strDtinc = p_xmlEntrada.Elements("ordemServico").Elements("Dtinc").Value()
            strHrinc = p_xmlEntrada.Elements("ordemServico").Elements("Hrinc").Value()
            strDtatu = p_xmlEntrada.Elements("ordemServico").Elements("Dtatu").Value()
            strHratu = p_xmlEntrada.Elements("ordemServico").Elements("Hratu").Value()
            strUsuario = p_xmlEntrada.Elements("ordemServico").Elements("Usuario").Value()
            strDtabertura = p_xmlEntrada.Elements("ordemServico").Elements("Dtabertura").Value()
            strHrabertura = p_xmlEntrada.Elements("ordemServico").Elements("Hrabertura").Value()
            strOsRef = p_xmlEntrada.Elements("ordemServico").Elements("OsRef").Value()
            ' Read from the lowercase empresa element that fnToXml writes, keeping the text as is.
            strEmpresa = p_xmlEntrada.Elements("ordemServico").Elements("empresa").Value()
            intSeqDocComercio = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("SeqDocComercio").Value())
            intSeqDocServico = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("SeqDocServico").Value())
            intNumPedComercio = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("NumPedComercio").Value())
            intNumPedServico = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("NumPedServico").Value())
            ' Overwrites nothing from a default here; the value comes only from the XML, so the 48
            ' of the parameterless constructor does not apply to objects built this way.
            intPrevisaoEntrega = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("PrevisaoEntrega").Value())
            intCodAtendente = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("CodAtendente").Value())
            intCodVendedor = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServico").Elements("CodVendedor").Value())
            strNomeAtendente = p_xmlEntrada.Elements("ordemServico").Elements("NomeAtendente").Value()
            strNomeVendedor = p_xmlEntrada.Elements("ordemServico").Elements("NomeVendedor").Value()
            strLocalRealizacaoServico = p_xmlEntrada.Elements("ordemServico").Elements("LocalRealizacaoServico").Value()
            strIventario = p_xmlEntrada.Elements("ordemServico").Elements("Iventario").Value()
            strFabricante = p_xmlEntrada.Elements("ordemServico").Elements("Fabricante").Value()
            strModelo = p_xmlEntrada.Elements("ordemServico").Elements("Modelo").Value()
            strNumeroPortaria = p_xmlEntrada.Elements("ordemServico").Elements("NumeroPortaria").Value()
            strEtiquetaRetirada = p_xmlEntrada.Elements("ordemServico").Elements("EtiquetaRetirada").Value()
            strLacre01Retirado = p_xmlEntrada.Elements("ordemServico").Elements("Lacre01Retirado").Value()
            strLacre02Retirado = p_xmlEntrada.Elements("ordemServico").Elements("Lacre02Retirado").Value()
            strEtiquetaAfixada = p_xmlEntrada.Elements("ordemServico").Elements("EtiquetaAfixada").Value()
            strLacre01Afixado = p_xmlEntrada.Elements("ordemServico").Elements("Lacre01Afixado").Value()
            strLacre02Afixado = p_xmlEntrada.Elements("ordemServico").Elements("Lacre02Afixado").Value()
            strObservacao = p_xmlEntrada.Elements("ordemServico").Elements("Observacao").Value()
            ' CCusto and OSorigem skip fnToDbl and use Visual Basic's implicit String-to-Integer
            ' conversion, so their text must be numeric: a missing element gives Nothing,
            ' converted to 0, while an empty element or non-numeric text raises an exception that
            ' reaches the caller.
            intCCusto = p_xmlEntrada.Elements("ordemServico").Elements("CCusto").Value()
            intOSorigem = p_xmlEntrada.Elements("ordemServico").Elements("OSorigem").Value()

        Catch ex As Exception
            ' Rethrows, so a half-filled object is never handed back; the exception surfaces
            ' through the XML constructor.
            Throw ex
        End Try

    End Sub

End Class
