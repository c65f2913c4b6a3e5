''' <summary>
''' Type 11 record, the company's address and contact: "11", street 34, number 5, complement 22,
''' district 15, CEP 8, contact name 28, telephone 12: 126 characters. Numeric fields keep their digits,
''' zero-filled on the left; text fields are upper-cased and filled with spaces on the right; longer values
''' keep their first characters.
''' </summary>
Friend Class basRegistro_11

    ''' <summary>
    ''' Fixed at "11"; the other fields start empty, so the line reaches its full width only after
    ''' every setter has run.
    ''' </summary>
    Private aTipo As String = "11"
    Private aLogradouro As String = ""
    Private aNumero As String = ""
    Private aComplemento As String = ""
    Private aBairro As String = ""
    Private aCEP As String = ""
    Private aNomeContato As String = ""
    Private aTelefone As String = ""

    ''' <summary>
    ''' Uses the same digit rule as record 10: non-digits are dropped, then the value is cut or
    ''' zero-padded on the left.
    ''' </summary>
    Private Function fnNumero(ByVal value As String, ByVal p_intTamanho As Integer) As String
        value = New String((value & "").Where(Function(c) Char.IsDigit(c)).ToArray)
        If value.Length > p_intTamanho Then Return value.Substring(0, p_intTamanho)
        Return value.PadLeft(p_intTamanho, "0"c)
    End Function

    ''' <summary>
    ''' Trims and upper-cases, then cuts the value or pads it with spaces on the right to the given
    ''' width.
    ''' </summary>
    Private Function fnTexto(ByVal value As String, ByVal p_intTamanho As Integer) As String
        value = (value & "").Trim.ToUpper
        If value.Length > p_intTamanho Then Return value.Substring(0, p_intTamanho)
        Return value.PadRight(p_intTamanho)
    End Function

    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    Public Property Logradouro() As String
        Get
            Return aLogradouro
        End Get
        Set(ByVal value As String)
            ' A street longer than 34 characters keeps its first 34, so the text never spills into
            ' the number field that follows.
            aLogradouro = fnTexto(value, 34)
        End Set
    End Property

    Public Property Numero() As String
        Get
            Return aNumero
        End Get
        Set(ByVal value As String)
            ' A number with no digits, such as "S/N", becomes "00000".
            aNumero = fnNumero(value, 5)
        End Set
    End Property

    Public Property Complemento() As String
        Get
            Return aComplemento
        End Get
        Set(ByVal value As String)
            aComplemento = fnTexto(value, 22)
        End Set
    End Property

    Public Property Bairro() As String
        Get
            Return aBairro
        End Get
        Set(ByVal value As String)
            aBairro = fnTexto(value, 15)
        End Set
    End Property

    Public Property CEP() As String
        Get
            Return aCEP
        End Get
        Set(ByVal value As String)
            ' "12345-678" becomes "12345678", and a shorter value is zero-filled on the left.
            aCEP = fnNumero(value, 8)
        End Set
    End Property

    Public Property NomeContato() As String
        Get
            Return aNomeContato
        End Get
        Set(ByVal value As String)
            aNomeContato = fnTexto(value, 28)
        End Set
    End Property

    Public Property Telefone() As String
        Get
            Return aTelefone
        End Get
        Set(ByVal value As String)
            ' A value longer than twelve digits loses its trailing digits.
            aTelefone = fnNumero(value, 12)
        End Set
    End Property

    ''' <summary>
    ''' This hides Object.ToString by name, so it must be called through a basRegistro_11 reference
    ''' to get the concatenated record.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            Return aTipo & aLogradouro & aNumero & aComplemento & aBairro & aCEP & aNomeContato & aTelefone
        End Get
    End Property

End Class
