''' <summary>
''' Builds one fixed-width text line for a type 54 record, which describes one item of an invoice.
''' Each setter turns its input into a field of exact width when it is assigned. Numeric codes go
''' through CDbl with leading zeros. Amounts, the quantity and the rate go through a
''' culture-invariant Double.Parse with a fixed count of implied decimals. Text codes are cut, or
''' padded with zeros or spaces. The read-only ToString property returns fnToString, which joins the
''' fields in layout order to a width of 126 characters once all are set; the seven amount, quantity
''' and rate fields must be set before ToString is read, since fnToString trims them and fails on
''' Nothing.
''' </summary>
Friend Class basRegistro_54
    'Classe que representa o registro tipo 54
    'EFD - Itens das notas fiscais

    Private aTipo As String 'Tipo - 2 - Padrao "54"
    Private aCNPJ As String 'CNPJ - 14 - Numerico
    Private aModelo As String 'Modelo - 2 - Numerico
    Private aSerie As String 'Serie - 3 - Numerico
    Private aNumNf As String 'Numero da Nota - 6 - Numerico
    Private aCFOP As String 'CFOP - 4 - Numerico
    Private aCST As String 'CST - 3 - Numerico
    Private aNumItem As String 'Numero do Item - 3 - Numerico
    Private aCodProduto As String 'Codigo do Produto - 14 - Alfanumerico
    Private aQuantidade As String 'Quantidade - 11 (8 + 3 dec) - Numerico
    Private aValProduto As String 'Valor do Produto - 12 (10 + 2 dec) - Numerico
    Private aValDesconto As String 'Valor do desconto - 12 (10 + 2 dec) - Numerico
    Private aValBaseICMS As String 'Valor da Base ICMS - 12 (10 + 2 dec) - Numerico
    Private aValBaseICMSS As String 'Valor da base ICMS Subst - 12 (10 + 2 dec) - Numerico
    Private aValIPI As String 'Valor do IPI - 12 (10 + 2 dec) - Numerico
    Private aAliquotaICMS As String 'Aliquota ICMS - 4 (2 + 2 dec) - Numerico

    Private sDescricao As String = "PRODUTO" 'Descricao Registro


    ''' <summary>
    ''' Only the record type is assigned here, and the other fields stay Nothing until set.
    ''' </summary>
    Public Sub New()
        Try
            'Define o tipo do registro
            aTipo = "54"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Function fnToString() As String
        Try
            ' The order of concatenation defines the column layout. There is no filler field, so
            ' the full width depends on every field being filled.
            Return aTipo & aCNPJ & aModelo & aSerie & aNumNf & _
                   aCFOP & aCST & aNumItem & aCodProduto & _
                   aQuantidade.Trim & aValProduto.Trim & aValDesconto.Trim & aValBaseICMS.Trim & _
                   aValBaseICMSS.Trim & aValIPI.Trim & aAliquotaICMS.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property
    Public Property CNPJ() As String
        Get
            Return aCNPJ
        End Get
        Set(value As String)
            Try
                ' Blank gives fourteen zeros. CDbl uses the current culture and throws on slashes
                ' or dashes, so only digits are accepted, and 191 is written as 00000000000191.
                If value.Trim = "" Then value = "0"
                value = Format(CDbl(value.Replace(".", ",")), "00000000000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' Numbers longer than 14 digits keep their leftmost 14.
                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadRight(14, "0"c)
                End If

                aCNPJ = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    
    Public Property Modelo() As String
        Get
            Return aModelo
        End Get
        Set(value As String)
            Try
                ' Numeric conversion, so 1 gives 01 and a blank gives 00.
                If value.Trim = "" Then value = "0"
                value = Format(CDbl(value.Replace(".", ",")), "00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2, "0"c)
                End If

                aModelo = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Serie() As String
        Get
            Return aSerie
        End Get
        Set(value As String)
            Try
                ' Kept as text and padded with spaces on the right, so 1 becomes 1 followed by two
                ' spaces.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                    value = value.PadRight(3)
                End If

                aSerie = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property NumNf() As String
        Get
            Return aNumNf
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' Keeps only the last six characters of the trimmed input, so 1234567 becomes
                ' 234567. The result is then converted and padded with leading zeros, so 42
                ' becomes 000042.
                If value.Trim.Length > 6 Then
                    value = value.Trim.Substring(value.Trim.Length - 6)
                End If

                value = Format(CDbl(value.Replace(".", ",")), "000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 6 Then
                    value = value.Substring(0, 6)
                ElseIf value.Length < 6 Then
                    value = value.PadRight(6, "0"c)
                End If

                aNumNf = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property CFOP() As String
        Get
            Return aCFOP
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Four digits. Dots are dropped before conversion, so a dotted code such as 5.102
                ' is written as "5102".
                value = Format(CDbl(value.Replace(".", "")), "0000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' A value longer than four digits keeps its first four.
                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                ElseIf value.Length < 4 Then
                    value = value.PadRight(4, "0"c)
                End If

                aCFOP = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property CST() As String
        Get
            Return aCST
        End Get
        Set(value As String)
            Try
                ' Kept as text and padded on the left with zeros rather than spaces, so 40 becomes
                ' 040 and an empty value becomes 000. Longer input keeps its first three
                ' characters.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                      value = value.PadLeft(3, "0"c)
                End If

                aCST = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property NumItem() As String
        Get
            Return aNumItem
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Three-digit item number, so 1 gives 001 and a blank gives 000. Above 999 the
                ' leftmost three digits are kept, so 1000 gives 100.
                value = Format(CDbl(value.Replace(".", ",")), "000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                    value = value.PadRight(3, "0"c)
                End If

                aNumItem = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    
    Public Property CodProduto() As String
        Get
            Return aCodProduto
        End Get
        Set(value As String)
            Try
                ' Only dots and commas are removed. The code is then cut to its first 14
                ' characters or padded on the left with zeros, so ABC123 becomes 00000000ABC123.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                      value = value.PadLeft(14, "0"c)
                End If

                aCodProduto = value

            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Quantidade() As String
        Get
            Return aQuantidade
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Commas become dots and parsing is culture-invariant, so 2,5 and 2.5 both mean
                ' 2.5. The mask gives eight integer digits and three decimals: 2.5 becomes
                ' 00000002.500 and then 00000002500 once the separator is removed.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000.000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' A quantity of 10^8 or more gives extra digits, and only the leftmost 11 are
                ' kept.
                If value.Length > 11 Then
                    value = value.Substring(0, 11)
                ElseIf value.Length < 11 Then
                    value = value.PadRight(11, "0"c)
                End If

                aQuantidade = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValProduto() As String
        Get
            Return aValProduto
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Ten integer digits and two implied decimals, so 10,5 becomes 0000000010.50 and
                ' then 000000001050.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                ' Both separators are stripped because Format writes the decimal sign of the
                ' current culture.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' From 10^10 upward extra digits appear, and the leftmost 12 are kept.
                If value.Length > 12 Then
                    value = value.Substring(0, 12)
                ElseIf value.Length < 12 Then
                    value = value.PadRight(12, "0"c)
                End If

                aValProduto = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValDesconto() As String
        Get
            Return aValDesconto
        End Get
        Set(value As String)
            Try
                ' Same rules as ValProduto, and blank or zero gives twelve zeros.
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 12 Then
                    value = value.Substring(0, 12)
                ElseIf value.Length < 12 Then
                    value = value.PadRight(12, "0"c)
                End If

                aValDesconto = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValBaseICMS() As String
        Get
            Return aValBaseICMS
        End Get
        Set(value As String)
            Try
                ' Same twelve-character amount format. A thousands dot together with a decimal
                ' comma, as in 1.234,56, leaves two dots and makes Double.Parse throw.
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 12 Then
                    value = value.Substring(0, 12)
                ElseIf value.Length < 12 Then
                    value = value.PadRight(12, "0"c)
                End If

                aValBaseICMS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValBaseICMSS() As String
        Get
            Return aValBaseICMSS
        End Get
        Set(value As String)
            Try
                ' Same amount format as ValBaseICMS, so 0.01 becomes 000000000001.
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 12 Then
                    value = value.Substring(0, 12)
                ElseIf value.Length < 12 Then
                    value = value.PadRight(12, "0"c)
                End If

                aValBaseICMSS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValIPI() As String
        Get
            Return aValIPI
        End Get
        Set(value As String)
            Try
                ' Same amount format, and a blank gives twelve zeros.
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 12 Then
                    value = value.Substring(0, 12)
                ElseIf value.Length < 12 Then
                    value = value.PadRight(12, "0"c)
                End If

                aValIPI = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property AliquotaICMS() As String
        Get
            Return aAliquotaICMS
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Rate with two integer digits and two implied decimals, so 18 becomes 18.00 and
                ' then 1800, and 7,5 becomes 0750.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                ElseIf value.Length < 4 Then
                    value = value.PadRight(4, "0"c)
                End If

                aAliquotaICMS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the line from fnToString, rebuilt on every read from the current field values.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            Try
                Return Me.fnToString
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

End Class
