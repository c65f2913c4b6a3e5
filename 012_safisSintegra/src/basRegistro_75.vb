' Builds one fixed-width type 75 record line. Setters turn dates, codes, text and tax figures into
' fields of fixed width, and ToString joins them in column order through fnToString. Dates are
' zero-padded numbers, codes and descriptions are text, and the four tax fields are parsed with
' the invariant culture and stored as digits with two implied decimals. The four tax fields must
' be set before ToString, since they are trimmed there; other unset fields drop out and shift the
' later columns.
Imports System.Math
Imports Microsoft.VisualBasic

Friend Class basRegistro_75
    ''' <summary>
    ''' Each field stores its formatted text; aTipo is the only one filled before a setter runs.
    ''' </summary>
    Private aTipo As String
    Private aDataInicial As String
    Private aDataFinal As String
    Private aCodProduto As String
    Private aCodNCM As String
    Private aDescricao As String
    Private aUnidade As String
    Private aAliquotaIPI As String
    Private aAliquotaICMS As String
    Private aRedBaseCalculoICMS As String
    Private aBaseICMSS As String

    Private sDescricao As String = "CODIGO DE PRODUTO OU SERVICO"

    '/// Construtor - Cria um objeto da classe - Tipo de Registro 75
    Public Sub New()
        Try
            aTipo = "75"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '/// Irá retornar o conteúdo do Registro - Tipo de Registro 75
    Private Function fnToString() As String
        Try
            ' Widths 2+8+8+14+8+53+6+5+4+5+13 make a 126-character line when every field is set,
            ' with no filler field. Trim on any of the four tax fields throws if that field was
            ' never set.
            Return aTipo & aDataInicial & aDataFinal & aCodProduto & aCodNCM & aDescricao & aUnidade & aAliquotaIPI.Trim & aAliquotaICMS.Trim & aRedBaseCalculoICMS.Trim & aBaseICMSS.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '/// *Tipo do Registro - 75)
    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    '/// *Data Inicial
    Public Property DataInicial() As String
        Get
            Return aDataInicial
        End Get

        Set(Value As String)
            Try

                ' Eight-digit numeric date: blank gives "00000000" and "1234" gives "00001234".
                ' Slashes or other separators make CDbl throw.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If

                aDataInicial = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Data Final
    Public Property DataFinal() As String
        Get
            Return aDataFinal
        End Get

        Set(Value As String)
            Try

                ' Same eight-digit rule as DataInicial.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If

                aDataFinal = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Código do Produto ou Serviço
    Public Property CodProduto() As String
        Get
            Return aCodProduto
        End Get

        Set(Value As String)
            Try
                ' The product code is kept as text but padded on the left with zeros, so "123"
                ' becomes "00000000000123". Longer codes keep their first 14 characters.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadLeft(14, "0")
                End If

                aCodProduto = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Código NCM
    Public Property CodNCM() As String
        Get
            Return aCodNCM
        End Get

        Set(Value As String)

            Try
                ' Dots are removed, so "1234.56.78" becomes "12345678". Shorter codes get trailing
                ' spaces.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8)
                End If

                aCodNCM = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Descrição do Produto ou Serviço
    Public Property Descricao() As String
        Get
            Return aDescricao
        End Get

        Set(Value As String)

            Try

                ' The description keeps every character, including commas and dots, and is cut or
                ' space-padded to 53.
                If Value.Length > 53 Then
                    Value = Value.Substring(0, 53)
                ElseIf Value.Length < 53 Then
                    Value = Value.PadRight(53)
                End If

                aDescricao = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Unidade
    Public Property Unidade() As String
        Get
            Return aUnidade
        End Get

        Set(Value As String)
            Try

                ' Unit text of width 6, with commas and dots removed and trailing spaces added.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6)
                End If

                aUnidade = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Alíquota IPI
    Public Property AliquotaIPI() As String
        Get
            Return aAliquotaIPI
        End Get

        Set(Value As String)
            Try

                ' Blank becomes zero.
                If Value.Trim = "" Then Value = "0"
                ' Commas become dots, then the value is parsed with the invariant culture. The
                ' "000.00" mask yields at least five digits once the decimal mark is removed, so
                ' 12 becomes "01200" and "7,5" becomes "00750".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                ' Results longer than five digits, which come from rates of 1000 or more, are cut
                ' to their first five.
                If Value.Length > 5 Then
                    Value = Value.Substring(0, 5)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(5, "0")
                End If

                aAliquotaIPI = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Alíquota ICMS
    Public Property AliquotaICMS() As String
        Get
            Return aAliquotaICMS
        End Get

        Set(Value As String)
            Try

                If Value.Trim = "" Then Value = "0"
                ' Four digits with two implied decimals: 18 becomes "1800" and "7,5" becomes
                ' "0750". A rate of 100 or more gives five digits and loses its last one in the
                ' cut, so 100 is stored as "1000".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0")
                End If

                aAliquotaICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Redução Base de Cálculo do ICMS
    Public Property RedBaseCalculoICMS() As String
        Get
            Return aRedBaseCalculoICMS
        End Get

        Set(Value As String)
            Try

                If Value.Trim = "" Then Value = "0"
                ' Same five-digit mask as AliquotaIPI: "33,33" becomes "03333".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 5 Then
                    Value = Value.Substring(0, 5)
                ElseIf Value.Length < 5 Then
                    Value = Value.PadRight(5, "0")
                End If

                aRedBaseCalculoICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set

    End Property

    '/// *Base de Cálculo ICMS
    Public Property BaseICMSS() As String
        Get
            Return aBaseICMSS
        End Get

        Set(Value As String)
            Try

                If Value.Trim = "" Then Value = "0"
                ' Thirteen digits with two implied decimals, like ValProduto in type 74: 1500
                ' becomes "0000000150000".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadLeft(13, "0")
                End If

                aBaseICMSS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ' /// Irá retornar todo o Registro - Tipo 75
    Public ReadOnly Property ToString() As String
        Get
            Try
                ' Returns the full line assembled by fnToString.
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property
End Class
