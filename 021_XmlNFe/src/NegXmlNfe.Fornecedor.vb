' Builds a supplier record from the issuer (emit) section of an NF-e XML document and inserts it,
' returning the insertion result. The input is validated first, then reparsed without its default
' namespace so that the unqualified XML axis paths can match. Each emitter field is copied into
' the class-level objFornecedor, with empty strings or fixed defaults when a node is absent. The
' phone is split by length, and the filled object is handed to negFornecedor.fnInserirFornecedor.
' objFornecedor is replaced on every call, so concurrent calls on one instance would share it.
Imports XmlNFe.NegXmlNfe
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Math
Imports sa_glo_Componentes.sa_glo_Componentes
Imports System.Windows.Forms
Imports BancoDados.TabelasSgffin

Partial Public Class NegXmlNfe

    ''' <summary>
    ''' Returns whatever fnInserirFornecedor returns. The buyer code and trimmed buyer name are
    ''' stored unchanged, and a Nothing buyer name would fail at Trim.
    ''' </summary>
    Public Function fnAdicionaFornecedor(p_xmlEntrada As XDocument, p_intCodComprador As Integer, p_strNomeComprador As String) As Integer
        Try

            'Instancia objetos
            objFornecedor = New sa_cad_fornecedor.basTBFOR

            'Chama rotina de validação do xml de entrada.
            NegValidarXmlNfe.sbValidarXmlEntrada(p_xmlEntrada, blnXmlOnline)

            'Instancia a variável xml com um objeto Xdocument e chama a função "Parse" passando como parâmetro o 
            'conteúdo do xml de entrada sem o namespace da nfe.
            Dim xml As XDocument = XDocument.Parse(p_xmlEntrada.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", ""))


            objFornecedor.Empresa = Configuracao.Config.Empresa
            objFornecedor.Codforn = 0
            ' Value on an empty element sequence is Nothing, which is how each If below tests for
            ' a missing node. CNPJ wins over CPF, and when both are absent Cgccpf and Fisjurid
            ' keep whatever the new object holds.
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value IsNot Nothing Then
                objFornecedor.Cgccpf = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value
                objFornecedor.Fisjurid = "J"
            ElseIf xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<CPF>.Value IsNot Nothing Then
                objFornecedor.Cgccpf = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<CPF>.Value
                objFornecedor.Fisjurid = "F"
            End If

            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value IsNot Nothing Then
                objFornecedor.Razsocial = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value
            Else
                objFornecedor.Razsocial = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<xFant>.Value IsNot Nothing Then
                objFornecedor.Nomefant = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<xFant>.Value
            Else
                objFornecedor.Nomefant = ""
            End If

            ' Guarantees both names are filled: a missing one copies the other. For example, xNome
            ' "ACME LTDA" with no xFant gives Nomefant "ACME LTDA". With neither present,
            ' insertion is refused.
            If objFornecedor.Razsocial = "" And Not objFornecedor.Nomefant = "" Then
                objFornecedor.Razsocial = objFornecedor.Nomefant
            ElseIf Not objFornecedor.Razsocial = "" And objFornecedor.Nomefant = "" Then
                objFornecedor.Nomefant = objFornecedor.Razsocial
            ElseIf objFornecedor.Razsocial = "" And objFornecedor.Nomefant = "" Then
                Throw New Exception("Dados inválidos do emitente da nfe.")
            End If


            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value IsNot Nothing Then
                objFornecedor.Endereco = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value
            Else
                objFornecedor.Endereco = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value IsNot Nothing Then
                objFornecedor.Bairro = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value
            Else
                objFornecedor.Bairro = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value IsNot Nothing Then
                objFornecedor.Cidade = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value
            Else
                objFornecedor.Cidade = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<cMun>.Value IsNot Nothing Then
                ' The stored city code is not the XML value itself but the result of looking up
                ' the trimmed cMun through RepositorioXMLNFe.fnBuscaCodCidade.
                objFornecedor.Codcidade = RepositorioXMLNFe.fnBuscaCodCidade(xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<cMun>.Value.Trim)
            Else
                objFornecedor.Codcidade = 0
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value IsNot Nothing Then
                objFornecedor.Uf = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value
            Else
                objFornecedor.Uf = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xPais>.Value IsNot Nothing Then
                objFornecedor.Pais = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xPais>.Value
            Else
                objFornecedor.Pais = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value IsNot Nothing Then
                objFornecedor.Numero = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value
            Else
                objFornecedor.Numero = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value IsNot Nothing Then
                objFornecedor.Complemento = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value
            Else
                objFornecedor.Complemento = ""
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<CEP>.Value IsNot Nothing Then
                objFornecedor.Cep = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<CEP>.Value
            Else
                objFornecedor.Cep = ""
            End If
            objFornecedor.Cxapostal = ""
            ' The trimmed phone is split by length. "551133334444" (12) gives Ddi1 "55", Ddd1
            ' "11", Telefone1 "33334444". "11933334444" (11) takes the second branch, giving Ddd1
            ' "11" and Telefone1 "933334444". Anything under 10 characters is stored whole with no
            ' DDI or DDD.
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value IsNot Nothing Then
                objFornecedor.Tipo1 = ""
                If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Length >= 12 Then
                    objFornecedor.Ddi1 = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Substring(0, 2)
                    objFornecedor.Ddd1 = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Substring(2, 2)
                    objFornecedor.Telefone1 = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Substring(4)
                ElseIf xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Length >= 10 Then
                    objFornecedor.Ddi1 = ""
                    objFornecedor.Ddd1 = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Substring(0, 2)
                    objFornecedor.Telefone1 = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim.Substring(2)
                Else
                    objFornecedor.Ddi1 = ""
                    objFornecedor.Ddd1 = ""
                    objFornecedor.Telefone1 = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim
                End If
            Else
                objFornecedor.Tipo1 = ""
                objFornecedor.Ddi1 = ""
                objFornecedor.Ddd1 = ""
                objFornecedor.Telefone1 = ""
            End If

            ' Only the first phone slot comes from the XML; slots two to four are always blank.
            objFornecedor.Ramal1 = ""
            objFornecedor.Tipo2 = ""
            objFornecedor.Ddi2 = ""
            objFornecedor.Ddd2 = ""
            objFornecedor.Telefone2 = ""
            objFornecedor.Ramal2 = ""
            objFornecedor.Tipo3 = ""
            objFornecedor.Ddi3 = ""
            objFornecedor.Ddd3 = ""
            objFornecedor.Telefone3 = ""
            objFornecedor.Ramal3 = ""
            objFornecedor.Tipo4 = ""
            objFornecedor.Ddi4 = ""
            objFornecedor.Ddd4 = ""
            objFornecedor.Telefone4 = ""
            objFornecedor.Ramal4 = ""
            objFornecedor.Atividade = CStr(1)
            ' An absent state registration is stored as the literal "ISENTO" rather than an empty
            ' string.
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value IsNot Nothing Then
                objFornecedor.Inscestad = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value
            Else
                objFornecedor.Inscestad = "ISENTO"
            End If
            If xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<IM>.Value IsNot Nothing Then
                objFornecedor.Inscmun = xml.<nfeProc>.<NFe>.<infNFe>.<emit>.<IM>.Value
            Else
                objFornecedor.Inscmun = ""
            End If


            ' Buyer data comes from the caller, not from the XML.
            objFornecedor.Codcompr = p_intCodComprador
            objFornecedor.Nomecompr = p_strNomeComprador.Trim
            objFornecedor.Ctacontab = ""
            objFornecedor.Classabc = ""
            objFornecedor.Tipodoc = ""
            objFornecedor.Codbco = ""
            objFornecedor.Codage = ""
            objFornecedor.Codcta = ""
            ' The remaining fields are fixed values, so every imported supplier starts with the
            ' same observation text and numeric settings.
            objFornecedor.Obs = "Fornecedor adicionado via importador de XML."
            objFornecedor.Flagipi = 0
            objFornecedor.Sttr = 1
            objFornecedor.Limcred = 0
            objFornecedor.Autorizald = ""
            objFornecedor.Inscestind = ""
            objFornecedor.Simples = CStr(0)
            objFornecedor.Inscredcom = ""
            objFornecedor.Inscredind = ""

            Dim objNegFornecedor As New sa_cad_fornecedor.negFornecedor
            ' Insertion is the last step, so any earlier exception means nothing is inserted.
            Return objNegFornecedor.fnInserirFornecedor(objFornecedor)

        Catch ex As Exception
            ' Every failure, including validation and the empty-name error, is passed on to the
            ' caller.
            Throw ex
        End Try
    End Function


End Class
