''' <summary>
''' Builds the fixed-width master line "60M" for one fiscal coupon device and also carries that
''' device's child records as arrays of basRegistro_60A and basRegistro_60D. As in the 60A class,
''' each setter forces its input to the field's exact width. fnToString, read through ToString,
''' joins the fields into a 126-character line: 3 type, 8 date, 20 serial, 3 NumPDV, 2 model, 6 and
''' 6 COO range, 6 CRZ, 3 CRO, 16 and 16 values, 37 filler. The child arrays are not included in
''' that string. Both value properties must be set before ToString is read, because their stored
''' strings are trimmed.
''' </summary>
Friend Class basRegistro_60M

    Private aTipo As String
    Private aDataEmissao As String
    Private aNumSerieECF As String
    Private aNumPDV As String
    Private aModelo As String
    Private aCOOini As String
    Private aCOOfim As String
    Private aCRZ As String
    Private aCRO As String
    Private aValorVendaBruta As String
    Private aValorTotalGeral As String
    Private aBrancos As String

    ''' <summary>
    ''' Child records for this device. They start as Nothing and are replaced wholesale through the
    ''' Registro60A and Registro60D setters.
    ''' </summary>
    Private o60A() As basRegistro_60A
    Private o60D() As basRegistro_60D

    Private sDescricao As String
    Public Sub New()
        MyBase.New()
        sDescricao = "Mestre (60M): Identificador do equipamento."

        Try
            aTipo = "60M"
            o60A = Nothing
            o60D = Nothing

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' The order here defines the column positions. ValorVendaBruta and ValorTotalGeral are
    ''' trimmed, so reading ToString before both are set throws a NullReferenceException. Other
    ''' unset fields are concatenated as empty and only shorten the line.
    ''' </summary>
    Private Function fnToString() As String

        Try
            fnToString = aTipo & _
                         aDataEmissao & _
                         aNumSerieECF & _
                         aNumPDV & _
                         aModelo & _
                         aCOOini & _
                         aCOOfim & _
                         aCRZ & _
                         aCRO & _
                         aValorVendaBruta.Trim & _
                         aValorTotalGeral.Trim & _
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
                ' Blank input counts as zero and becomes "00000000", while "123" becomes
                ' "00000123".
                If value.Trim = "" Then value = "0"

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
                ' Commas and periods are removed before the serial number is cut or space-padded
                ' to 20 characters.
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

    Public Property NumPDV As String
        Get
            Return aNumPDV
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' Format "000" gives at least three digits, so "5" becomes "005". A value of 1000
                ' or more formats to four or more digits and the truncation below keeps only the
                ' leading three, so 1234 is stored as "123".
                value = Format(CDbl(value.Replace(".", ",")), "000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                    value = value.PadRight(3, "0")
                End If

                aNumPDV = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property Modelo As String
        Get
            Return aModelo
        End Get
        Set(value As String)
            Try
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' The model is kept at two characters and right-padded with a space if only one is
                ' given.
                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2)
                End If

                aModelo = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set
    End Property

    Public Property COOini As String
        Get
            Return aCOOini
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' COOini is zero-padded to six digits. Larger values lose their trailing digits,
                ' so 1234567 becomes "123456".
                value = Format(CDbl(value.Replace(".", ",")), "000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 6 Then
                    value = value.Substring(0, 6)
                ElseIf value.Length < 6 Then
                    value = value.PadRight(6, "0")
                End If

                aCOOini = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property COOfim As String
        Get
            Return aCOOfim
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' COOfim follows the same six-digit rule as COOini.
                value = Format(CDbl(value.Replace(".", ",")), "000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 6 Then
                    value = value.Substring(0, 6)
                ElseIf value.Length < 6 Then
                    value = value.PadRight(6, "0")
                End If

                aCOOfim = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property CRZ As String
        Get
            Return aCRZ
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' CRZ uses the same six-digit, zero-padded, right-truncated format.
                value = Format(CDbl(value.Replace(".", ",")), "000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 6 Then
                    value = value.Substring(0, 6)
                ElseIf value.Length < 6 Then
                    value = value.PadRight(6, "0")
                End If

                aCRZ = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property CRO As String
        Get
            Return aCRO
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' CRO follows the three-digit rule of NumPDV, including the truncation of values
                ' of 1000 or more.
                value = Format(CDbl(value.Replace(".", ",")), "000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                    value = value.PadRight(3, "0")
                End If

                aCRO = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property ValorVendaBruta As String
        Get
            Return aValorVendaBruta
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' A comma is turned into a period and the value parsed with the invariant culture,
                ' so "1234,5" gives 1234.5. The format produces "00000000001234.50", and stripping
                ' the separator leaves the 16 digits "0000000000123450", the last two being
                ' implied decimals. Values of 10^14 or more format longer than 16 digits and are
                ' cut on the right.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 16 Then
                    value = value.Substring(0, 16)
                ElseIf value.Length < 16 Then
                    value = value.PadRight(16, "0")
                End If

                aValorVendaBruta = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set

    End Property

    Public Property ValorTotalGeral As String
        Get
            Return aValorTotalGeral
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' ValorTotalGeral uses the same 16-digit encoding with two implied decimals as
                ' ValorVendaBruta.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 16 Then
                    value = value.Substring(0, 16)
                ElseIf value.Length < 16 Then
                    value = value.PadRight(16, "0")
                End If

                aValorTotalGeral = value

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

                ' Filler is space-padded to 37 characters so the master line reaches its fixed
                ' length.
                If value.Length > 37 Then
                    value = value.Substring(0, 37)
                ElseIf value.Length < 37 Then
                    value = value.PadRight(37)
                End If

                aBrancos = value

            Catch ex As Exception
                Throw ex
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Returns and stores the caller's array reference itself, which is Nothing until one is
    ''' assigned.
    ''' </summary>
    Public Property Registro60A As basRegistro_60A()
        Get
            Return o60A
        End Get
        Set(value As basRegistro_60A())
            o60A = value
        End Set
    End Property

    Public Property Registro60D As basRegistro_60D()
        Get
            Return o60D
        End Get
        Set(value As basRegistro_60D())
            o60D = value
        End Set
    End Property
    ''' <summary>
    ''' Returns only the master line built by fnToString. Records in Registro60A and Registro60D are
    ''' not part of it.
    ''' </summary>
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
