''' <summary>
''' Builds one fixed-width text line for a type 51 record, which carries the note's IPI value
''' fields. It works like the type 50 class: each setter fits its input to the field width and
''' stores it, and ToString joins the stored fields in a fixed order. The model is accepted and
''' formatted but never joined into the line. A 20-character filler field sits just before the
''' status. The four value fields are trimmed when the line is built, so they must be assigned
''' before ToString; every setter rethrows any exception from null or non-numeric input.
''' </summary>
Class basRegistro_51

    ' Registro Campo Descrição Tamanho

    ' 51 - Tipo Informação do Tipo si 02
    ' 2 - CPF/CNPJ Número de inscrição no CPF ou CNPJ do declarante sn 14
    ' 3 - inscrição estadual inscrição estadual do emitente do contribuinte substituto alfa-numérico 14
    ' 4 - Data emissão/recebimento data de emissão/recebimento da nota fiscal no formato AAAAMMDD sn 08
    ' 5 - UF Sigla da unidade da Federação alfa 002
    ' 7 - Serie Serie da nota fiscal alfa-numérico 003
    ' 8 - Num. NF Numero da nota fiscal sn 06
    ' 9 - CFOP CFOP da nota fiscal sn 04
    ' 10 - Val Total Valor total da nota fiscal sv 013
    ' 11 - Val IPI Valor do IPI sv 013
    ' 12 - Val IPI Isento/Não Trib. Valor do IPI isento/não tributado sv 013
    ' 13 - Val IPI Outras Valor do IPI não tributado/outros sv 013
    ' 14 - Uso Futuro Uso futuro alfa-numérico 020
    ' 15 - Situação Situação da nota fiscal sa 001


    Private aTipo As String
    Private aCNPJ As String
    Private aInscEst As String
    Private aData As String
    Private aUF As String
    Private aModelo As String
    Private aSerie As String
    Private aNumNf As String
    Private aCFOP As String
    Private aValTotal As String
    Private aValIPI As String
    Private aValIsentoIPI As String
    Private aOutrasIPI As String
    Private aBrancos As String
    Private aSituacao As String

    Private sDescricao As String = "TOTAL DE NOTA FISCAL QUANTO AO IPI"

    Public Sub New()
        Try
            ' The type code is set only here; the read-only Tipo property means every line starts
            ' with 51.
            Me.aTipo = "51"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnToString() As String
        Try
            ' Widths add up to 2+14+14+8+2+3+6+4+4×13+20+1 = 126 characters. If Brancos is never
            ' set, it adds nothing and the line is 20 characters short, while an unset value field
            ' makes Trim throw.
            Return Me.aTipo _
                   & Me.aCNPJ _
                   & Me.aInscEst _
                   & Me.aData _
                   & Me.aUF _
                   & Me.aSerie _
                   & Me.aNumNf _
                   & Me.aCFOP _
                   & Me.aValTotal.Trim _
                   & Me.aValIPI.Trim _
                   & Me.aValIsentoIPI.Trim _
                   & Me.aOutrasIPI.Trim _
                   & Me.aBrancos _
                   & Me.aSituacao

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public ReadOnly Property Tipo As String
        Get
            Return Me.aTipo
        End Get
    End Property

    Property CNPJ As String
        Get
            Return Me.aCNPJ
        End Get
        Set(value As String)
            Try
                ' Unlike type 50, the CNPJ is read as a number, so any non-numeric text throws.
                ' Blank input gives 14 zeros, 12345 becomes 00000000012345, and a fraction is
                ' rounded away.
                If value.Trim = "" Then value = "0"
                value = Format(CDbl(value.Replace(".", ",")), "00000000000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                ' A number of more than 14 digits is cut to its first 14.
                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadLeft(14, "0")
                End If
                Me.aCNPJ = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property InscEst As String
        Get
            Return Me.aInscEst
        End Get
        Set(value As String)
            Try
                ' Dots and commas are stripped before padding, so 123.456 becomes 123456 followed
                ' by eight spaces; the result is then upper-cased.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadRight(14)
                End If

                Me.aInscEst = value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Data As String
        Get
            Return Me.aData
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' This matches the type 50 date handling: blank gives 00000000, 5 gives 00000005,
                ' and any separator left by formatting is removed.
                value = Format(CDbl(value.Replace(".", ",")), "00000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 8 Then
                    value = value.Substring(0, 8)
                ElseIf value.Length < 8 Then
                    value = value.PadRight(8, "0")
                End If

                Me.aData = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property UF As String
        Get
            Return Me.aUF
        End Get
        Set(value As String)
            Try
                ' Dots and commas are dropped, the value is cut or space-padded to two characters,
                ' and its case is kept as given.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2)
                End If
                Me.aUF = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Modelo As String
        Get
            Return Me.aModelo
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' A one-digit model gains a leading zero, so "6" becomes "06". Record 51 has no
                ' model field, so the value is kept but not written to the line.
                value = Format(CDbl(value.Replace(".", ",")), "00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2, "0")
                End If

                Me.aModelo = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Serie As String
        Get
            Return Me.aSerie
        End Get
        Set(value As String)
            Try
                ' Dots and commas are dropped, then the value is cut to three characters or filled
                ' with trailing spaces.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                    value = value.PadRight(3)
                End If

                Me.aSerie = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property NumNf As String
        Get
            Return Me.aNumNf
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Longer numbers keep their last six characters, so 1234567 becomes 234567;
                ' shorter ones are zero-filled to six, so 42 becomes 000042.
                If value.Trim.Length > 6 Then value = value.Trim.Substring(value.Trim.Length - 6)

                value = Format(CDbl(value.Replace(".", ",")), "000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 6 Then
                    value = value.Substring(0, 6)
                ElseIf value.Length < 6 Then
                    value = value.PadRight(6, "0")
                End If

                Me.aNumNf = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property CFOP As String
        Get
            Return Me.aCFOP
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' Here the dot becomes a comma before CDbl; a plain code is zero-filled to four
                ' digits, so 12 becomes 0012.
                value = Format(CDbl(value.Replace(".", ",")), "0000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                ElseIf value.Length < 4 Then
                    value = value.PadRight(4, "0")
                End If
                Me.aCFOP = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValTotal As String
        Get
            Return Me.aValTotal
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' A comma becomes a dot and the text is parsed with the invariant culture. The
                ' result is formatted with eleven integer and two decimal digits, and the
                ' separator is removed, so 1234,56 becomes 0000000123456.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aValTotal = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValIPI As String
        Get
            Return Me.aValIPI
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' This follows the ValTotal rules: 0,5 becomes 0000000000050.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aValIPI = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValIsentoIPI As String
        Get
            Return Me.aValIsentoIPI
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Blank input becomes 0 and so gives 13 zeros.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aValIsentoIPI = value

            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property OutrasIPI As String
        Get
            Return Me.aOutrasIPI
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' A value above eleven integer digits is cut to its first 13 digits, which drops
                ' the lowest ones.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If

                Me.aOutrasIPI = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Brancos As String
        Get
            Return Me.aBrancos
        End Get
        Set(value As String)
            Try
                ' Filler text that is cut or space-padded to 20 characters, so assigning an empty
                ' string yields 20 spaces.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 20 Then
                    value = value.Substring(0, 20)
                ElseIf value.Length < 20 Then
                    value = value.PadRight(20)
                End If
                Me.aBrancos = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Situacao As String
        Get
            Return Me.aSituacao
        End Get
        Set(value As String)
            Try
                ' This is a one-character status: only the first character left after dots and
                ' commas are removed is kept, and empty input becomes a space.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 1 Then
                    value = value.Substring(0, 1)
                ElseIf value.Length < 1 Then
                    value = value.PadRight(1)
                End If

                Me.aSituacao = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public ReadOnly Property ToString As String
        Get
            Try
                ' The line is rebuilt from the current fields on each read, so a later setter call
                ' changes the next result.
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

End Class
