''' <summary>
''' Builds one fixed-width text line for a record of type "76", which covers communications invoices
''' of models 21 and 22, by normalizing each field as it is set and joining the stored values in a
''' fixed order. Each setter turns its input into a string of exact width. Numeric fields are
''' parsed, zero-filled with Format and stripped of separators. Text fields lose dots and commas and
''' are cut or padded with spaces. Callers set the properties in any order and then read ToString;
''' with every field set the line is 117 characters long.
''' </summary>
Class basRegistro_76
    ''' <summary>
    ''' Each backing field holds text that its setter has already normalized and sized, and it stays
    ''' Nothing until that setter runs.
    ''' </summary>
    Dim aPriodoFiscal As String
    Dim aTipo As String
    Dim aCNPJ As String
    Dim aInscEst As String
    Dim aModelo As String
    Dim aSerie As String
    Dim aSubserie As String
    Dim aNumNf As String
    Dim aCFOP As String
    Dim aTipoReceita As String
    Dim aData As String
    Dim aUF As String
    Dim aValTotal As String
    Dim aBaseICMS As String
    Dim aValIsentoICMS As String
    Dim aOutras As String
    Dim aAliquotaICMS As String
    Dim aSituacao As String

    Dim sDescricao As String = "NOTA FISCAL modelos 21 e 22 comunicacoes"
#Region " Construtor"

    Public Sub New()
        Try
            ' The type code is set once here and is exposed only through the read-only Tipo, so it
            ' always fills characters 7 and 8 of the line.
            aTipo = "76"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region
#Region " Funcoes Privadas"

    Private Function fnToString() As String
        Try
            ' The order of concatenation is the layout of the line, so reordering these terms
            ' moves columns. Trim is called on the period and the five amount and rate fields, so
            ' those setters must have run before this is called. The other fields are joined as
            ' stored, and any that were never set add nothing.
            Return (aPriodoFiscal.Trim & aTipo & aCNPJ & aInscEst & aModelo & aSerie & aSubserie & aNumNf & aCFOP & aTipoReceita & aData & aUF & _
                    aValTotal.Trim & aBaseICMS.Trim & aValIsentoICMS.Trim & aOutras.Trim & aAliquotaICMS.Trim & aSituacao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Propriedades"
    Public Property PriodoFiscal() As String
        Get
            Return aPriodoFiscal
        End Get
        Set(ByVal Value As String)
            Try
                ' A blank input becomes "0", so the field is all zeros instead of failing to
                ' parse.
                If Value.Trim = "" Then Value = "0"
                ' A dot is turned into a comma before CDbl parses with the current culture, and
                ' the "000000" pattern rounds any fraction and zero-fills on the left. For
                ' example, "2023" becomes "002023".
                Value = Format((CDbl(Value.Replace(".", ","))), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A number longer than six digits keeps its leading six, so 1234567 is stored as
                ' "123456". Format already gives at least six digits for non-negative input, which
                ' makes the padding a fallback.
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0")
                End If
                aPriodoFiscal = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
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
                If Value.Trim = "" Then Value = "0"
                ' Same scheme as the period but 14 digits wide, so a CNPJ given as
                ' "12.345.678/0001-90" fails in CDbl because of the slash and hyphen, and the
                ' exception reaches the caller. Only plain digits are accepted.
                Value = Format((CDbl(Value.Replace(".", ","))), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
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
                ' A text field: dots and commas are removed, but hyphens, slashes and letters
                ' stay. The result is cut or space-padded to 14 and upper-cased, so "ab-12" is
                ' stored as "AB-12" followed by nine spaces.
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

    Public Property Modelo() As String
        Get
            Return aModelo
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' A two-digit numeric code, so 1 becomes "01".
                Value = Format((CDbl(Value.Replace(".", ","))), "00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2, "0")
                End If
                aModelo = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property Serie() As String
        Get
            Return aSerie
        End Get
        Set(ByVal Value As String)
            Try
                ' A free-text field of three characters, padded on the right with spaces rather
                ' than zeros, so "1" becomes "1" followed by two spaces.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3)
                End If
                aSerie = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Subserie() As String
        Get
            Return aSubserie
        End Get
        Set(ByVal Value As String)
            Try
                ' Like Serie but two characters wide.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If
                aSubserie = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property NumNf() As String
        Get
            Return aNumNf
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Keeps the last six characters before parsing so the low-order digits survive:
                ' "1234567" becomes "234567".
                If Value.Trim.Length > 6 Then Value = Value.Trim.Substring(Value.Trim.Length - 6)
                ' Trimming to six characters above means Format always produces exactly six digits
                ' here for non-negative input.
                Value = Format((CDbl(Value.Replace(".", ","))), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0")
                End If
                aNumNf = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property CFOP() As String
        Get
            Return aCFOP
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Unlike the other numeric setters, dots are removed rather than turned into
                ' commas, so "5.102" is read as 5102 and stored as "5102".
                Value = Format((CDbl(Value.Replace(".", ""))), "0000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0")
                End If
                aCFOP = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property TipoReceita() As String
        Get
            Return aTipoReceita
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' A one-character code; a value of 12 formats as "12" and is then cut to "1", so
                ' only single-digit inputs keep their meaning.
                Value = Format((CDbl(Value.Replace(".", ","))), "0")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1, "0")
                End If
                aTipoReceita = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property


    Public Property Data() As String
        Get
            Return aData
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Eight digits with no date parsing, so the caller must pass the date already as
                ' digits, for example "20230115". A value with slashes fails in CDbl.
                Value = Format((CDbl(Value.Replace(".", ","))), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If
                aData = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property UF() As String
        Get
            Return aUF
        End Get
        Set(ByVal Value As String)
            Try
                ' A two-letter state code treated as text and space-padded; it is not upper-cased,
                ' unlike InscEst.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If
                aUF = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property


    Public Property ValTotal() As String
        Get
            Return aValTotal
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Amounts are parsed culture-independently after commas are turned into dots.
                ' Input with both a thousands dot and a decimal comma, such as "1.234,50", becomes
                ' "1.234.50" and throws. The pattern has eleven integer digits and two decimals.
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "00000000000.00")
                ' Removing the decimal separator leaves the amount in cents. For example, 1234.5
                ' formats as "00000001234.50" and is stored as "0000000123450".
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' Amounts of a hundred billion or more give a longer string, and cutting to the
                ' first 13 characters drops the last digits.
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0")
                End If
                aValTotal = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property BaseICMS() As String
        Get
            Return aBaseICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Same parsing and 13-digit cents layout as ValTotal.
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0")
                End If
                aBaseICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property ValIsentoICMS() As String
        Get
            Return aValIsentoICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Ten integer digits plus two decimals make a 12-character field, so 1234.5 is
                ' stored as "000000123450".
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "0000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12, "0")
                End If
                aValIsentoICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Outras() As String
        Get
            Return aOutras
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Same 12-digit cents layout as ValIsentoICMS.
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "0000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12, "0")
                End If
                aOutras = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property AliquotaICMS() As String
        Get
            Return aAliquotaICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' The rate is rounded to a whole number in two digits, so 7 becomes "07". Unlike
                ' the amounts, it keeps no decimals and is parsed with the current culture.
                Value = Format((CDbl(Value.Replace(".", ","))), "00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2, "0")
                End If
                aAliquotaICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Situacao() As String
        Get
            Return aSituacao
        End Get
        Set(ByVal Value As String)
            Try
                ' A one-character status taken as given. Empty input becomes a single space, and
                ' longer input keeps only its first character.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1)
                End If
                aSituacao = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Read-only access to the assembled line; each read rebuilds it from the current field values.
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


#End Region

End Class
