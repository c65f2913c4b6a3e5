''' <summary>
''' The tax calculation of one item sent as an ENTRADATRIBUTACAO XML. It works out the item's values (unit value
''' and total: value x quantity + freight + insurance + addition - discount) and the taxes of the taxation
''' (SATBFIS_TRIBUTACAO) of the item's situation: of the situations of the operation bound to the product whose
''' CFOPs hold the item's CFOP (or that name none), the one of highest score; else the operation's default
''' situation. With no taxation the taxes are zero.
''' </summary>
Public Class Calculo

    ''' <summary>
    ''' Reads the item from the entry XML, works out its unit value and total, finds its taxation
    ''' through negSituacao and writes the taxes into a RETORNO XML whose SITUACAO is 0. The company
    ''' and user given pick the situations searched.
    ''' </summary>
    Public Function fnCalc_Tributacao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strEntrada As String) As String
        Try
            Dim xmlEntrada As XDocument = XDocument.Parse(p_strEntrada)
            Dim objValores As XElement = xmlEntrada.Root.Element("VALORES")
            ' A missing VALORES block or element, or blank text, reads as 0. A comma is taken as
            ' the decimal point, so "12,50" gives 12.50.
            Dim fnValor = Function(p_strNome As String) As Decimal
                              Dim strValor As String = If(objValores?.Element(p_strNome)?.Value, "").Trim
                              If strValor = "" Then Return 0D
                              Return Decimal.Parse(strValor.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
                          End Function
            Dim decUnitario As Decimal = fnValor("VALORUNITARIO")
            ' The total is rounded to cents before any tax is taken from it. Example: unit 10.50,
            ' quantity 3, freight 2 and discount 1.25 give 31.50 + 2 - 1.25 = 32.25.
            Dim decTotal As Decimal = Math.Round(decUnitario * fnValor("QUANTIDADE") + fnValor("FRETE") + fnValor("SEGURO") + fnValor("ACRESCIMO") - fnValor("DESCONTO"), 2)
            Dim objNegocioSituacao As negSituacao = negSituacao.fnCriarInstancia(p_intEmpresa, p_strUsuario)
            ' The operation is trimmed, a missing product becomes an empty code, and a missing
            ' CFOP is passed as Nothing.
            Dim objSituacao As basSituacaoExtendido = objNegocioSituacao.fnConsultaSituacaoProduto(p_intEmpresa, If(xmlEntrada.Root.Element("OPERACAO")?.Value, "").Trim,
                                                                                                  If(xmlEntrada.Root.Element("CODIGOPRODUTO")?.Value, ""), xmlEntrada.Root.Element("CFOP")?.Value)
            Dim objTributacao As basTributacao = objNegocioSituacao.NegocioTributacao.fnConsultaUnico(p_intEmpresa, objSituacao.Id_tributacao)
            ' Each tax is the total at the rate, rounded to cents with Decimal's default to-even
            ' rounding: 32.25 at 18% is 5.805, which gives 5.80.
            Dim fnImposto = Function(p_decAliquota As Decimal) Math.Round(decTotal * p_decAliquota / 100, 2)
            ' Invariant culture keeps a point as the decimal separator whatever the machine's
            ' culture.
            Dim fnTexto = Function(p_decValor As Decimal) p_decValor.ToString(Globalization.CultureInfo.InvariantCulture)
            ' A base is the total only when its rate is above zero, else 0. The ICMS ST base is
            ' the total raised by the MVA, and its value is that base at the ST rate less the
            ' item's own ICMS, never below zero. Example: total 100, MVA 40, ST 18% and ICMS 12%
            ' give a base of 140 and 25.20 - 12 = 13.20.
            Dim xmlSaida As New XDocument(
                <RETORNO>
                    <SITUACAO>0</SITUACAO>
                    <DADOS>
                        <SAIDATRIBUTACAO>
                            <SITTRIB><%= objTributacao.Id_tributacao %></SITTRIB>
                            <VALORES>
                                <VALORUNITARIO><%= fnTexto(decUnitario) %></VALORUNITARIO>
                                <VALORTOTAL><%= fnTexto(decTotal) %></VALORTOTAL>
                                <ALIQUOTAICMS><%= fnTexto(objTributacao.Aliquota_icms) %></ALIQUOTAICMS>
                                <BASEICMS><%= fnTexto(If(objTributacao.Aliquota_icms > 0, decTotal, 0D)) %></BASEICMS>
                                <VALORICMS><%= fnTexto(fnImposto(objTributacao.Aliquota_icms)) %></VALORICMS>
                                <BASEICMSS><%= fnTexto(If(objTributacao.Aliquota_icmss > 0, Math.Round(decTotal * (1 + objTributacao.Mva_icmss / 100), 2), 0D)) %></BASEICMSS>
                                <VALORICMSS><%= fnTexto(If(objTributacao.Aliquota_icmss > 0, Math.Max(0D, Math.Round(decTotal * (1 + objTributacao.Mva_icmss / 100) * objTributacao.Aliquota_icmss / 100, 2) - fnImposto(objTributacao.Aliquota_icms)), 0D)) %></VALORICMSS>
                                <ALIQUOTAIPI><%= fnTexto(objTributacao.Aliquota_ipi) %></ALIQUOTAIPI>
                                <BASEIPI><%= fnTexto(If(objTributacao.Aliquota_ipi > 0, decTotal, 0D)) %></BASEIPI>
                                <VALORIPI><%= fnTexto(fnImposto(objTributacao.Aliquota_ipi)) %></VALORIPI>
                                <ALIQUOTAPIS><%= fnTexto(objTributacao.Aliquota_pis) %></ALIQUOTAPIS>
                                <BASEPIS><%= fnTexto(If(objTributacao.Aliquota_pis > 0, decTotal, 0D)) %></BASEPIS>
                                <VALORPIS><%= fnTexto(fnImposto(objTributacao.Aliquota_pis)) %></VALORPIS>
                                <ALIQUOTACOFINS><%= fnTexto(objTributacao.Aliquota_cofins) %></ALIQUOTACOFINS>
                                <BASECOFINS><%= fnTexto(If(objTributacao.Aliquota_cofins > 0, decTotal, 0D)) %></BASECOFINS>
                                <VALORCOFINS><%= fnTexto(fnImposto(objTributacao.Aliquota_cofins)) %></VALORCOFINS>
                            </VALORES>
                        </SAIDATRIBUTACAO>
                    </DADOS>
                </RETORNO>)
            Return xmlSaida.ToString
        Catch ex As Exception
            ' Any failure, such as malformed XML or a value that is not a number, goes on to the
            ' caller.
            Throw ex
        End Try
    End Function

End Class
