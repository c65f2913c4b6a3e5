''' <summary>
''' Type 10 record, the master record of the file: "10", CNPJ 14, state registration 14, company name 35,
''' city 30, UF 2, fax 10, start and end dates 8 each (yyyyMMdd), agreement code 1, nature of the operations
''' 1 and purpose 1: 126 characters. Numeric fields keep their digits, zero-filled on the left; text
''' fields are upper-cased and filled with spaces on the right; longer values keep their first characters.
''' </summary>
Friend Class basRegistro_10

    ''' <summary>
    ''' Fixed at "10" and read-only; every other field starts empty, so a property that is never set
    ''' adds nothing to ToString and the record comes out shorter.
    ''' </summary>
    Private aTipo As String = "10"
    Private aCNPJ As String = ""
    Private aInscEst As String = ""
    Private aRazSocial As String = ""
    Private aMunicipio As String = ""
    Private aUF As String = ""
    Private aFax As String = ""
    Private aDataInicial As String = ""
    Private aDataFinal As String = ""
    Private aCodConvenio As String = ""
    Private aCodNop As String = ""
    Private aCodFinalidade As String = ""

    ''' <summary>
    ''' Drops every non-digit, then cuts the value or zero-pads it on the left: "12.345.678/0001-90"
    ''' at width 14 gives "12345678000190", "123" at width 5 gives "00123", and Nothing gives all
    ''' zeros.
    ''' </summary>
    Private Function fnNumero(ByVal value As String, ByVal p_intTamanho As Integer) As String
        value = New String((value & "").Where(Function(c) Char.IsDigit(c)).ToArray)
        If value.Length > p_intTamanho Then Return value.Substring(0, p_intTamanho)
        Return value.PadLeft(p_intTamanho, "0"c)
    End Function

    ''' <summary>
    ''' Trims and upper-cases, then cuts the value or pads it with spaces on the right: " abc " at
    ''' width 5 gives "ABC  ", and Nothing gives only spaces.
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

    Public Property CNPJ() As String
        Get
            Return aCNPJ
        End Get
        Set(ByVal value As String)
            aCNPJ = fnNumero(value, 14)
        End Set
    End Property

    Public Property InscEst() As String
        Get
            Return aInscEst
        End Get
        Set(ByVal value As String)
            ' Punctuation is removed before fnTexto, but letters remain, so a value such as
            ' "isento" becomes "ISENTO" followed by 8 spaces.
            aInscEst = fnTexto((value & "").Replace(".", "").Replace(",", "").Replace("-", "").Replace("/", ""), 14)
        End Set
    End Property

    Public Property RazSocial() As String
        Get
            Return aRazSocial
        End Get
        Set(ByVal value As String)
            aRazSocial = fnTexto(value, 35)
        End Set
    End Property

    Public Property Municipio() As String
        Get
            Return aMunicipio
        End Get
        Set(ByVal value As String)
            aMunicipio = fnTexto(value, 30)
        End Set
    End Property

    Public Property UF() As String
        Get
            Return aUF
        End Get
        Set(ByVal value As String)
            aUF = fnTexto(value, 2)
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return aFax
        End Get
        Set(ByVal value As String)
            ' A 12-digit value keeps only its first 10 digits, so an over-long number loses its
            ' last digits rather than its first.
            aFax = fnNumero(value, 10)
        End Set
    End Property

    Public Property DataInicial() As String
        Get
            Return aDataInicial
        End Get
        Set(ByVal value As String)
            ' Only the digits are kept, in their original order, so the caller must already supply
            ' them as year, month, day to match yyyyMMdd.
            aDataInicial = fnNumero(value, 8)
        End Set
    End Property

    Public Property DataFinal() As String
        Get
            Return aDataFinal
        End Get
        Set(ByVal value As String)
            aDataFinal = fnNumero(value, 8)
        End Set
    End Property

    Public Property CodConvenio() As String
        Get
            Return aCodConvenio
        End Get
        Set(ByVal value As String)
            ' At width 1, an empty value becomes one space and "12" keeps only "1".
            aCodConvenio = fnTexto(value, 1)
        End Set
    End Property

    Public Property CodNop() As String
        Get
            Return aCodNop
        End Get
        Set(ByVal value As String)
            aCodNop = fnTexto(value, 1)
        End Set
    End Property

    Public Property CodFinalidade() As String
        Get
            Return aCodFinalidade
        End Get
        Set(ByVal value As String)
            aCodFinalidade = fnTexto(value, 1)
        End Set
    End Property

    ''' <summary>
    ''' Because this is a property, it hides Object.ToString by name; through an Object reference
    ''' the inherited method runs instead and the record is not produced.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            Return aTipo & aCNPJ & aInscEst & aRazSocial & aMunicipio & aUF & aFax & aDataInicial & aDataFinal & aCodConvenio & aCodNop & aCodFinalidade
        End Get
    End Property

End Class
