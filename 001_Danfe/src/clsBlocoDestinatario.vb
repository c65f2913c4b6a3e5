' Lays out and fills the recipient block of a printed NF-e page. The constructor registers twelve
' field keys in a clsDicionario. fnPreencherCampos reads the dest and ide nodes of the NF-e XML,
' formats them and stores them under those keys. sbAtualizaValores then draws three rows of boxes,
' captions and named columns, all positioned relative to PosicaoY, and copies each stored value
' into its column. Whatever values are in objCampos when sbAtualizaValores runs are the ones
' placed on the page, so filling has to happen before drawing for the XML data to appear. Name,
' heights, PosicaoY, objCampos and objSaidaBloco come from absBlocoDanfe.
Imports System.Xml.Serialization
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Recipient block, a fixed-size block with no dynamic growth: it sets the same value for base and
''' current height and draws every element at a constant offset from PosicaoY.
''' </summary>
Friend Class clsBlocoDestinatario

    Inherits absBlocoDanfe

    ''' <summary>
    ''' Builds the field dictionary on construction, so objCampos exists before any call to
    ''' fnPreencherCampos or sbAtualizaValores, both of which dereference it.
    ''' </summary>
    Public Sub New()

        Try

            Call sbMontaBloco()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Sets the block identity, its height and the list of field keys that the other two methods
    ''' read and write.
    ''' </summary>
    Private Sub sbMontaBloco()

        Try

            strNome = "BlocoDestinatario"

            ' The lowest row of boxes starts at PosicaoY + 13.75 and is 6 tall, so it ends at
            ' 13.75 + 6 = 19.75, which is the block height used here.
            dblAlturaBase = 19.75
            dblAlturaAtual = 19.75

            'Criar campos do bloco
            Dim lstCampos = New List(Of String)

            ' These keys are used verbatim in fnPreencherCampos and sbAtualizaValores, so a key
            ' renamed here must be renamed in both places, keeping its exact spelling such as
            ' strHoraEntSaiiDestinatario.
            lstCampos.Add("strRazaoSocialDestinatario")
            lstCampos.Add("strCNPJCFPDestinatario")
            lstCampos.Add("strDataEmissaoDestinatario")
            lstCampos.Add("strDataEntSaiDestinatario")
            lstCampos.Add("strHoraEntSaiiDestinatario")
            lstCampos.Add("strEnderecoDestinatario")
            lstCampos.Add("strBairroDestinatario")
            lstCampos.Add("strCEPDestinatario")
            lstCampos.Add("strMunicipioDestinatario")
            lstCampos.Add("strTelefoneDestinatario")
            lstCampos.Add("strUFDestinatario")
            lstCampos.Add("strInscEstDestinatario")

            'criar objeto de campos
            objCampos = New clsDicionario(lstCampos)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the whole printable output for the block. A new basDadoPagina is created on each
    ''' call, so calling it again after PosicaoY or the field values change replaces the earlier
    ''' output instead of adding to it.
    ''' </summary>
    Public Overrides Sub sbAtualizaValores()

        Try

            ' In sbAdicionaRetangulo, the arguments after color and 0 read as height 6, width, X,
            ' Y: within each row the X of each box equals the previous box's X plus its width.
            objSaidaBloco = New Impressao.basDadoPagina

            'Adicionar os elementos
            '-------------------------------
            'Elementos de linha 1

            'RetangulosHorizontais
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 118, 0, PosicaoY + 1.75)

            'RetangulosVerticais
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 55, 118, PosicaoY + 1.75)
            ' Row 1 spans the full width: 0 + 118 = 118, 118 + 55 = 173, and 173 + 27 = 200. Every
            ' row ends with the same 27-wide box at X 173, so the right-hand column lines up
            ' vertically.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 27, 173, PosicaoY + 1.75)

            'Elementos de linha 2

            'RetangulosHorizontais
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 101, 0, PosicaoY + 7.75)

            'RetangulosVerticais
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 47, 101, PosicaoY + 7.75)
            ' Row 2 starts at PosicaoY + 7.75, exactly 6 below row 1, so the rows touch. Its boxes
            ' cover 0–101, 101–148, 148–173 and 173–200.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 25, 148, PosicaoY + 7.75)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 27, 173, PosicaoY + 7.75)


            'Elementos de linha 3

            'RetangulosHorizontais
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 101, 0, PosicaoY + 13.75)

            'RetangulosVerticais
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 31, 101, PosicaoY + 13.75)
            ' Row 3 splits the middle into 101–132, 132–139 and 139–173. The narrow 7-wide box at
            ' 132 holds the UF caption and value.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 7, 132, PosicaoY + 13.75)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 34, 139, PosicaoY + 13.75)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 27, 173, PosicaoY + 13.75)

            'Texto principal
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 1, PosicaoY, "DESTINATÁRIO/REMETENTE", FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            '-----------------------------------------------------------------------
            'Elementos de linha 1

            'Textos
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 3.25, "NOME/RAZÃO SOCIAL", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            ' Each caption starts one unit right of its box's left edge (119 for the box at 118,
            ' and similarly 102, 149, 174, 133 and 140), keeping text off the vertical lines.
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 119, PosicaoY + 3.25, "CPF/CNPJ", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            '-----------------------------------------------------------------------
            'Elementos de linha 2

            'Textos
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 9.5, "ENDEREÇO", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 102, PosicaoY + 9.5, "BAIRRO/DISTRITO", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 149, PosicaoY + 9.5, "CEP", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 174, PosicaoY + 9.5, "DATA DE ENTRADA/SAÍDA", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            ' This caption sits in row 1 (PosicaoY + 3.25), over the right-hand box of the first
            ' row, even though it is listed with the row 2 captions.
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 174, PosicaoY + 3.25, "DATA DA EMISSÃO", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            '-----------------------------------------------------------------------
            'Elementos de linha 3

            'Textos
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 15.25, "MUNICÍPIO", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 102, PosicaoY + 15.25, "FONE/FAX", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 133, PosicaoY + 15.25, "UF", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 140, PosicaoY + 15.25, "INSCRIÇÃO ESTADUAL", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 174, PosicaoY + 15.25, "HORA DE ENTRADA/SAÍDA", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            'Criando espaços para escrita das informações

            'Linha 1
            objSaidaBloco.sbAdicionaColuna("RAZAOSOCIALDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 1, PosicaoY + 6, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The uppercase column names link sbAdicionaColuna to the later sbAdicionaValorAColuna
            ' calls. A value sent to a name with no matching column has nothing to attach to, so
            ' both spellings must stay identical.
            objSaidaBloco.sbAdicionaColuna("CNPJCFPDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 119, PosicaoY + 6, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Value columns sit at PosicaoY + 6, + 12 and + 18, below the captions at + 3.25, +
            ' 9.5 and + 15.25 and inside their 6-tall boxes.
            objSaidaBloco.sbAdicionaColuna("DATAEMISSAODESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 174, PosicaoY + 6, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            'Linha 2
            objSaidaBloco.sbAdicionaColuna("DATAENTSAIDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 174, PosicaoY + 12, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Placed at PosicaoY + 18, this column lands in row 3 under the HORA DE ENTRADA/SAÍDA
            ' caption, not in row 2 where it is listed.
            objSaidaBloco.sbAdicionaColuna("HORAENTSAIIDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 174, PosicaoY + 18, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objSaidaBloco.sbAdicionaColuna("ENDERECODESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 1, PosicaoY + 12, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objSaidaBloco.sbAdicionaColuna("BAIRRODESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 102, PosicaoY + 12, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objSaidaBloco.sbAdicionaColuna("CEPDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 149, PosicaoY + 12, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            'Linha 3
            objSaidaBloco.sbAdicionaColuna("MUNICIPIODESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 1, PosicaoY + 18, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objSaidaBloco.sbAdicionaColuna("TELEFONEDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 102, PosicaoY + 18, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objSaidaBloco.sbAdicionaColuna("UFDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 133, PosicaoY + 18, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objSaidaBloco.sbAdicionaColuna("INSCESTDESTINATARIO", Color.Black, "TIMES NEW ROMAN", 8, 140, PosicaoY + 18, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)


            'Adicionar os valores

            'Linha 1
            objSaidaBloco.sbAdicionaValorAColuna("RAZAOSOCIALDESTINATARIO", objCampos.Valor("strRazaoSocialDestinatario"))
            ' Each value is read from objCampos by the key registered in sbMontaBloco. A field
            ' that fnPreencherCampos never set supplies whatever clsDicionario holds for it.
            objSaidaBloco.sbAdicionaValorAColuna("CNPJCFPDESTINATARIO", objCampos.Valor("strCNPJCFPDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("DATAEMISSAODESTINATARIO", objCampos.Valor("strDataEmissaoDestinatario"))

            'Linha 2
            objSaidaBloco.sbAdicionaValorAColuna("DATAENTSAIDESTINATARIO", objCampos.Valor("strDataEntSaiDestinatario"))
            ' The hour is stored separately by fnPreencherCampos from the same date value used for
            ' the date column, so the two always describe one moment.
            objSaidaBloco.sbAdicionaValorAColuna("HORAENTSAIIDESTINATARIO", objCampos.Valor("strHoraEntSaiiDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("ENDERECODESTINATARIO", objCampos.Valor("strEnderecoDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("BAIRRODESTINATARIO", objCampos.Valor("strBairroDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("CEPDESTINATARIO", objCampos.Valor("strCEPDestinatario"))

            'Linha 3
            objSaidaBloco.sbAdicionaValorAColuna("MUNICIPIODESTINATARIO", objCampos.Valor("strMunicipioDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("TELEFONEDESTINATARIO", objCampos.Valor("strTelefoneDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("UFDESTINATARIO", objCampos.Valor("strUFDestinatario"))
            objSaidaBloco.sbAdicionaValorAColuna("INSCESTDESTINATARIO", objCampos.Valor("strInscEstDestinatario"))

        Catch ex As Exception

            Throw ex

        End Try

    End Sub


    ''' <summary>
    ''' Reads the NF-e document and stores formatted recipient and date fields in objCampos. The
    ''' document itself is only read, and the same XDocument reference is returned. Most fields are
    ''' written only when their node exists, so a field absent from this document keeps any value
    ''' left from an earlier call.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As XDocument) As XDocument
        Dim xmlSaida As XDocument
        Dim strTemp As String

        Try

            xmlSaida = p_xmlEntrada

            'Verificar nome do destinatário
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<xNome>.Value IsNot Nothing Then
                ' The VB XML axis .Value gives Nothing when the path matches no element, so every
                ' check in this method skips the field when the node is missing. This includes the
                ' case where the root is not nfeProc.
                objCampos.Valor("strRazaoSocialDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<xNome>.Value
            End If

            'Verificar CNPJ do destinatário
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then

                Try

                    ' The formatted CNPJ is preferred. If fnFormataCPFouCNPJ throws, the raw
                    ' digits from the XML are shown instead of aborting the whole fill.
                    objCampos.Valor("strCNPJCFPDestinatario") = fnFormataCPFouCNPJ(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value)

                Catch ex As Exception
                    objCampos.Valor("strCNPJCFPDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value
                End Try

            End If

            'Verificar CPF do destinatário
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then

                Try

                    ' Both CPF and CNPJ write the same key, and CPF is checked second, so if both
                    ' nodes are present the CPF value is the one kept.
                    objCampos.Valor("strCNPJCFPDestinatario") = fnFormataCPFouCNPJ(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value)

                Catch ex As Exception
                    objCampos.Valor("strCNPJCFPDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value
                End Try

            End If

            'data de emissão NT 2013-002
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dEmi>.Value IsNot Nothing Then
                ' dEmi is tried before dhEmi. CDate parses using the current culture, and a value
                ' it cannot convert raises an exception that leaves the method through the outer
                ' handler.
                objCampos.Valor("strDataEmissaoDestinatario") = fnFormatarData(CDate(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dEmi>.Value))
            ElseIf p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value IsNot Nothing Then
                objCampos.Valor("strDataEmissaoDestinatario") = fnFormatarData(CDate(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value))
            End If

            'data de saída
            'Hora da saída
            Dim dtEmissao As Date = Nothing
            ' A Date set to Nothing is Date.MinValue, and that minimum value is what the later
            ' dtEntSai = Nothing test detects as "no exit date found".
            Dim dtEntSai As Date = Nothing
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dEmi>.Value IsNot Nothing Then
                dtEmissao = CDate(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dEmi>.Value)

            ElseIf p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value IsNot Nothing Then
                dtEmissao = CDate(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value)
            End If

            ' For the exit date the order is reversed compared with emission: dhSaiEnt is
            ' preferred, and dSaiEnt is used only when it is absent.
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhSaiEnt>.Value IsNot Nothing Then
                dtEntSai = CDate(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhSaiEnt>.Value)

            ElseIf p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dSaiEnt>.Value IsNot Nothing Then
                dtEntSai = CDate(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<dSaiEnt>.Value)
            End If

            'Verificar a diferença em dias entre as datas
            If dtEntSai = Nothing Then

                ' No exit date tag: the date and time are left blank.
                objCampos.Valor("strDataEntSaiDestinatario") = ""
                ' Both fields are set to empty rather than left untouched, so an exit date from a
                ' previous document does not carry over.
                objCampos.Valor("strHoraEntSaiiDestinatario") = ""

            ElseIf DateDiff(DateInterval.Day, dtEmissao, dtEntSai) <= 30 Then

                objCampos.Valor("strDataEntSaiDestinatario") = fnFormatarData(dtEntSai)
                objCampos.Valor("strHoraEntSaiiDestinatario") = fnFormatarHora(dtEntSai)

            Else

                ' For an exit 45 days after emission, the printed date becomes emission + 30.
                ' AddDays keeps the time of day, so the hour shown is the emission time, not the
                ' exit time.
                dtEmissao = dtEmissao.AddDays(30)

                objCampos.Valor("strDataEntSaiDestinatario") = fnFormatarData(dtEmissao)
                objCampos.Valor("strHoraEntSaiiDestinatario") = fnFormatarHora(dtEmissao)

            End If

            'capturar endereço
            strTemp = ""

            'Verificar logradouro
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value IsNot Nothing Then
                ' The address is assembled as street, then ", " and the trimmed number, then " - "
                ' and the trimmed complement. For example, "Rua A", " 10 " and "Sala 2" give "Rua
                ' A, 10 - Sala 2". The street itself is not trimmed.
                strTemp = strTemp & p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value
            End If

            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value IsNot Nothing Then
                ' The separator is added whenever the nro node exists, so a missing street still
                ' produces text starting with ", ".
                strTemp = strTemp & ", " & p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value.Trim
            End If

            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value IsNot Nothing Then
                ' The complement is skipped when it is blank after trimming, which avoids a
                ' dangling " - " at the end of the address.
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value.Trim <> "" Then
                    strTemp = strTemp & " - " & p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value.Trim
                End If
            End If

            ' Unlike the other fields, the address is always assigned, so a document without
            ' enderDest clears any earlier address to an empty string.
            objCampos.Valor("strEnderecoDestinatario") = strTemp

            'verificar bairro
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value IsNot Nothing Then
                objCampos.Valor("strBairroDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value
            End If

            'verificar cep
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<CEP>.Value IsNot Nothing Then
                ' CEP formatting has no local fallback, so an exception from fnFormataCEP is not
                ' caught here and ends the fill through the outer handler.
                objCampos.Valor("strCEPDestinatario") = fnFormataCEP(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<CEP>.Value)
            End If

            'verificar municipio
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value IsNot Nothing Then
                objCampos.Valor("strMunicipioDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value
            End If

            'verificar telefone
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<fone>.Value IsNot Nothing Then
                ' Telephone formatting likewise has no local fallback; the raw value is never used
                ' as a substitute.
                objCampos.Valor("strTelefoneDestinatario") = fnFormataTelefone(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<fone>.Value)
            End If

            'verificar UF
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value IsNot Nothing Then
                objCampos.Valor("strUFDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value
            End If

            'Verificar inscrição estadual
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<IE>.Value IsNot Nothing Then

                Try

                    If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value IsNot Nothing Then
                        ' The state registration is formatted using the recipient's UF, so
                        ' formatting is attempted only when that UF node exists.
                        objCampos.Valor("strInscEstDestinatario") = fnFormataInscricaoEstadual(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<IE>.Value, p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value)
                    Else
                        ' Without a UF, the registration is shown exactly as it appears in the
                        ' XML.
                        objCampos.Valor("strInscEstDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<IE>.Value
                    End If

                Catch ex As Exception
                    ' If the UF-based formatter throws, the raw registration value is stored,
                    ' matching the CPF/CNPJ fallback.
                    objCampos.Valor("strInscEstDestinatario") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<dest>.<IE>.Value
                End Try

            End If

            ' Returns the input document itself; only objCampos has changed.
            Return xmlSaida

        Catch ex As Exception

            ' Any exception not caught by the inner handlers is passed on to the caller, and
            ' fields already assigned before the failure keep their new values.
            Throw ex

        End Try

    End Function
End Class
