''' <summary>
''' One company of the register (table TBPAR, one row per EMPRESA). Text columns come trimmed of
''' nothing: callers trim where they need to.
''' </summary>
Public Class basEmpresa

#Region "Atributos"
    ''' <summary>
    ''' Each text field starts as "", so a record built with New(), or from a row without that
    ''' column, reads "" until it is set.
    ''' </summary>
    Private intEmpresa As Integer
    Private strRazsocial As String = ""
    Private strNomefant As String = ""
    Private strCgc As String = ""
    Private strInscestad As String = ""
    Private strInscmun As String = ""
    Private strEndereco As String = ""
    Private strNumero As String = ""
    Private strComplemento As String = ""
    Private strBairro As String = ""
    Private strCidade As String = ""
    Private strCodcidade As String = ""
    Private strUf As String = ""
    Private strCep As String = ""
    Private strDdd1 As String = ""
    Private strTelefone1 As String = ""
    Private strSimples As String = ""
    Private strCodcnae As String = ""
    Private strMultiploEstoque As String = ""
    ''' <summary>
    ''' All these fields are filled only by the DataRow constructor or, for the first four, by their
    ''' property setters.
    ''' </summary>
    Private strCSCNFCE As String = ""
#End Region

#Region "Método Construtor"
    ''' <summary>
    ''' An empty record: Empresa is 0 and each text property reads "".
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills the record from a TBPAR row. A column the row doesn't hold leaves its property empty.
    ''' </summary>
    Friend Sub New(p_drwRegistro As DataRow)
        Try
            ' EMPRESA is read directly, not through fnCampo, so a row without that column or with
            ' a DBNull in it raises. It is the one column the record requires.
            intEmpresa = CInt(p_drwRegistro.Item("EMPRESA"))
            ' Every text column goes through fnCampo, so a query that selects only some TBPAR
            ' columns still builds a record, with the rest left "".
            strRazsocial = fnCampo(p_drwRegistro, "RAZSOCIAL")
            strNomefant = fnCampo(p_drwRegistro, "NOMEFANT")
            strCgc = fnCampo(p_drwRegistro, "CGC")
            strInscestad = fnCampo(p_drwRegistro, "INSCESTAD")
            strInscmun = fnCampo(p_drwRegistro, "INSCMUN")
            strEndereco = fnCampo(p_drwRegistro, "ENDERECO")
            strNumero = fnCampo(p_drwRegistro, "NUMERO")
            strComplemento = fnCampo(p_drwRegistro, "COMPLEMENTO")
            strBairro = fnCampo(p_drwRegistro, "BAIRRO")
            strCidade = fnCampo(p_drwRegistro, "CIDADE")
            strCodcidade = fnCampo(p_drwRegistro, "CODCIDADE")
            strUf = fnCampo(p_drwRegistro, "UF")
            strCep = fnCampo(p_drwRegistro, "CEP")
            strDdd1 = fnCampo(p_drwRegistro, "DDD1")
            strTelefone1 = fnCampo(p_drwRegistro, "TELEFONE1")
            strSimples = fnCampo(p_drwRegistro, "SIMPLES")
            strCodcnae = fnCampo(p_drwRegistro, "CODCNAE")
            strMultiploEstoque = fnCampo(p_drwRegistro, "MULTIPLOESTOQUE")
            ' No text value is trimmed; padding from the database is kept, and frmCapturaEmpresa
            ' trims Razsocial itself.
            strCSCNFCE = fnCampo(p_drwRegistro, "CSCNFCE")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Gives "" when the row's table lacks the column, and also when the value is DBNull, since
    ''' DBNull.ToString is "". Otherwise it gives the value's text as it is.
    ''' </summary>
    Private Shared Function fnCampo(p_drwRegistro As DataRow, p_strColuna As String) As String
        If Not p_drwRegistro.Table.Columns.Contains(p_strColuna) Then Return ""
        Return p_drwRegistro.Item(p_strColuna).ToString
    End Function
#End Region

#Region "Atributos Públicos"
    ''' <summary>
    ''' Only Empresa, Razsocial, Nomefant and Cgc have setters; code outside the class can change
    ''' just these four.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property
    ''' <summary>
    ''' Display code trims this value itself, because the row's text arrives untrimmed.
    ''' </summary>
    Public Property Razsocial As String
        Get
            Return strRazsocial
        End Get
        Set(value As String)
            strRazsocial = value
        End Set
    End Property
    Public Property Nomefant As String
        Get
            Return strNomefant
        End Get
        Set(value As String)
            strNomefant = value
        End Set
    End Property
    Public Property Cgc As String
        Get
            Return strCgc
        End Get
        Set(value As String)
            strCgc = value
        End Set
    End Property
    ''' <summary>
    ''' From here on each property is read-only, so a record made with New() keeps these values ""
    ''' for good.
    ''' </summary>
    Public ReadOnly Property Inscestad As String
        Get
            Return strInscestad
        End Get
    End Property
    Public ReadOnly Property Inscmun As String
        Get
            Return strInscmun
        End Get
    End Property
    Public ReadOnly Property Endereco As String
        Get
            Return strEndereco
        End Get
    End Property
    Public ReadOnly Property Numero As String
        Get
            Return strNumero
        End Get
    End Property
    Public ReadOnly Property Complemento As String
        Get
            Return strComplemento
        End Get
    End Property
    Public ReadOnly Property Bairro As String
        Get
            Return strBairro
        End Get
    End Property
    Public ReadOnly Property Cidade As String
        Get
            Return strCidade
        End Get
    End Property
    Public ReadOnly Property Codcidade As String
        Get
            Return strCodcidade
        End Get
    End Property
    Public ReadOnly Property Uf As String
        Get
            Return strUf
        End Get
    End Property
    Public ReadOnly Property Cep As String
        Get
            Return strCep
        End Get
    End Property
    Public ReadOnly Property Ddd1 As String
        Get
            Return strDdd1
        End Get
    End Property
    Public ReadOnly Property Telefone1 As String
        Get
            Return strTelefone1
        End Get
    End Property
    Public ReadOnly Property Simples As String
        Get
            Return strSimples
        End Get
    End Property
    Public ReadOnly Property Codcnae As String
        Get
            Return strCodcnae
        End Get
    End Property
    Public ReadOnly Property MultiploEstoque As String
        Get
            Return strMultiploEstoque
        End Get
    End Property
    ''' <summary>
    ''' Like the other read-only properties, this is "" when the query that built the record did not
    ''' select the column.
    ''' </summary>
    Public ReadOnly Property CSCNFCE As String
        Get
            Return strCSCNFCE
        End Get
    End Property
#End Region

End Class
