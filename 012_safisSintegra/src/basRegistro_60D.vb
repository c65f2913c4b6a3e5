''' <summary>
''' One item line from a coupon. A fully set line is 126 characters: 3 + 8 + 20 + 14 + 13 + 16 + 16
''' + 4 + 13 + 19.
''' </summary>
Friend Class basRegistro_60D

    ''' <summary>
    ''' Each field holds the fixed-width text its setter already produced. fnToString joins the
    ''' fields in declaration order, which is also the layout order of the line.
    ''' </summary>
    Private aTipo As String
    Private aDataEmissao As String
    Private aNumSerieECF As String
    Private aCodProduto As String
    Private aQuantidade As String
    Private aValProduto As String
    Private aBaseICMS As String
    Private aSitTribAliquota As String
    Private aValICMS As String
    Private aBrancos As String

    Private sDescricao As String
    Public Sub New()
        MyBase.New()
        sDescricao = "Registro de mercadoria produto ou servico constante em documento fiscal emitido por Terminal Ponto de Venda (PDV) ou equipamento Emissor de Cupom Fiscal (ECF)."

        ' aTipo is assigned only here, so every line starts with "60D", the first 3 of its 126
        ' characters.
        Try
            aTipo = "60D"

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Nothing is padded or checked here, so every width comes from the setters. A field filled any
    ''' other way would shift every later column.
    ''' </summary>
    Private Function fnToString() As String

        Try
            ' Quantidade, ValProduto, BaseICMS and ValICMS are trimmed here, so each must be set
            ' before this runs or Trim throws NullReferenceException. Other unset fields just
            ' shorten the line.
            fnToString = aTipo & _
                         aDataEmissao & _
                         aNumSerieECF & _
                         aCodProduto & _
                         aQuantidade.Trim & _
                         aValProduto.Trim & _
                         aBaseICMS.Trim & _
                         aSitTribAliquota & _
                         aValICMS.Trim & _
                         aBrancos

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Tipo has no setter because the constructor fixes it.
    ''' </summary>
    Public ReadOnly Property Tipo As String
        Get
            Return aTipo
        End Get
    End Property

    Public Property DataEmissao As String
        Get
            Return aDataEmissao
        End Get

        Set(value As String)
            Try
                ' Blank means zero and Nothing throws. Dots become commas, so the current culture
                ' must read a comma as the decimal mark.
                If value.Trim = "" Then value = "0"

                ' Format rounds to a whole number and zero-fills to at least eight digits, so
                ' "123" gives "00000123".
                value = Format(CDbl(value.Replace(".", ",")), "00000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' Only a value of nine or more digits gets past eight here, and its left eight are
                ' kept: "123456789" becomes "12345678".
                If value.Length > 8 Then
                    value = value.Substring(0, 8)
                ElseIf value.Length < 8 Then
                    value = value.PadRight(8, "0")
                End If

                aDataEmissao = value

            Catch ex As Exception
                Throw ex
            End Try
        End Set

    End Property

    Public Property NumSerieECF As String
        Get
            Return aNumSerieECF
        End Get
        Set(value As String)
            Try
                ' Separators are stripped, not converted. The text is then left-aligned and
                ' space-padded to 20, or cut to its first 20 characters. Nothing as input throws
                ' at Replace.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 20 Then
                    value = value.Substring(0, 20)
                ElseIf value.Length < 20 Then
                    value = value.PadRight(20)
                End If

                aNumSerieECF = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property CodProduto As String
        Get
            Return aCodProduto
        End Get
        Set(value As String)
            Try
                ' "12.345" becomes "12345" before the width rule below.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' Product codes are right-aligned with zeros, so "123" gives "00000000000123".
                ' Longer codes keep their first 14 characters.
                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadLeft(14, "0")
                End If

                aCodProduto = value

            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Quantidade As String
        Get
            Return aQuantidade
        End Get
        Set(value As String)
            Try
                ' Blank text counts as zero. Nothing throws at Trim.
                If value.Trim = "" Then value = "0"

                ' This holds three implied decimals. "2.5" becomes "0000000002,500", then
                ' "0000000002500", 13 characters.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.000")
                ' Commas become dots before parsing with the invariant culture, so either mark
                ' reads as the decimal point. Text holding both, such as "1.234,56", fails to
                ' parse and the exception is rethrown. Format then writes the current culture's
                ' separator, and these two lines remove it whichever it is.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' Quantities of ten billion or more give 14 digits, and the cut keeps the left 13,
                ' so 12345678901 becomes "1234567890100" and the implied decimals shift.
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If

                aQuantidade = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set
    End Property

    Public Property ValProduto As String
        Get
            Return aValProduto
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' This holds two implied decimals in 16 digits, as the 60M amounts do: "10" gives
                ' "0000000000001000".
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000000.00")
                ' The separator written by Format is removed whichever culture produced it,
                ' leaving 16 digits for amounts below 10^14.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' Negative amounts carry a sign: -1 gives "-0000000000000100", 17 characters,
                ' which the cut turns into "-000000000000010".
                If value.Length > 16 Then
                    value = value.Substring(0, 16)
                ElseIf value.Length < 16 Then
                    value = value.PadRight(16, "0")
                End If

                aValProduto = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property BaseICMS As String
        Get
            Return aBaseICMS
        End Get
        Set(value As String)
            Try
                ' Blank counts as zero here too. This value fills the slot between ValProduto and
                ' SitTribAliquota in fnToString.
                If value.Trim = "" Then value = "0"

                ' This uses the same 16-digit layout as ValProduto.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 16 Then
                    value = value.Substring(0, 16)
                ElseIf value.Length < 16 Then
                    value = value.PadRight(16, "0")
                End If

                aBaseICMS = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set
    End Property

    Public Property SitTribAliquota As String
        Get
            Return aSitTribAliquota
        End Get
        Set(value As String)
            Try
                ' Removing separators first lets "7.00" pass IsNumeric as "700". "17" gives "0017"
                ' and "F" gives "F   ". An empty string is not numeric, so it becomes four spaces.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' As in the 60A setter, a numeric rate is zero-filled on the left, so "7.00"
                ' gives "0700"; other short codes are space-padded on the right.
                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                ElseIf value.Length < 4 AndAlso IsNumeric(value) Then
                    value = value.PadLeft(4, "0")
                ElseIf value.Length < 4 Then
                    value = value.PadRight(4)
                End If

                aSitTribAliquota = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set
    End Property

    Public Property ValICMS As String
        Get
            Return aValICMS
        End Get
        Set(value As String)
            Try
                ' Blank counts as zero, and Nothing throws at Trim.
                If value.Trim = "" Then value = "0"

                ' This holds two implied decimals in 13 digits: "1.8" gives "0000000000180".
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                ' With two implied decimals in 13 digits, amounts of 10^11 or more come out
                ' longer, and the cut below keeps the left 13.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If

                aValICMS = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set
    End Property

    Public Property Brancos As String
        Get
            Return aBrancos
        End Get
        Set(value As String)
            Try

                ' Any text is accepted; only dots and commas are removed before it is cut or
                ' space-padded to exactly 19 characters.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' The filler is 19 spaces. It must be set, even to "", or the line stays short.
                If value.Length > 19 Then
                    value = value.Substring(0, 19)
                ElseIf value.Length < 19 Then
                    value = value.PadRight(19)
                End If

                aBrancos = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    ''' <summary>
    ''' This shadows the inherited ToString, so the line is only returned through a basRegistro_60D
    ''' reference.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            Try
                ' The line is rebuilt on every read, so it always reflects the most recent setter
                ' calls. Any exception from the four trimmed fields surfaces here.
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

End Class
