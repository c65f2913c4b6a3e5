''' <summary>
''' Builds one fixed-width text line for the analytic record "60A", one per tax situation of a
''' fiscal coupon device, with the type code set in the constructor. Each setter forces its input to
''' the exact width of its field: numbers are zero-padded, text is space-padded, and longer input is
''' cut on the right. fnToString, read through the ToString property, joins the fields in order into
''' a 126-character line: 3 type, 8 date, 20 serial, 4 tax code, 12 value, 79 filler. ValParcial
''' must be set before ToString is read, because its stored value is trimmed and Nothing would
''' throw. Other unset fields add nothing and only shorten the line.
''' </summary>
Friend Class basRegistro_60A

    Private aTipo As String
    Private aDataEmissao As String
    Private aNumSerieECF As String
    Private aSitTribAliquota As String
    Private aValParcial As String
    Private aBrancos As String

    Private sDescricao As String
    Public Sub New()
        MyBase.New()
        sDescricao = "Analitico (60A): Identificador de cada Situacao Tributaria no final do dia de cada equipamento emissor de cupom fiscal"

        Try
            aTipo = "60A"

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' The order of concatenation fixes the column positions, so reordering fields or changing any
    ''' setter's width shifts every column after it.
    ''' </summary>
    Private Function fnToString() As String

        Try
            fnToString = aTipo & _
                         aDataEmissao & _
                         aNumSerieECF & _
                         aSitTribAliquota & _
                         aValParcial.Trim & _
                         aBrancos

        Catch ex As Exception
            Throw ex
        End Try

    End Function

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
                ' Blank input counts as zero, so the field is written as eight zeros instead of
                ' failing in the conversion.
                If value.Trim = "" Then value = "0"

                ' Formatting gives at least eight integer digits and no fraction, so "123" becomes
                ' "00000123". Separators are then stripped and the result forced to exactly eight
                ' characters.
                value = Format(CDbl(value.Replace(".", ",")), "00000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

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

    Public Property SitTribAliquota As String
        Get
            Return aSitTribAliquota
        End Get
        Set(value As String)
            Try
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                ElseIf value.Length < 4 Then
                    ' Short numeric codes are left-padded with zeros, so "7" becomes "0007". Short
                    ' text codes are right-padded with spaces, so "F" becomes "F   ".
                    If Not IsNumeric(value) Then
                        value = value.PadRight(4)
                    Else
                        value = value.PadLeft(4, "0")
                    End If
                End If

                aSitTribAliquota = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property ValParcial As String
        Get
            Return aValParcial
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' A comma is turned into a period and the value parsed with the invariant culture,
                ' so "12,5" and "12.5" both give 12.5. The format yields "0000000012.50", and
                ' dropping the separator leaves the twelve digits "000000001250", the last two
                ' being implied decimals.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 12 Then
                    value = value.Substring(0, 12)
                ElseIf value.Length < 12 Then
                    value = value.PadRight(12, "0")
                End If

                aValParcial = value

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

                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' Filler is space-padded to 79 characters so the whole line reaches its fixed
                ' length.
                If value.Length > 79 Then
                    value = value.Substring(0, 79)
                ElseIf value.Length < 79 Then
                    value = value.PadRight(79)
                End If

                aBrancos = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public ReadOnly Property ToString() As String
        Get
            Try
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

End Class
