' Pins down the Globais rules other code relies on: number parsing and formatting across cultures,
' date formats, masks, check digits, keystroke filtering, state codes and text wrapping.
Imports System.Globalization
Imports System.Threading
Imports sa_glo_FuncoesGlobais

''' <summary>As regras de Globais em que os trabalhos se apoiam: números, datas, máscaras e dígitos verificadores.</summary>
Public Class GlobaisTests

    ''' <summary>
    ''' pt-BR and the invariant culture swap the decimal and group separators, so looping over both
    ''' shows a result doesn't depend on the thread's culture.
    ''' </summary>
    Private Shared ReadOnly arrCulturas As CultureInfo() = {New CultureInfo("pt-BR"), CultureInfo.InvariantCulture}

    <Fact>
    Public Sub ToDbl_LeTextoPtBrEInvariante_EmQualquerCultura()
        Dim objOriginal = Thread.CurrentThread.CurrentCulture
        Try
            For Each objCultura In arrCulturas
                Thread.CurrentThread.CurrentCulture = objCultura
                Assert.Equal(1234.56, Globais.fnToDbl("1.234,56"))
                Assert.Equal(1234.56, Globais.fnToDbl("1234.56"))
                Assert.Equal(1234.56, Globais.fnToDbl("1,234.56"))
                Assert.Equal(1234.5, Globais.fnToDbl("1234,5"))
                ' With two dots and no comma, the dots are read as group separators, so 1.234.567
                ' gives 1234567 and not a decimal.
                Assert.Equal(1234567, Globais.fnToDbl("1.234.567"))
                Assert.Equal(-10.25, Globais.fnToDbl("R$ -10,25"))
                Assert.Equal(0, Globais.fnToDbl(""))
                Assert.Equal(0, Globais.fnToDbl(Nothing))
            Next
        Finally
            Thread.CurrentThread.CurrentCulture = objOriginal
        End Try
    End Sub

    <Fact>
    Public Sub FormataValor_SegueACultura_EVoltaAoMesmoNumero()
        Dim objOriginal = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = arrCulturas(0)
            ' Together the two True flags add R$ and the group dot; with both False, the same
            ' amount given as text prints as 1234,50.
            Assert.Equal("R$ 1.234,50", Globais.fnFormataValorMonetario(1234.5, True, True))
            Assert.Equal("1234,50", Globais.fnFormataValorMonetario("1234.5", False, False))
            Assert.Equal("1234,568", Globais.fnFormataValorMonetario(1234.5678, 3, False, False))
            Assert.Equal("150,75", Globais.fnFormataValor("150.75"))
            Thread.CurrentThread.CurrentCulture = arrCulturas(1)
            ' fnFormataValor reads either separator and writes the current culture's: 150.75
            ' becomes 150,75 in pt-BR, and 150,75 becomes 150.75 in the invariant culture.
            Assert.Equal("150.75", Globais.fnFormataValor("150,75"))
            ' Os campos monetários voltam a Double pela conversão implícita, na cultura corrente.
            For Each objCultura In arrCulturas
                Thread.CurrentThread.CurrentCulture = objCultura
                Assert.Equal(98765.43, CDbl(Globais.fnFormataValorMonetario(98765.43, False, False)))
                Assert.Equal(98765.43, CDbl(Globais.fnFormataValorMonetario(98765.43, True, False)))
            Next
        Finally
            Thread.CurrentThread.CurrentCulture = objOriginal
        End Try
    End Sub

    <Fact>
    Public Sub TruncarEArredondar_SemErroDePontoFlutuante()
        ' Digits past the second decimal are dropped toward zero, so 1.159 and -1.159 give 1.15
        ' and -1.15.
        Assert.Equal(1.15, Globais.fnTruncar(1.159))
        Assert.Equal(1.15, Globais.fnTruncar(1.15))
        Assert.Equal(-1.15, Globais.fnTruncar(-1.159))
        ' As Doubles, 2.345 and 1.005 sit just below the midpoint, so rounding the binary value
        ' would give 2.34 and 1.00; the expected 2.35 and 1.01 need the written decimal rounded
        ' half up.
        Assert.Equal(2.35, Globais.fnArredondar(2.345, 2))
        Assert.Equal(1.01, Globais.fnArredondar(1.005, 2))
    End Sub

    <Fact>
    Public Sub Datas_FormatoDoBancoEDeExibicao()
        Dim dtmData As New Date(2024, 3, 5, 14, 5, 9)
        Assert.Equal("20240305", Globais.fnConverterData(dtmData))
        Assert.Equal("140509", Globais.fnConverterHora(dtmData))
        Assert.Equal(dtmData.Date, Globais.fnConverterData("20240305"))
        Assert.Equal(dtmData, Globais.fnConverterData("20240305", "140509"))
        Assert.Equal("05/03/2024", Globais.fnFormatarData("20240305"))
        Assert.Equal("05/03/2024", Globais.fnFormatarData("2024-03-05"))
        Assert.Equal("05/03/2024", Globais.fnFormatarData("05/03/2024"))
        Assert.Equal("", Globais.fnFormatarData(""))
        Assert.Equal("14:05:09", Globais.fnFormatarHora("140509"))
        Assert.Equal("14:05:09", Globais.fnFormatarHora(dtmData))
    End Sub

    <Fact>
    Public Sub Mascaras_SoComONumeroDeDigitosCerto()
        Assert.Equal("52998224725", Globais.fnRetiraMascara("529.982.247-25"))
        ' The mask follows the digit count: 11 digits get the CPF mask and 14 the CNPJ mask.
        ' Masked input comes back the same, and 4 digits come back untouched.
        Assert.Equal("529.982.247-25", Globais.fnFormataCPFouCNPJ("52998224725"))
        Assert.Equal("11.222.333/0001-81", Globais.fnFormataCPFouCNPJ("11.222.333/0001-81"))
        Assert.Equal("11222333000181", Globais.fnRetiraMascara(Globais.fnFormataCPFouCNPJ("11222333000181")))
        Assert.Equal("1234", Globais.fnFormataCPFouCNPJ("1234"))
        Assert.Equal("01310-100", Globais.fnFormataCEP("01310100"))
        Assert.Equal("(11) 98765-4321", Globais.fnFormataTelefone("11987654321"))
        Assert.Equal("(11) 3333-4444", Globais.fnFormataTelefone("11", "33334444"))
        Assert.Equal("110.042.490.114", Globais.fnFormataInscricaoEstadual("110042490114", "SP"))
        Assert.Equal("ISENTO", Globais.fnFormataInscricaoEstadual("ISENTO", "SP"))
    End Sub

    <Fact>
    Public Sub Validacoes_CPFCNPJEInscricao()
        Assert.True(Globais.fnValidaCPF("529.982.247-25"))
        Assert.False(Globais.fnValidaCPF("529.982.247-24"))
        ' All ones passes the mod-11 arithmetic: weights 10 to 2 sum to 54, 54 mod 11 = 10, and 11
        ' - 10 = 1, with the second digit alike. Refusing it shows repeated-digit CPFs are
        ' rejected on their own.
        Assert.False(Globais.fnValidaCPF("111.111.111-11"))
        Assert.True(Globais.fnValidaCNPJ("11.222.333/0001-81"))
        Assert.False(Globais.fnValidaCNPJ("11.222.333/0001-82"))
        Assert.True(Globais.fnValidaInscricaoEstadual("ISENTO", "SP"))
        Assert.True(Globais.fnValidaInscricaoEstadual("110.042.490.114", "sp"))
        Assert.False(Globais.fnValidaInscricaoEstadual("1100424901", "SP"))
        Assert.False(Globais.fnValidaInscricaoEstadual("ABC", "SP"))
    End Sub

    <Fact>
    Public Sub DigitosVerificadores_EANEBoleto()
        ' EAN-13 weights alternate 1 and 3 from the left: 4+0+3+1+3+9 = 20 plus 3×(0+6+8+3+3+3) =
        ' 69 gives 89, so the appended digit is 10 - 9 = 1.
        Assert.Equal("4006381333931", Globais.fnCalculaDigitoEAN13("400638133393"))
        Assert.Equal("73513537", Globais.fnCalculaDigitoEAN8("7351353"))
        Assert.True(Globais.fnVerificaEAN("4006381333931"))
        Assert.False(Globais.fnVerificaEAN("4006381333932"))
        ' From the right the weights run 2,1,2,… and two-digit products are summed digit by digit:
        ' 9×2 = 18 gives 9, then 5, 9 and 1×2 = 2 make 25, and 10 - 5 = 5.
        Assert.Equal("5", Globais.fnCalculaMOD10("001905009"))
        Dim strCodigo As String = "00193373700000001000500940144816060680935031"
        ' Remove(4, 1) takes out the fifth character of the 44-digit barcode, the 3 that the
        ' calculation must reproduce from the remaining 43.
        Assert.Equal("3", Globais.fnCalculaMOD11Bradesco(strCodigo.Remove(4, 1)))
    End Sub

    <Fact>
    Public Sub SoValor_FiltraADigitacao()
        Using objCaixa As New TextBox With {.Text = "12"}
            ' The filter returns the character to keep or ChrW(0) to drop it; with the first flag
            ' True, a typed dot comes back as a comma.
            Assert.Equal("5"c, Globais.fnSoValor(objCaixa, "5"c, False, False))
            Assert.Equal(ChrW(0), Globais.fnSoValor(objCaixa, "a"c, True, True))
            Assert.Equal(ChrW(0), Globais.fnSoValor(objCaixa, ","c, False, False))
            Assert.Equal(","c, Globais.fnSoValor(objCaixa, "."c, True, False))
            Assert.Equal(ChrW(8), Globais.fnSoValor(objCaixa, ChrW(8), False, False))
            Assert.Equal(AscW("7"c), Globais.fnSoValor(objCaixa, AscW("7"c), False, False))
            objCaixa.Text = "1,5"
            Assert.Equal(ChrW(0), Globais.fnSoValor(objCaixa, ","c, True, False))
            Assert.Equal(0, Globais.fnSoValorComSeparador(objCaixa, AscW(","c), ","c))
            Assert.Equal(AscW("3"c), Globais.fnSoValorComSeparador(objCaixa, AscW("3"c), ","c))
        End Using
    End Sub

    <Fact>
    Public Sub UFQuebraEDicionario()
        Assert.Equal("35", Globais.fnCodigoUF("sp"))
        Assert.Equal("SP", Globais.fnCodigoUF(35))
        ' Words are joined while they fit in 9 characters, and a longer word is cut, so
        ' quatrocinco (11 characters) becomes quatrocin and co.
        Assert.Equal({"um dois", "tres", "quatrocin", "co"}, Globais.fnQuebraTexto("um dois tres quatrocinco", 9))
        Assert.Empty(Globais.fnQuebraTexto("", 10))
        Dim objCampos As New clsDicionario(New List(Of String) From {"strValor"})
        objCampos.set_Valor("strValor", 10)
        Assert.Equal("10", objCampos.get_Valor("strValor"))
        Assert.Throws(Of KeyNotFoundException)(Function() objCampos.Valor("strOutro"))
    End Sub

End Class
