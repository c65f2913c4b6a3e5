' Builds one fixed-width type 74 record line. Each setter turns its input into a padded field, and
' ToString concatenates the stored fields in column order through fnToString. Date, quantity,
' value, possession code and CNPJ are parsed as numbers and zero-padded, with quantity and value
' carrying implied decimals. Product code, registration and UF are text padded with spaces.
' Quantidade, ValProduto and CodPosse must be set before ToString because their fields are trimmed
' there; any other unset field simply drops out and shifts the columns after it.
Imports System.Math
Imports Microsoft.VisualBasic

Friend Class basRegistro_74
    ''' <summary>
    ''' Fields hold the formatted fixed-width text; only aTipo has a value before any setter runs.
    ''' </summary>
    Private aTipo As String
    Private aDataInventario As String
    Private aCodProduto As String
    Private aQuantidade As String
    Private aValProduto As String
    Private aCodPosse As String
    Private aCNPJprop As String
    Private aInscEstProp As String
    Private aUFprop As String
    Private aBrancos As String

    Private sDescricao As String = "REGISTRO DE INVENTARIO"

    '/// Construtor - Cria um objeto da classe - Tipo de Registro 74
    Public Sub New()
        Try
            aTipo = "74"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '/// Irá retornar o conteúdo do Registro - Tipo de Registro 74
    Private Function fnToString() As String
        Try
            ' Column widths 2+8+14+13+13+1+14+14+2+45 give a 126-character line when all fields
            ' are set. Trim on aQuantidade, aValProduto or aCodPosse throws if that field is still
            ' Nothing.
            Return aTipo & aDataInventario & aCodProduto & aQuantidade.Trim & aValProduto.Trim & aCodPosse.Trim & aCNPJprop & aInscEstProp & aUFprop & aBrancos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '/// *Tipo do Registro - 74)
    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    '/// *Data do Inventário
    Public Property DataInventario() As String
        Get
            Return aDataInventario
        End Get

        Set(Value As String)
            Try

                ' Eight-digit numeric date field: blank becomes "00000000" and "1234" becomes
                ' "00001234". Separators such as slashes make CDbl throw.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0")
                End If

                aDataInventario = Value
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
                ' The product code stays text and is padded with spaces on the right, so "123"
                ' becomes "123" followed by eleven spaces. The type 75 record pads its product
                ' code with leading zeros instead.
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

    '/// *Quantidade
    Public Property Quantidade() As String
        Get
            Return aQuantidade
        End Get

        Set(Value As String)
            Try


                ' Blank becomes zero.
                If Value.Trim = "" Then Value = "0"
                ' Commas become dots and the value is parsed with the invariant culture. The mask
                ' keeps three decimals, and once the decimal mark is removed the field holds 13
                ' digits with three implied decimals, so "2,5" becomes "0000000002500".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                ' Quantities of ten billion or more produce extra digits, and the cut keeps the
                ' leftmost 13.
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0")
                End If

                aQuantidade = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Valor do Produto
    Public Property ValProduto() As String
        Get
            Return aValProduto
        End Get

        Set(Value As String)
            Try
                If Value.Trim = "" Then Value = "0"
                ' Same parsing as Quantidade but with two decimals: "1234.5" becomes
                ' "0000000123450".
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0")
                End If

                aValProduto = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Código da Posse
    Public Property CodPosse() As String
        Get
            Return aCodPosse
        End Get

        Set(Value As String)
            Try

                ' Single-digit numeric code: blank gives "0", and a two-digit number such as 12
                ' keeps only its first digit, "1".
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "0")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1, "0")
                End If

                aCodPosse = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *Código Proprietário
    Public Property CNPJprop() As String
        Get
            Return aCNPJprop
        End Get

        Set(Value As String)
            Try

                ' Fourteen-digit numeric rule: blank gives fourteen zeros, and punctuation other
                ' than dots or commas makes CDbl throw.
                If Value.Trim = "" Then Value = "0"
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If

                aCNPJprop = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *InscEstProp
    Public Property InscEstProp() As String
        Get
            Return aInscEstProp
        End Get

        Set(Value As String)
            Try

                ' Text field of width 14 with commas and dots removed and spaces padded on the
                ' right. Unlike the registrations in type 71, it is not upper-cased.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If

                aInscEstProp = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '/// *UFProp
    Public Property UFprop() As String
        Get
            Return aUFprop
        End Get
        Set(Value As String)
            Try
                ' Only the length is adjusted here: commas and dots are kept, and the text is cut
                ' to two characters or padded with spaces.
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If

                aUFprop = Value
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

                ' Filler of 45 characters. Setting an empty string yields 45 spaces, which bring
                ' the line to its full width.
                If Value.Length > 45 Then
                    Value = Value.Substring(0, 45)
                ElseIf Value.Length < 45 Then
                    Value = Value.PadRight(45)
                End If

                aBrancos = Value

            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ' /// Irá retornar todo o Registro - Tipo 74
    Public ReadOnly Property ToString() As String
        Get
            Try
                ' Returns the complete line from fnToString, including any exception it raises for
                ' an unset trimmed field.
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property
End Class
