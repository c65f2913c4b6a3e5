' Builds one fixed-width type-56 record line. Each setter converts its input to a fixed width and
' stores it in a private field, and ToString returns the fields joined in order by fnToString.
' Numeric fields go through a culture-dependent parse and a zero-filled pattern. Text fields lose
' their commas and dots and are space-padded. AliquotaIPI must be set before ToString, and Brancos
' must be set, even to an empty string, for its 39 spaces to appear in the line.
Option Strict Off
Option Explicit On

''' <summary>
''' Builds one type-56 record line. Set field widths add up to 126 characters:
''' 2+14+2+3+6+4+3+3+14+1+14+4+17+39.
''' </summary>
Friend Class basRegistro_56
    Private aTipo As String
    Private aCNPJ As String
    Private aModelo As String
    Private aSerie As String
    Private aNumero As String
    Private aCFOP As String
    Private aCST As String
    Private aNumItem As String
    Private aCodProduto As String
    Private aTipoOperacao As String
    Private aCNPJCons As String
    Private aAliquotaIPI As String
    Private aChassi As String
    Private aBrancos As String
    ''' <summary>
    ''' Description text only; it is not part of the line fnToString builds.
    ''' </summary>
    Private sDescricao As String = "OPERACOES COM VEICULOS AUTOMOTORES NOVOS."

#Region "Propriedades"
    ''' <summary>
    ''' Fixes the record type so every line starts with "56"; Tipo has no setter.
    ''' </summary>
    Public Sub New()
        Try
            aTipo = "56"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Joins the fields with no separators, so each setter's exact width decides where later fields
    ''' start. An unset field is Nothing and adds nothing. The Trim call on aAliquotaIPI throws
    ''' NullReferenceException when AliquotaIPI was never set.
    ''' </summary>
    Private Function fnToString() As String
        Try
            Return aTipo & aCNPJ & aModelo & aSerie & aNumero & aCFOP & aCST & aNumItem & aCodProduto & aTipoOperacao & aCNPJCons & aAliquotaIPI.Trim & aChassi & aBrancos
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
                If Value.Trim = "" Then Value = "0"
                ' Same path as CNPJ in the type-55 record: blank input becomes fourteen zeros, the
                ' value must parse as a number in the current culture, and "123" is stored as
                ' "00000000000123".
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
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

    Public Property Modelo() As String
        Get
            Return aModelo
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' The "00" pattern left-fills a single digit, e.g. "1" becomes "01"; a number of
                ' three or more digits keeps its first two.
                Value = Format(CDbl(Value.Replace(".", ",")), "00")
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
                ' Series is text: dots and commas are dropped and other characters kept, and a
                ' short value is space-padded on the right, so "1" becomes "1" plus two spaces.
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

    Public Property Numero() As String
        Get
            Return aNumero
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Six zero-filled digits: "42" becomes "000042"; a longer number keeps its leading
                ' six characters.
                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0")
                End If
                aNumero = Value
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
                ' Four zero-filled digits, e.g. "102" becomes "0102".
                Value = Format(CDbl(Value.Replace(".", ",")), "0000")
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

    Public Property CST() As String
        Get
            Return aCST
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Three zero-filled digits, e.g. "60" becomes "060" and blank input gives "000".
                Value = Format(CDbl(Value.Replace(".", ",")), "000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3, "0")
                End If
                aCST = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property NumItem() As String
        Get
            Return aNumItem
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Item number in three zero-filled digits: "1" becomes "001".
                Value = Format(CDbl(Value.Replace(".", ",")), "000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3, "0")
                End If
                aNumItem = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property CodProduto() As String
        Get
            Return aCodProduto
        End Get
        Set(ByVal Value As String)
            Try
                ' The product code is text, kept left-aligned and space-padded to 14, unlike the
                ' zero-filled numeric fields; a Nothing value throws on Replace.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If
                aCodProduto = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property TipoOperacao() As String
        Get
            Return aTipoOperacao
        End Get
        Set(ByVal Value As String)
            Try
                ' Keeps only the first character; an empty string is padded to a single space.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1)
                End If
                aTipoOperacao = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property CNPJCons() As String
        Get
            Return aCNPJCons
        End Get
        Set(ByVal Value As String)
            Try
                ' Same numeric path as CNPJ: 14 zero-filled digits, all zeros when blank.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If
                aCNPJCons = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property AliquotaIPI() As String
        Get
            Return aAliquotaIPI
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Either a comma or a dot is read as the decimal point under the invariant
                ' culture. Once the separator is removed, the "00.00" pattern leaves four digits
                ' with two implied decimals, e.g. "12,5" becomes "12.50" and then "1250". A rate
                ' of 100 or more formats to five digits and keeps its first four, so 100 becomes
                ' "1000".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0")
                End If
                aAliquotaIPI = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Chassi() As String
        Get
            Return aChassi
        End Get
        Set(ByVal Value As String)
            Try
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 17 Then
                    Value = Value.Substring(0, 17)
                ElseIf Value.Length < 17 Then
                    ' Only 17 characters are kept, cut or space-padded.
                    Value = Value.PadRight(17)
                End If
                aChassi = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Brancos() As String
        Get
            Return aBrancos
        End Get
        Set(ByVal Value As String)
            ' Filler field: any text is cut or space-padded to 39, so setting an empty string
            ' yields 39 spaces.
            Try
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 39 Then
                    Value = Value.Substring(0, 39)
                ElseIf Value.Length < 39 Then
                    Value = Value.PadRight(39)
                End If
                aBrancos = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' A property, not an override, so the record line comes back only through a reference typed as
    ''' basRegistro_56; through Object the inherited ToString runs.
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
#End Region
End Class
