''' <summary>
''' Builds one fixed-width text line for a type 53 record, which carries the substitution-tax values
''' of a document. Each property setter turns its input into a field of exact width as soon as it is
''' assigned. Numeric codes go through CDbl and are formatted with leading zeros. Amounts go through
''' a culture-invariant Double.Parse with two implied decimals. Text fields are cut, or padded on
''' the right with spaces. The read-only ToString property calls fnToString, which joins the stored
''' fields in layout order, and the widths add up to 126 characters once every field is set; the
''' three amount fields must be set before ToString is read, because fnToString calls Trim on them
''' and fails on Nothing.
''' </summary>
Friend Class basRegistro_53
    'Classe que representa o registro tipo 53
    'EFD - Valores informados nos Demais documentos - Substituição Tributária

    Private aTipo As String 'Tipo - 2 - Padrao "53"
    Private aCNPJ As String 'CNPJ - 14 - Numerico
    Private aInscEst As String 'Inscricao Estadual - 14 - Numerico
    Private aData As String 'Data - 8 - Numerico
    Private aUF As String 'UF - 2 - Alfanumerico
    Private aModelo As String 'Modelo - 2 - Alfanumerico
    Private aSerie As String 'Serie - 3 - Numerico
    Private aNumNf As String 'Numero da Nota - 6 - Numerico
    Private aCFOP As String 'CFOP - 4 - Numerico
    Private aEmitente As String 'Emitente - 1 - Alfanumerico
    Private aBaseICMSS As String 'Base ICMS Subst - 13 (11 + 2 dec) - Numerico
    Private aValICMSS As String 'Valor ICMS Subst - 13 (11 + 2 dec) - Numerico
    Private aValDespAcess As String 'Valor Despesas Acessórias - 13 (11 + 2 dec) - Numerico
    Private aSitDoc As String 'Situacao Documento - 1 - Alfanumerico
    Private aBrancos As String 'Brancos - 30 - Alfanumerico

    Private sDescricao As String = "SUBSTITUICAO TRIBUTARIA" 'Descricao Registro

    ''' <summary>
    ''' Only the record type is set here, and every other field stays Nothing until its setter runs.
    ''' </summary>
    Public Sub New()
        Try
            'Define o tipo do registro
            aTipo = "53"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnToString() As String
        Try
            ' The order of concatenation fixes the column positions of the line. An unset field
            ' joins as empty text, so Brancos and the others must be assigned for the line to
            ' reach its full width.
            Return aTipo & aCNPJ & aInscEst & aData & aUF & aModelo & aSerie & aNumNf & aCFOP & aEmitente &
                   aBaseICMSS.Trim & aValICMSS.Trim & aValDespAcess.Trim & aSitDoc & aBrancos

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
                ' Blank input becomes zero, so an empty CNPJ is written as fourteen zeros.
                If value.Trim = "" Then value = "0"
                ' Dots become commas before CDbl, which reads the text with the current culture,
                ' and a slash, dash or letter makes the conversion throw, so the input must be
                ' digits. The mask pads with leading zeros, so 191 gives 00000000000191.
                value = Format(CDbl(value.Replace(".", ",")), "00000000000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' A non-negative number already comes out of the mask with at least 14 digits, and
                ' a longer one keeps its leftmost 14.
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
    Public Property InscEst() As String
        Get
            Return aInscEst
        End Get
        Set(value As String)
            Try
                ' Only dots and commas are removed, while slashes, dashes and letters stay. The
                ' text is then cut to 14 characters or padded on the right with spaces, and
                ' upper-cased last, so isento is stored as ISENTO followed by eight spaces.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadRight(14)
                End If

                aInscEst = value.ToUpper


            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property Data() As String
        Get
            Return aData
        End Get
        Set(value As String)
            Try
                ' Blank gives eight zeros. The value must be digits only, since a separator such
                ' as a slash makes CDbl throw, and 1 is stored as 00000001.
                If value.Trim = "" Then value = "0"
                value = Format(CDbl(value.Replace(".", ",")), "00000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 8 Then
                    value = value.Substring(0, 8)
                ElseIf value.Length < 8 Then
                    value = value.PadRight(8, "0"c)
                End If

                aData = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property UF() As String
        Get
            Return aUF
        End Get
        Set(value As String)
            Try
                ' Kept as text and cut to two characters or padded on the right with a space, with
                ' case left as given, unlike InscEst.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2)
                End If

                aUF = value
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
                ' Converted as a number, so 1 and 01 both give 01 and a blank gives 00.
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
                ' Stored as text rather than converted, cut to three characters or padded with
                ' spaces on the right, so 1 becomes 1 followed by two spaces, not 001.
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

                ' Only the last six characters of the trimmed input are kept before conversion, so
                ' 1234567 is written as 234567.
                If value.Trim.Length > 6 Then
                    value = value.Trim.Substring(value.Trim.Length - 6)
                End If

                ' Pads to six digits with leading zeros, so 42 gives 000042.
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
                ' Four digits. Dots are removed first, so a dotted code such as 5.102 is read as
                ' 5102 under any culture.
                value = Format(CDbl(value.Replace(".", "")), "0000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' A value longer than four digits keeps its first four, so 51020 gives 5102.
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

    Public Property Emitente() As String
        Get
            Return aEmitente
        End Get
        Set(value As String)
            Try
                ' Only the first character is kept, and an empty value becomes a single space, so
                ' the column keeps its width.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 1 Then
                    value = value.Substring(0, 1)
                ElseIf value.Length < 1 Then
                    value = value.PadRight(1)
                End If

                aEmitente = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property BaseICMSS() As String
        Get
            Return aBaseICMSS
        End Get
        Set(value As String)
            Try
                ' A blank amount is treated as zero and written as thirteen zeros.
                If value.Trim = "" Then value = "0"
                ' Commas become dots and parsing uses the invariant culture, so 1234,5 and 1234.5
                ' both read as 1234.5. Text with a thousands dot and a decimal comma, such as
                ' 1.234,56, ends up with two dots and fails to parse. The mask gives eleven
                ' integer digits and two decimals.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                ' Format writes the decimal sign of the current culture, so both characters are
                ' removed, leaving two implied decimals: 1234.5 becomes 00000001234.50 and then
                ' 0000000123450.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' A value of 10^11 or more yields extra digits, and only the leftmost 13 are kept.
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0"c)
                End If

                aBaseICMSS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValICMSS() As String
        Get
            Return aValICMSS
        End Get
        Set(value As String)
            Try
                ' Same conversion as BaseICMSS, so 99,9 becomes 00000000099.90 and then
                ' 0000000009990.
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0"c)
                End If

                aValICMSS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValDespAcess() As String
        Get
            Return aValDespAcess
        End Get
        Set(value As String)
            Try
                ' Blank or zero gives thirteen zeros, and the parse and width rules are those of
                ' BaseICMSS.
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0"c)
                End If

                aValDespAcess = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property SitDoc() As String
        Get
            Return aSitDoc
        End Get
        Set(value As String)
            Try
                ' One character, with the first one kept and an empty value written as a space.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 1 Then
                    value = value.Substring(0, 1)
                ElseIf value.Length < 1 Then
                    value = value.PadRight(1)
                End If

                aSitDoc = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Brancos() As String
        Get
            Return aBrancos
        End Get
        Set(value As String)
            Try
                ' Whatever is passed ends up exactly 30 characters wide. An empty string gives the
                ' 30 spaces of the filler, and leaving this field unset drops those columns from
                ' the line.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 30 Then
                    value = value.Substring(0, 30)
                ElseIf value.Length < 30 Then
                    value = value.PadRight(30)
                End If

                aBrancos = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Returns the line from fnToString, rebuilt on each read, so it reflects the latest
    ''' assignments.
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
