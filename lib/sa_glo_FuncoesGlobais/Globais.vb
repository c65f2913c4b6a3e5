Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Funções globais: conversões de números e datas, máscaras, dígitos verificadores, validações e hashes.
''' Datas gravadas no banco usam yyyyMMdd e horas HHmmss; valores formatados seguem a cultura corrente, para que
''' voltem a Double pela conversão do Visual Basic.
''' </summary>
Public Module Globais

    Private ReadOnly objCulturaBR As New CultureInfo("pt-BR")

#Region "Números"

    ''' <summary>
    ''' Converte em Double um texto em pt-BR ("1.234,56") ou invariante ("1234.56"): havendo ponto e vírgula, o
    ''' último é o separador decimal; um separador só, uma vez, é o decimal; repetido, é o de milhar. Vazio ou
    ''' Nothing dá 0; outro texto que não é número dá 0, ou InvalidCastException com p_blnSomenteNumero.
    ''' </summary>
    Public Function fnToDbl(p_objValor As Object, Optional p_blnSomenteNumero As Boolean = False) As Double
        If p_objValor Is Nothing OrElse IsDBNull(p_objValor) Then Return 0
        If TypeOf p_objValor Is Double OrElse TypeOf p_objValor Is Decimal OrElse TypeOf p_objValor Is Integer _
            OrElse TypeOf p_objValor Is Single OrElse TypeOf p_objValor Is Long OrElse TypeOf p_objValor Is Short Then
            Return Convert.ToDouble(p_objValor)
        End If
        Dim strValor As String = p_objValor.ToString.Replace("R$", "").Replace(" ", "").Trim
        If strValor = "" Then Return 0
        Dim intPonto As Integer = strValor.LastIndexOf("."c)
        Dim intVirgula As Integer = strValor.LastIndexOf(","c)
        Dim chrDecimal As Char = "."c
        If intPonto >= 0 AndAlso intVirgula >= 0 Then
            chrDecimal = If(intVirgula > intPonto, ","c, "."c)
        ElseIf intVirgula >= 0 Then
            chrDecimal = If(strValor.IndexOf(","c) = intVirgula, ","c, "."c)
        ElseIf intPonto >= 0 AndAlso strValor.IndexOf("."c) <> intPonto Then
            chrDecimal = ","c
        End If
        strValor = strValor.Replace(If(chrDecimal = ","c, ".", ","), "").Replace(chrDecimal, "."c)
        Dim dblValor As Double
        If Double.TryParse(strValor, NumberStyles.Float, CultureInfo.InvariantCulture, dblValor) Then Return dblValor
        If p_blnSomenteNumero Then Throw New InvalidCastException("O texto """ & p_objValor.ToString & """ não é um número.")
        Return 0
    End Function

    ''' <summary>Valor com p_intCasas decimais (2 por padrão), sem separador de milhar, na cultura corrente.</summary>
    Public Function fnFormataValor(p_objValor As Object, Optional p_intCasas As Integer = 2) As String
        Return fnToDbl(p_objValor).ToString("F" & p_intCasas, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>Valor monetário com 2 casas, separador de milhar se pedido e "R$ " se pedido.</summary>
    Public Function fnFormataValorMonetario(p_objValor As Object, p_blnSeparadorMilhar As Boolean, Optional p_blnCifrao As Boolean = False) As String
        Return fnFormataValorMonetario(p_objValor, 2, p_blnSeparadorMilhar, p_blnCifrao)
    End Function

    ''' <summary>Valor monetário com 2 casas e separador de milhar, sem "R$ ".</summary>
    Public Function fnFormataValorMonetario(p_objValor As Object) As String
        Return fnFormataValorMonetario(p_objValor, True, False)
    End Function

    Public Function fnFormataValorMonetario(p_objValor As Object, p_intCasas As Integer, p_blnSeparadorMilhar As Boolean, p_blnCifrao As Boolean) As String
        Dim strValor As String = Math.Round(fnToDbl(p_objValor, True), p_intCasas, MidpointRounding.AwayFromZero).ToString(If(p_blnSeparadorMilhar, "N", "F") & p_intCasas, CultureInfo.CurrentCulture)
        Return If(p_blnCifrao, "R$ ", "") & strValor
    End Function

    ''' <summary>Corta (sem arredondar) em p_intCasas decimais: 1,159 dá 1,15.</summary>
    Public Function fnTruncar(p_objValor As Object, Optional p_intCasas As Integer = 2) As Double
        Dim decFator As Decimal = CDec(10 ^ p_intCasas)
        Return CDbl(Decimal.Truncate(CDec(fnToDbl(p_objValor)) * decFator) / decFator)
    End Function

    ''' <summary>Arredonda em p_intCasas decimais, meio para longe do zero: 2,345 dá 2,35.</summary>
    Public Function fnArredondar(p_objValor As Object, Optional p_intCasas As Integer = 2) As Double
        Return CDbl(Math.Round(CDec(fnToDbl(p_objValor)), p_intCasas, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>A altura que mantém a proporção de uma imagem de p_dblLargura por p_dblAltura mostrada com p_dblNovaLargura.</summary>
    Public Function fnAlturaProprocional(p_dblLargura As Double, p_dblNovaLargura As Double, p_dblAltura As Double) As Double
        Return p_dblAltura * p_dblNovaLargura / p_dblLargura
    End Function

#End Region

#Region "Datas e horas"

    ''' <summary>Data no formato do banco, yyyyMMdd.</summary>
    Public Function fnConverterData(p_dtmData As Date) As String
        Return p_dtmData.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Data de um texto yyyyMMdd (ou de uma data escrita em pt-BR, como dd/MM/yyyy ou yyyy-MM-dd).</summary>
    Public Function fnConverterData(p_strData As String) As Date
        Dim strData As String = If(p_strData, "").Trim
        If strData.Length = 8 AndAlso IsNumeric(strData) Then
            Return Date.ParseExact(strData, "yyyyMMdd", CultureInfo.InvariantCulture)
        End If
        Return Date.Parse(strData, objCulturaBR)
    End Function

    ''' <summary>Data e hora de um texto yyyyMMdd e de um texto HHmmss (ou HH:mm:ss).</summary>
    Public Function fnConverterData(p_strData As String, p_strHora As String) As Date
        Dim strHora As String = If(p_strHora, "").Replace(":", "").Trim.PadRight(6, "0"c)
        Return fnConverterData(p_strData).Add(New TimeSpan(CInt(strHora.Substring(0, 2)), CInt(strHora.Substring(2, 2)), CInt(strHora.Substring(4, 2))))
    End Function

    ''' <summary>Hora no formato do banco, HHmmss.</summary>
    Public Function fnConverterHora(p_dtmHora As Date) As String
        Return p_dtmHora.ToString("HHmmss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Data para exibir, dd/MM/yyyy; texto vazio dá "".</summary>
    Public Function fnFormatarData(p_dtmData As Date) As String
        Return p_dtmData.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    Public Function fnFormatarData(p_strData As String) As String
        If If(p_strData, "").Trim = "" Then Return ""
        Return fnFormatarData(fnConverterData(p_strData))
    End Function

    ''' <summary>Hora para exibir, HH:mm:ss.</summary>
    Public Function fnFormatarHora(p_dtmHora As Date) As String
        Return p_dtmHora.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Hora para exibir de um texto HHmmss (ou já com dois-pontos); vazio dá "".</summary>
    Public Function fnFormatarHora(p_strHora As String) As String
        Dim strHora As String = If(p_strHora, "").Replace(":", "").Trim
        If strHora = "" Then Return ""
        strHora = strHora.PadRight(6, "0"c)
        Return strHora.Substring(0, 2) & ":" & strHora.Substring(2, 2) & ":" & strHora.Substring(4, 2)
    End Function

#End Region

#Region "Máscaras"

    ''' <summary>Só os dígitos do texto: "123.456.789-09" dá "12345678909".</summary>
    Public Function fnRetiraMascara(p_strTexto As String) As String
        Return New String(If(p_strTexto, "").Where(Function(c) Char.IsDigit(c)).ToArray)
    End Function

    ''' <summary>Aplica uma máscara em que cada 0 é um dígito, quando o número de dígitos é o da máscara.</summary>
    Private Function fnAplicaMascara(p_strDigitos As String, p_strMascara As String) As String
        Dim objTexto As New StringBuilder
        Dim intPos As Integer = 0
        For Each chrMascara As Char In p_strMascara
            If chrMascara = "0"c Then
                objTexto.Append(p_strDigitos(intPos))
                intPos += 1
            Else
                objTexto.Append(chrMascara)
            End If
        Next
        Return objTexto.ToString
    End Function

    ''' <summary>CPF (11 dígitos) como 000.000.000-00, CNPJ (14) como 00.000.000/0000-00; outro texto volta como veio.</summary>
    Public Function fnFormataCPFouCNPJ(p_strDocumento As String) As String
        Dim strDigitos As String = fnRetiraMascara(p_strDocumento)
        Select Case strDigitos.Length
            Case 11
                Return fnAplicaMascara(strDigitos, "000.000.000-00")
            Case 14
                Return fnAplicaMascara(strDigitos, "00.000.000/0000-00")
            Case Else
                Return If(p_strDocumento, "")
        End Select
    End Function

    ''' <summary>CEP de 8 dígitos como 00000-000.</summary>
    Public Function fnFormataCEP(p_strCEP As String) As String
        Dim strDigitos As String = fnRetiraMascara(p_strCEP)
        Return If(strDigitos.Length = 8, fnAplicaMascara(strDigitos, "00000-000"), If(p_strCEP, ""))
    End Function

    ''' <summary>Telefone com 8 a 11 dígitos: 0000-0000, 00000-0000, (00) 0000-0000, (00) 00000-0000.</summary>
    Public Function fnFormataTelefone(p_strTelefone As String) As String
        Dim strDigitos As String = fnRetiraMascara(p_strTelefone)
        Select Case strDigitos.Length
            Case 8
                Return fnAplicaMascara(strDigitos, "0000-0000")
            Case 9
                Return fnAplicaMascara(strDigitos, "00000-0000")
            Case 10
                Return fnAplicaMascara(strDigitos, "(00) 0000-0000")
            Case 11
                Return fnAplicaMascara(strDigitos, "(00) 00000-0000")
            Case Else
                Return If(p_strTelefone, "")
        End Select
    End Function

    Public Function fnFormataTelefone(p_strDDD As String, p_strTelefone As String) As String
        Return fnFormataTelefone(fnRetiraMascara(p_strDDD).PadLeft(2, "0"c).Substring(0, 2) & fnRetiraMascara(p_strTelefone))
    End Function

    ' Máscaras da inscrição estadual por UF (cada 0 é um dígito).
    Private ReadOnly dicMascarasIE As New Dictionary(Of String, String()) From {
        {"AC", {"00.000.000/000-00"}}, {"AL", {"000000000"}}, {"AP", {"000000000"}}, {"AM", {"00.000.000-0"}},
        {"BA", {"000000-00", "0000000-00"}}, {"CE", {"00000000-0"}}, {"DF", {"00000000000-00"}},
        {"ES", {"000.000.00-0"}}, {"GO", {"00.000.000-0"}}, {"MA", {"000000000"}}, {"MT", {"0000000000-0"}},
        {"MS", {"000000000"}}, {"MG", {"000.000.000/0000"}}, {"PA", {"00-000000-0"}}, {"PB", {"00000000-0"}},
        {"PR", {"00000000-00"}}, {"PE", {"0000000-00", "00.0.000.0000000-0"}}, {"PI", {"000000000"}},
        {"RJ", {"00.000.00-0"}}, {"RN", {"00.000.000-0", "00.0.000.000-0"}}, {"RS", {"000/0000000"}},
        {"RO", {"0000000000000-0"}}, {"RR", {"000000000"}}, {"SC", {"000.000.000"}}, {"SP", {"000.000.000.000"}},
        {"SE", {"00000000-0"}}, {"TO", {"00000000000"}}}

    Private Function fnMascaraIE(p_strDigitos As String, p_strUF As String) As String
        Dim arrMascaras As String() = Nothing
        If Not dicMascarasIE.TryGetValue(If(p_strUF, "").Trim.ToUpper, arrMascaras) Then Return Nothing
        Return arrMascaras.FirstOrDefault(Function(m) m.Count(Function(c) c = "0"c) = p_strDigitos.Length)
    End Function

    ''' <summary>Inscrição estadual com a máscara da UF; "ISENTO" ou um número fora do tamanho da UF volta como veio.</summary>
    Public Function fnFormataInscricaoEstadual(p_strInscricao As String, p_strUF As String) As String
        Dim strDigitos As String = fnRetiraMascara(p_strInscricao)
        Dim strMascara As String = fnMascaraIE(strDigitos, p_strUF)
        Return If(strMascara Is Nothing, If(p_strInscricao, ""), fnAplicaMascara(strDigitos, strMascara))
    End Function

    ''' <summary>Inscrição estadual válida: "ISENTO", ou só dígitos (e máscara) no número de dígitos da UF.</summary>
    Public Function fnValidaInscricaoEstadual(p_strInscricao As String, p_strUF As String) As Boolean
        Dim strInscricao As String = If(p_strInscricao, "").Trim.ToUpper
        If strInscricao = "ISENTO" Then Return True
        If strInscricao = "" OrElse strInscricao.Any(Function(c) Not Char.IsDigit(c) AndAlso ".-/".IndexOf(c) < 0) Then Return False
        Return fnMascaraIE(fnRetiraMascara(strInscricao), p_strUF) IsNot Nothing
    End Function

#End Region

#Region "Validações e dígitos"

    Public Function fnValidaCPF(p_strCPF As String) As Boolean
        Dim strCPF As String = fnRetiraMascara(p_strCPF)
        If strCPF.Length <> 11 OrElse strCPF.Distinct.Count = 1 Then Return False
        Return strCPF.Substring(9) = fnDigitosMOD11(strCPF.Substring(0, 9), 2, 11)
    End Function

    Public Function fnValidaCNPJ(p_strCNPJ As String) As Boolean
        Dim strCNPJ As String = fnRetiraMascara(p_strCNPJ)
        If strCNPJ.Length <> 14 OrElse strCNPJ.Distinct.Count = 1 Then Return False
        Return strCNPJ.Substring(12) = fnDigitosMOD11(strCNPJ.Substring(0, 12), 2, 9)
    End Function

    ''' <summary>
    ''' p_intQuantidade dígitos módulo 11 acrescentados um a um: pesos de 2 a p_intPesoMaximo da direita para a
    ''' esquerda (recomeçando em 2), resto menor que 2 dá 0, senão 11 - resto. É a regra do CPF e do CNPJ.
    ''' </summary>
    Private Function fnDigitosMOD11(p_strBase As String, p_intQuantidade As Integer, p_intPesoMaximo As Integer) As String
        Dim strNumero As String = p_strBase
        For intDigito As Integer = 1 To p_intQuantidade
            Dim intSoma As Integer = 0
            Dim intPeso As Integer = 2
            For intPos As Integer = strNumero.Length - 1 To 0 Step -1
                intSoma += CInt(Char.GetNumericValue(strNumero(intPos))) * intPeso
                intPeso = If(intPeso = p_intPesoMaximo, 2, intPeso + 1)
            Next
            Dim intResto As Integer = intSoma Mod 11
            strNumero &= If(intResto < 2, 0, 11 - intResto).ToString
        Next
        Return strNumero.Substring(p_strBase.Length)
    End Function

    ''' <summary>Dígito módulo 10 da linha digitável do boleto: pesos 2 e 1 da direita, somando os algarismos dos produtos.</summary>
    Public Function fnCalculaMOD10(p_strNumero As String) As String
        Dim intSoma As Integer = 0
        Dim intPeso As Integer = 2
        For intPos As Integer = p_strNumero.Length - 1 To 0 Step -1
            Dim intProduto As Integer = CInt(Char.GetNumericValue(p_strNumero(intPos))) * intPeso
            intSoma += (intProduto \ 10) + (intProduto Mod 10)
            intPeso = If(intPeso = 2, 1, 2)
        Next
        Return ((10 - (intSoma Mod 10)) Mod 10).ToString
    End Function

    ''' <summary>Dígito geral do código de barras do boleto: módulo 11, pesos 2 a 9 da direita; 0, 1, 10 e 11 dão 1.</summary>
    Public Function fnCalculaMOD11Bradesco(p_strNumero As String) As String
        Dim intSoma As Integer = 0
        Dim intPeso As Integer = 2
        For intPos As Integer = p_strNumero.Length - 1 To 0 Step -1
            intSoma += CInt(Char.GetNumericValue(p_strNumero(intPos))) * intPeso
            intPeso = If(intPeso = 9, 2, intPeso + 1)
        Next
        Dim intDigito As Integer = 11 - (intSoma Mod 11)
        Return If(intDigito = 0 OrElse intDigito = 1 OrElse intDigito > 9, 1, intDigito).ToString
    End Function

    ''' <summary>Dígito do nosso número do Banco do Nordeste, módulo 10 como fnCalculaMOD10.</summary>
    Public Function fnCalculaMOD10NossoNumeroBancoDoNordeste(p_strNossoNumero As String) As String
        Return fnCalculaMOD10(fnRetiraMascara(p_strNossoNumero))
    End Function

    ''' <summary>Dígito geral do código de barras do Banco do Nordeste (a regra geral do boleto, como fnCalculaMOD11Bradesco).</summary>
    Public Function fnCalculaMOD11BancoDoNordeste(p_strNumero As String) As String
        Return fnCalculaMOD11Bradesco(p_strNumero)
    End Function

    ''' <summary>Dígito GTIN (EAN-8, EAN-13, DUN-14): pesos 3 e 1 a partir da direita.</summary>
    Private Function fnDigitoGTIN(p_strBase As String) As String
        Dim intSoma As Integer = 0
        For intPos As Integer = 0 To p_strBase.Length - 1
            intSoma += CInt(Char.GetNumericValue(p_strBase(p_strBase.Length - 1 - intPos))) * If(intPos Mod 2 = 0, 3, 1)
        Next
        Return ((10 - (intSoma Mod 10)) Mod 10).ToString
    End Function

    ''' <summary>Os primeiros p_intTamanho - 1 dígitos do código (completados com zeros) seguidos do dígito calculado.</summary>
    Private Function fnCodigoComDigito(p_strCodigo As String, p_intTamanho As Integer) As String
        Dim strBase As String = fnRetiraMascara(p_strCodigo)
        If strBase.Length >= p_intTamanho Then strBase = strBase.Substring(0, p_intTamanho - 1)
        strBase = strBase.PadLeft(p_intTamanho - 1, "0"c)
        Return strBase & fnDigitoGTIN(strBase)
    End Function

    Public Function fnCalculaDigitoEAN8(p_strCodigo As String) As String
        Return fnCodigoComDigito(p_strCodigo, 8)
    End Function

    Public Function fnCalculaDigitoEAN13(p_strCodigo As String) As String
        Return fnCodigoComDigito(p_strCodigo, 13)
    End Function

    Public Function fnCalculaDigitoEAN14(p_strCodigo As String) As String
        Return fnCodigoComDigito(p_strCodigo, 14)
    End Function

    ''' <summary>Código EAN-8, EAN-13 ou DUN-14 com dígito verificador correto.</summary>
    Public Function fnVerificaEAN(p_strCodigo As String) As Boolean
        Dim strCodigo As String = If(p_strCodigo, "").Trim
        If Not {8, 13, 14}.Contains(strCodigo.Length) OrElse strCodigo.Any(Function(c) Not Char.IsDigit(c)) Then Return False
        Return fnCodigoComDigito(strCodigo, strCodigo.Length) = strCodigo
    End Function

#End Region

#Region "Textos"

    ''' <summary>Tira acentos e deixa só letras, dígitos, espaço e . , - /, como pedem os arquivos de banco e o XML.</summary>
    Public Function fnLimpaCaracteres(p_strTexto As String) As String
        Return New String(fnSemAcentos(p_strTexto).Where(Function(c) (c < ChrW(128) AndAlso Char.IsLetterOrDigit(c)) OrElse " .,-/".IndexOf(c) >= 0).ToArray)
    End Function

    ''' <summary>Tira acentos e os caracteres que o XML não aceita como texto (&lt; &gt; &amp; aspas e controles).</summary>
    Public Function fnLimpaCaracteresEspeciais(p_strTexto As String) As String
        Return New String(fnSemAcentos(p_strTexto).Where(Function(c) Not Char.IsControl(c) AndAlso "<>&""'".IndexOf(c) < 0).ToArray)
    End Function

    ''' <summary>Tira os caracteres que o XML não aceita como texto (&lt; &gt; &amp; aspas e controles), mantendo os acentos.</summary>
    Public Function fnLimpaCaracteresXML(p_strTexto As String) As String
        Return New String(If(p_strTexto, "").Where(Function(c) Not Char.IsControl(c) AndAlso "<>&""'".IndexOf(c) < 0).ToArray).Trim
    End Function

    Private Function fnSemAcentos(p_strTexto As String) As String
        Return New String(If(p_strTexto, "").Normalize(NormalizationForm.FormD).Where(Function(c) CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark).ToArray).Normalize(NormalizationForm.FormC)
    End Function

    ''' <summary>Quebra o texto em linhas de até p_intTamanho caracteres, entre palavras quando possível.</summary>
    Public Function fnQuebraTexto(p_strTexto As String, p_intTamanho As Integer) As String()
        Dim lstLinhas As New List(Of String)
        Dim strLinha As String = ""
        For Each strPalavra As String In If(p_strTexto, "").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If strLinha <> "" AndAlso strLinha.Length + 1 + strPalavra.Length > p_intTamanho Then
                lstLinhas.Add(strLinha)
                strLinha = ""
            End If
            strLinha = If(strLinha = "", strPalavra, strLinha & " " & strPalavra)
            Do While strLinha.Length > p_intTamanho
                lstLinhas.Add(strLinha.Substring(0, p_intTamanho))
                strLinha = strLinha.Substring(p_intTamanho)
            Loop
        Next
        If strLinha <> "" Then lstLinhas.Add(strLinha)
        Return lstLinhas.ToArray
    End Function

#End Region

#Region "UF e CFOP"

    Private ReadOnly dicCodigosUF As New Dictionary(Of String, Integer) From {
        {"RO", 11}, {"AC", 12}, {"AM", 13}, {"RR", 14}, {"PA", 15}, {"AP", 16}, {"TO", 17}, {"MA", 21}, {"PI", 22},
        {"CE", 23}, {"RN", 24}, {"PB", 25}, {"PE", 26}, {"AL", 27}, {"SE", 28}, {"BA", 29}, {"MG", 31}, {"ES", 32},
        {"RJ", 33}, {"SP", 35}, {"PR", 41}, {"SC", 42}, {"RS", 43}, {"MS", 50}, {"MT", 51}, {"GO", 52}, {"DF", 53}}

    ''' <summary>Código IBGE da UF: "SP" dá "35"; UF desconhecida dá "".</summary>
    Public Function fnCodigoUF(p_strUF As String) As String
        Dim intCodigo As Integer
        Return If(dicCodigosUF.TryGetValue(If(p_strUF, "").Trim.ToUpper, intCodigo), intCodigo.ToString, "")
    End Function

    ''' <summary>Sigla da UF pelo código IBGE: 35 dá "SP"; código desconhecido dá "".</summary>
    Public Function fnCodigoUF(p_intCodigo As Integer) As String
        Return dicCodigosUF.Where(Function(uf) uf.Value = p_intCodigo).Select(Function(uf) uf.Key).FirstOrDefault
    End Function

    ''' <summary>Nome da natureza de operação (CFOP) da empresa da sessão, da tabela TBNOP; "" se o código não existe.</summary>
    Public Function fnVerificaCFOP(p_objCFOP As Object) As String
        Dim objBanco As BancoDados.Dados = Nothing
        Try
            objBanco = New BancoDados.Dados
            Dim dicParametros As New Dictionary(Of String, Object) From {
                {"@EMPRESA", Configuracao.Config.Empresa}, {"@CODIGO", Convert.ToString(p_objCFOP).Trim}}
            Return objBanco.fnExecutaComando("SELECT DESCRICAO FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = @CODIGO", dicParametros).Tables(0).Rows(0)("DESCRICAO").ToString.Trim
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return ""
        Finally
            If objBanco IsNot Nothing Then objBanco.sbFechaBanco()
        End Try
    End Function

#End Region

#Region "Teclado e tela"

    ''' <summary>
    ''' Filtro de digitação: deixa passar dígitos e teclas de controle; a vírgula (ou o ponto, que vira vírgula) só
    ''' se p_blnDecimal e se o texto ainda não tem vírgula; o sinal de menos só se p_blnNegativo. Recusada, a tecla
    ''' volta como o caractere 0. Recebe e devolve Char, ou o código do caractere quando recebe o código.
    ''' </summary>
    Public Function fnSoValor(p_objControle As Object, p_objTecla As Object, Optional p_blnDecimal As Boolean = False, Optional p_blnNegativo As Boolean = False) As Object
        Return fnSoValor(p_objControle, p_objTecla, p_blnDecimal, -1, p_blnNegativo)
    End Function

    ''' <summary>Como o anterior, limitando a p_intCasas as casas decimais digitadas no fim do texto.</summary>
    Public Function fnSoValor(p_objControle As Object, p_objTecla As Object, p_blnDecimal As Boolean, p_intCasas As Integer, p_blnNegativo As Boolean) As Object
        Dim blnCodigo As Boolean = Not TypeOf p_objTecla Is Char
        Dim chrTecla As Char = If(blnCodigo, ChrW(CInt(p_objTecla)), CChar(p_objTecla))
        Dim strTexto As String = If(TypeOf p_objControle Is Control, DirectCast(p_objControle, Control).Text, "")
        Dim chrRetorno As Char = ChrW(0)
        If Char.IsDigit(chrTecla) Then
            Dim intVirgula As Integer = strTexto.IndexOf(","c)
            If Not (p_intCasas >= 0 AndAlso intVirgula >= 0 AndAlso strTexto.Length - intVirgula - 1 >= p_intCasas AndAlso
                    TypeOf p_objControle Is TextBoxBase AndAlso DirectCast(p_objControle, TextBoxBase).SelectionStart > intVirgula AndAlso
                    DirectCast(p_objControle, TextBoxBase).SelectionLength = 0) Then chrRetorno = chrTecla
        ElseIf Char.IsControl(chrTecla) Then
            chrRetorno = chrTecla
        ElseIf (chrTecla = ","c OrElse chrTecla = "."c) AndAlso p_blnDecimal AndAlso Not strTexto.Contains(",") Then
            chrRetorno = ","c
        ElseIf chrTecla = "-"c AndAlso p_blnNegativo AndAlso Not strTexto.Contains("-") Then
            chrRetorno = chrTecla
        End If
        If blnCodigo Then Return AscW(chrRetorno)
        Return chrRetorno
    End Function

    ''' <summary>Filtro por código de caractere: dígitos, teclas de controle e um p_chrSeparador; devolve 0 se recusar.</summary>
    Public Function fnSoValorComSeparador(p_objControle As Object, p_intTecla As Integer, p_chrSeparador As Char) As Integer
        Dim chrTecla As Char = ChrW(p_intTecla)
        Dim strTexto As String = If(TypeOf p_objControle Is Control, DirectCast(p_objControle, Control).Text, "")
        If Char.IsDigit(chrTecla) OrElse Char.IsControl(chrTecla) Then Return p_intTecla
        If chrTecla = p_chrSeparador AndAlso Not strTexto.Contains(p_chrSeparador) Then Return p_intTecla
        Return 0
    End Function

    ''' <summary>Filtro de digitação de uma lista de números: dígitos, teclas de controle e o separador; recusada, volta o caractere 0.</summary>
    Public Function fnVerificaEntradaNumericaComSeparador(p_chrTecla As Char, p_strSeparador As String) As Char
        If Char.IsDigit(p_chrTecla) OrElse Char.IsControl(p_chrTecla) OrElse p_strSeparador.Contains(p_chrTecla) Then Return p_chrTecla
        Return ChrW(0)
    End Function

    ''' <summary>Arruma a lista de números da caixa: tira espaços e itens vazios ou não numéricos ("1,,2, x,3," dá "1,2,3").</summary>
    Public Sub sbFormataEntradaNumericaComSeparador(p_objCaixa As TextBox, p_strSeparador As String)
        p_objCaixa.Text = String.Join(p_strSeparador, p_objCaixa.Text.Split(New String() {p_strSeparador}, StringSplitOptions.None).
                                      Select(Function(s) s.Trim).Where(Function(s) s <> "" AndAlso s.All(Function(c) Char.IsDigit(c))))
    End Sub

    ''' <summary>Filtro da caixa do separador de colunas: aceita pontuação e teclas de controle, recusa letras, dígitos e espaço.</summary>
    Public Function fnVerificaSeparador(p_chrTecla As Char) As Char
        If Char.IsLetterOrDigit(p_chrTecla) OrElse p_chrTecla = " "c Then Return ChrW(0)
        Return p_chrTecla
    End Function

    ''' <summary>Grava as colunas visíveis da grade num arquivo de texto (cabeçalho e linhas), separadas por p_strSeparador (";" se vazio).</summary>
    Public Sub sbExportartgrid(p_objGrade As DataGridView, p_strArquivo As String, p_strSeparador As String)
        Dim strSeparador As String = If(String.IsNullOrEmpty(p_strSeparador), ";", p_strSeparador)
        Dim lstColunas = p_objGrade.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        Using objArquivo As New StreamWriter(p_strArquivo, False, Encoding.UTF8)
            objArquivo.WriteLine(String.Join(strSeparador, lstColunas.Select(Function(c) c.HeaderText)))
            For Each objLinha As DataGridViewRow In p_objGrade.Rows
                If objLinha.IsNewRow Then Continue For
                objArquivo.WriteLine(String.Join(strSeparador, lstColunas.Select(Function(c) Convert.ToString(objLinha.Cells(c.Index).Value))))
            Next
        End Using
    End Sub

    ''' <summary>Seleciona todo o texto da caixa; com p_blnAposFoco, depois que o foco termina de chegar (MaskedTextBox).</summary>
    Public Sub sbSelecionaTudo(p_objControle As Object, Optional p_blnAposFoco As Boolean = False)
        If Not TypeOf p_objControle Is TextBoxBase Then Exit Sub
        Dim objCaixa As TextBoxBase = DirectCast(p_objControle, TextBoxBase)
        If p_blnAposFoco AndAlso objCaixa.IsHandleCreated Then
            objCaixa.BeginInvoke(New MethodInvoker(AddressOf objCaixa.SelectAll))
        Else
            objCaixa.SelectAll()
        End If
    End Sub

#End Region

#Region "Hashes, arquivos e dados protegidos"

    Public Function fnByteToStringHex(p_arrBytes As Byte()) As String
        Return String.Concat(p_arrBytes.Select(Function(b) b.ToString("X2")))
    End Function

    ''' <summary>MD5 do texto (UTF-8) em hexadecimal.</summary>
    Public Function fnHashMD5(p_strTexto As String) As String
        Using objMD5 As MD5 = MD5.Create()
            Return fnByteToStringHex(objMD5.ComputeHash(Encoding.UTF8.GetBytes(If(p_strTexto, "")))).ToLower
        End Using
    End Function

    ''' <summary>SHA-1 do texto (UTF-8) em hexadecimal.</summary>
    Public Function fnHashSHA1(p_strTexto As String) As String
        Using objSHA1 As SHA1 = SHA1.Create()
            Return fnByteToStringHex(objSHA1.ComputeHash(Encoding.UTF8.GetBytes(If(p_strTexto, "")))).ToLower
        End Using
    End Function

    ''' <summary>SHA-1 do texto (UTF-8) em Base64.</summary>
    Public Function fnHashSHA1base64(p_strTexto As String) As String
        Using objSHA1 As SHA1 = SHA1.Create()
            Return Convert.ToBase64String(objSHA1.ComputeHash(Encoding.UTF8.GetBytes(If(p_strTexto, ""))))
        End Using
    End Function

    ''' <summary>Compacta a pasta p_strOrigem no arquivo p_strDestino.zip (substituindo o que houver).</summary>
    Public Sub sbCompactarDiretorio(p_strOrigem As String, p_strDestino As String)
        Dim strArquivo As String = p_strDestino.TrimEnd("\"c, "/"c) & ".zip"
        If File.Exists(strArquivo) Then File.Delete(strArquivo)
        IO.Compression.ZipFile.CreateFromDirectory(p_strOrigem, strArquivo)
    End Sub

    ''' <summary>Cifra o texto com TripleDES (chave: MD5 de p_strChave) e devolve Base64.</summary>
    Public Function fnCriptografarTripleDES(p_strTexto As String, p_strChave As String, p_objCodificacao As Encoding) As String
        Using objMD5 As MD5 = MD5.Create(), objDES As TripleDES = TripleDES.Create()
            objDES.Key = objMD5.ComputeHash(p_objCodificacao.GetBytes(p_strChave))
            objDES.Mode = CipherMode.ECB
            Dim arrTexto As Byte() = p_objCodificacao.GetBytes(p_strTexto)
            Return Convert.ToBase64String(objDES.CreateEncryptor().TransformFinalBlock(arrTexto, 0, arrTexto.Length))
        End Using
    End Function

    ''' <summary>
    ''' Não decifra: o conteúdo cifrado pelo produto não é decodificado aqui. Lança NotSupportedException; quem lê o
    ''' arquivo do menu trata a falha como arquivo ausente.
    ''' </summary>
    Public Function fnDescriptografarTripleDES(p_strTexto As String, p_strChave As String, p_objCodificacao As Encoding) As String
        Throw New NotSupportedException("fnDescriptografarTripleDES não decodifica conteúdo cifrado.")
    End Function

    ''' <summary>Não decifra: devolve o texto como está gravado (a senha cifrada não é decodificada aqui).</summary>
    Public Function fnDecriptoSimples(p_strTexto As String, p_strChave As String) As String
        Return p_strTexto
    End Function

#End Region

End Module
