' Builds one fixed-width type-55 record line. Each property setter converts its input to an exact
' width and stores it in a private field, and ToString joins the fields in a fixed order through
' fnToString. Numeric fields are parsed, zero-filled on the left and cut to width. Text fields
' lose their commas and dots and are space-padded on the right. Setters may run in any order, but
' ValorGNRE must be set before ToString, and an unset field adds nothing, so the line falls short
' of its 126 characters (2+14+14+8+2+2+3+4+20+13+8+6+30).
Option Strict Off
Option Explicit On

Friend Class basRegistro_55
    Private aTipo As String
    Private aCNPJ As String
    Private aInscEst As String
    Private aDataGNRE As String
    Private aUFS As String
    Private aUFF As String
    Private aBancoGNRE As String
    Private aAgenciaGNRE As String
    Private aNumeroGNRE As String
    Private aValorGNRE As String
    Private aDataVencimento As String
    Private aPeriodoReferencia As String
    Private aNumConvenio As String
    ''' <summary>
    ''' Holds the record's description text; fnToString does not include it in the line.
    ''' </summary>
    Private sDescricao As String = "GUIA NACIONAL DE RECOLHIMENTO DE TRIBUTOS ESTADUAIS"

    ''' <summary>
    ''' The record type is fixed here and Tipo has no setter, so every line built starts with "55".
    ''' </summary>
    Public Sub New()
        Try
            aTipo = "55"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Joins the fields with no separators, so where each later field starts depends on the exact
    ''' width its setter enforces. An unset field is Nothing and joins as empty, shifting every
    ''' later field left. aValorGNRE is trimmed through a method call, so this throws
    ''' NullReferenceException if ValorGNRE was never set.
    ''' </summary>
    Private Function fnToString() As String
        Try
            Return aTipo & aCNPJ & aInscEst & aDataGNRE & aUFS & aUFF & aBancoGNRE & aAgenciaGNRE & aNumeroGNRE & aValorGNRE.Trim & aDataVencimento & aPeriodoReferencia & aNumConvenio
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
        Set(ByVal Value As String)
            Try
                ' Blank input becomes zero, so the field is written as fourteen zeros instead of
                ' failing to parse; a Nothing value throws on Trim.
                If Value.Trim = "" Then Value = "0"
                ' CDbl parses with the current culture, so turning dots into commas makes a dot
                ' the decimal mark only where that culture uses the comma. Characters such as
                ' slashes or dashes make the conversion throw. The integer pattern rounds any
                ' fraction and left-fills with zeros, e.g. "123" becomes "00000000000123"; a
                ' Double holds every 14-digit integer exactly.
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A number longer than 14 digits formats longer and keeps only its leading 14
                ' characters.
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If

                aCNPJ = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property InscEst() As String
        Get
            Return aInscEst
        End Get
        Set(ByVal Value As String)
            Try
                ' Only dots and commas are removed and other characters stay, e.g. "123.456.789"
                ' becomes "123456789" plus five spaces, then upper-cased; a Nothing value throws
                ' on Replace.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If
                aInscEst = Value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property DataGNRE() As String
        Get
            Return aDataGNRE
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Same numeric path as CNPJ at width 8: "7" becomes "00000007", and blank input
                ' becomes "00000000".
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If

                aDataGNRE = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property UFS() As String
        Get
            Return aUFS
        End Get
        Set(ByVal Value As String)
            Try
                ' Unlike InscEst, the value is not upper-cased, so its case is kept as given; an
                ' empty value becomes two spaces.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If
                aUFS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property UFF() As String
        Get
            Return aUFF
        End Get
        Set(ByVal Value As String)
            Try
                ' Same two-character rules as UFS.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If
                aUFF = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property BancoGNRE() As String
        Get
            Return aBancoGNRE
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Width 3: "1" becomes "001", and a fraction is rounded, e.g. "12,7" under a
                ' comma-decimal culture becomes "013".
                Value = Format(CDbl(Value.Replace(".", ",")), "000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3, "0")
                End If

                aBancoGNRE = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property AgenciaGNRE() As String
        Get
            Return aAgenciaGNRE
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Four digits, left zero-filled the same way as BancoGNRE.
                Value = Format(CDbl(Value.Replace(".", ",")), "0000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0")
                End If

                aAgenciaGNRE = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property NumeroGNRE() As String
        Get
            Return aNumeroGNRE
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' The value passes through a Decimal, so all 20 digits of a guide number are
                ' kept exactly.
                Value = Format(CDec(Value.Replace(".", ",")), "00000000000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A number longer than 20 digits keeps its leading 20 characters.
                If Value.Length > 20 Then
                    Value = Value.Substring(0, 20)
                ElseIf Value.Length < 20 Then
                    Value = Value.PadRight(20, "0")
                End If

                aNumeroGNRE = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValorGNRE() As String
        Get
            Return aValorGNRE
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input is written as a zero amount, thirteen zeros.
                If Value.Trim = "" Then Value = "0"
                ' Commas become dots and the parse uses the invariant culture, so either mark is
                ' read as the decimal point; input holding both, such as one with a thousands
                ' separator, throws FormatException. The pattern gives 11 integer and 2 decimal
                ' digits. Format writes its decimal mark by the current culture, so both marks are
                ' stripped next, leaving the amount in cents: "1234,5" gives "0000000123450".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' Amounts above 99999999999.99 format to more than 13 digits and keep their
                ' leading 13.
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0")
                End If

                aValorGNRE = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property DataVencimento() As String
        Get
            Return aDataVencimento
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Same numeric path as DataGNRE: eight zero-filled digits, all zeros when blank.
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If

                aDataVencimento = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property PeriodoReferencia() As String
        Get
            Return aPeriodoReferencia
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Six zero-filled digits; blank input gives "000000".
                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0")
                End If

                aPeriodoReferencia = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property NumConvenio() As String
        Get
            Return aNumConvenio
        End Get
        Set(ByVal Value As String)
            Try
                ' Free text, cut or space-padded on the right to 30 characters.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 30 Then
                    Value = Value.Substring(0, 30)
                ElseIf Value.Length < 30 Then
                    Value = Value.PadRight(30)
                End If
                aNumConvenio = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Declared as a property, this hides Object.ToString by name. A reference typed as this class
    ''' gets the record line, while one typed as Object still runs the inherited method.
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
