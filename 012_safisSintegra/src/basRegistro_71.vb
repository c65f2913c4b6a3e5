' Builds one fixed-width type 71 record line from its parts. Each property setter turns its input
' into a field of fixed width and stores the padded text, and ToString joins the stored fields in
' a fixed order through fnToString. Numeric fields are parsed, rounded and zero-padded, with
' decimals kept as implied digits. Text fields lose their commas and dots and are cut or
' space-padded to width. The setters can run in any order, but every field should be set before
' ToString: an unset field adds nothing and shifts the columns after it, and an unset
' ValTotNotaCarga makes the call fail.
Imports System.Math
Imports Microsoft.VisualBasic

Friend Class basRegistro_71
    ''' <summary>
    ''' Each field holds text already cut or padded to its record width by its setter. All of them
    ''' stay Nothing until set, except aTipo, which the constructor fills.
    ''' </summary>
    Private aTipo As String
    Private aCNPJ As String
    Private aInscEst As String
    Private aData As String
    Private aUF As String
    Private aModelo As String
    Private aSerie As String
    Private aSubserie As String
    Private aNumNf As String
    Private aUFDestinatario As String
    Private aCNPJDestinatario As String
    Private aInscEstDestinatario As String
    Private aDataEmissaoCarga As String
    Private aModeloNotaCarga As String
    Private aSerieNotaCarga As String
    Private aNumeroNotaCarga As String
    Private aValTotNotaCarga As String
    Private aBrancos As String

    Private sDescricao As String = "Informacoes da Carga Transportada para conhecimentos de transporte"

    '/// Construtor - Cria um objeto da classe - Tipo de Registro 71
    Public Sub New()
        Try
            ' The record type code is fixed at construction and Tipo has no setter, so every
            ' instance emits "71" as its first two characters.
            aTipo = "71"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '/// Irá retornar o conteúdo do Registro - Tipo de Registro 71
    Private Function fnToString() As String
        Try
            ' Joins the fields in record column order. With every field set, the widths add up to
            ' 128 characters (2+14+14+8+2+2+3+2+6+2+14+14+8+2+3+6+14+12). An unset field
            ' concatenates as an empty string and shifts later columns left, while
            ' aValTotNotaCarga.Trim throws if ValTotNotaCarga was never set.
            Return aTipo &
                   aCNPJ &
                   aInscEst &
                   aData &
                   aUF &
                   aModelo &
                   aSerie &
                   aSubserie &
                   aNumNf &
                   aUFDestinatario &
                   aCNPJDestinatario &
                   aInscEstDestinatario &
                   aDataEmissaoCarga &
                   aModeloNotaCarga &
                   aSerieNotaCarga &
                   aNumeroNotaCarga &
                   aValTotNotaCarga.Trim &
                   aBrancos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '/// *Tipo do Registro - 71
    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    '/// *CNPJ
    Public Property CNPJ() As String
        Get
            Return aCNPJ
        End Get

        Set(Value As String)
            Try

                ' Blank input becomes zero, so an empty CNPJ is stored as fourteen zeros.
                If Value.Trim = "" Then Value = "0"
                ' Dots are turned into commas before CDbl, which parses with the current culture's
                ' separators. The all-zero mask then rounds away any fraction and left-pads to 14
                ' digits, so "123" becomes "00000000000123". Input containing slashes, dashes or
                ' letters makes CDbl throw, and the exception goes back to the caller.
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                ' A number with more than 14 digits keeps only its leftmost 14. The right-padding
                ' with zeros only acts on results shorter than the mask.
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

    '/// *Inscrição Estadual
    Public Property InscEst() As String
        Get
            Return aInscEst
        End Get

        Set(ByVal Value As String)
            Try

                ' This value is not parsed. Only commas and dots are dropped, so other characters
                ' such as slashes or dashes stay, and the result is cut to 14 or padded with
                ' spaces on the right.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If

                ' Upper-casing happens after padding, so letters are stored in capitals and the
                ' width stays 14.
                aInscEst = Value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Data
    Public Property Data() As String
        Get
            Return aData
        End Get

        Set(Value As String)
            Try

                ' Same numeric path as CNPJ with an 8-digit mask: "1234" becomes "00001234" and
                ' blank becomes "00000000". A value with separators such as slashes throws in
                ' CDbl.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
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

    '/// *UF
    Public Property UF() As String
        Get
            Return aUF
        End Get

        Set(Value As String)

            Try
                ' Only commas and dots are stripped, and the text is forced to two characters: "S"
                ' becomes "S " and longer text keeps its first two characters. No upper-casing is
                ' done here.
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

    '/// *Modelo
    Public Property Modelo() As String
        Get
            Return aModelo
        End Get

        Set(Value As String)
            Try
                ' Numeric with a two-digit mask, so 1 becomes "01". A value of 100 or more gives
                ' three digits and the cut keeps the first two, so "100" becomes "10".
                If Value.Trim = "" Then Value = "0"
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

    '/// *Série
    Public Property Serie() As String
        Get
            Return aSerie
        End Get

        Set(Value As String)
            Try
                ' Free text of width 3, padded with spaces on the right, so "1" becomes "1  "
                ' rather than "001".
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

    '/// *Subsérie
    Public Property Subserie() As String
        Get
            Return aSubserie
        End Get

        Set(Value As String)
            Try

                ' Same text rule as Serie, with width 2.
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

    '/// *Num NF
    Public Property NumNf() As String
        Get
            Return aNumNf
        End Get

        Set(Value As String)
            Try
                ' Blank becomes zero, and longer input is reduced to its last six characters
                ' before parsing. So "1234567" is stored as "234567" and "42" as "000042".
                If Value.Trim = "" Then Value = "0"
                If Value.Trim.Length > 6 Then Value = Value.Trim.Substring(Value.Trim.Length - 6)

                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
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

    '/// *UF Destinatário
    Public Property UFDestinatario() As String
        Get
            Return aUFDestinatario
        End Get

        Set(Value As String)

            Try
                ' Follows the same two-character text rule as UF.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If

                aUFDestinatario = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *CNPJ Destinatário
    Public Property CNPJDestinatario() As String
        Get
            Return aCNPJDestinatario
        End Get

        Set(Value As String)
            Try
                ' Same 14-digit numeric rule as CNPJ: blank gives fourteen zeros and any
                ' non-numeric character other than a dot or comma throws.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If

                aCNPJDestinatario = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *InscEstadual Destinatário
    Public Property InscEstDestinatario() As String
        Get
            Return aInscEstDestinatario
        End Get

        Set(Value As String)

            Try

                ' Same text rule as InscEst: commas and dots are removed, the text is cut or
                ' space-padded to 14, then upper-cased.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If

                aInscEstDestinatario = Value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Data Emissão da Nota
    Public Property DataEmissaoCarga() As String
        Get
            Return aDataEmissaoCarga
        End Get

        Set(Value As String)

            Try
                ' Same eight-digit numeric rule as Data.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If

                aDataEmissaoCarga = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set

    End Property

    '/// *Modelo da Nota de Carga
    Public Property ModeloNotaCarga() As String
        Get
            Return aModeloNotaCarga
        End Get

        Set(Value As String)
            Try
                ' Unlike Modelo, this field is treated as text: "1" is stored as "1 " with a
                ' trailing space, not as "01".
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If

                aModeloNotaCarga = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Série da Nota de Carga
    Public Property SerieNotaCarga() As String
        Get
            Return aSerieNotaCarga
        End Get

        Set(Value As String)
            Try

                ' Text of width 3 padded with trailing spaces, like Serie.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3)
                End If

                aSerieNotaCarga = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Número da Nota de Carga
    Public Property NumeroNotaCarga() As String
        Get
            Return aNumeroNotaCarga
        End Get

        Set(Value As String)
            Try

                ' Six-digit numeric rule like NumNf, but without the keep-last-six step. A
                ' seven-digit number is formatted to seven digits and the cut keeps the first six,
                ' so "1234567" becomes "123456".
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0")
                End If

                aNumeroNotaCarga = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Valor Total da Nota de Carga
    Public Property ValTotNotaCarga() As String
        Get
            Return aValTotNotaCarga
        End Get

        Set(Value As String)
            Try

                ' Blank becomes zero, so an empty value is stored as fourteen zeros.
                If Value.Trim = "" Then Value = "0"
                ' Commas become dots and the text is parsed with the invariant culture, so
                ' "1234,56" and "1234.56" both give 1234.56, while "1.234,56" fails to parse and
                ' throws. The mask rounds to two decimals and pads to twelve integer digits.
                ' Format writes the current culture's decimal mark, which is why both separators
                ' are removed next, leaving 14 digits with two implied decimals, e.g.
                ' "00000000123456".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                ' Values of a trillion or more give extra integer digits, and the cut keeps the
                ' leftmost 14, dropping the rightmost digits.
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If

                aValTotNotaCarga = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// Brancos: caracteres em branco
    Public Property Brancos() As String
        Get
            Return aBrancos
        End Get

        Set(Value As String)
            Try

                ' Filler of width 12 that accepts any text. Setting it to an empty string produces
                ' twelve spaces; left unset, it adds nothing to the record.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12)
                End If

                aBrancos = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ' /// Irá retornar todo o Registro - Tipo 71
    Public ReadOnly Property ToString() As String
        Get
            ' Returns the whole record line built by fnToString. An exception caused by an unset
            ' ValTotNotaCarga surfaces here.
            Try
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property
End Class
