''' <summary>
''' Carries the data for an item linked to an imported line, each value exposed through a get/set
''' property: codes, description, unit, group, package quantity, a tax situation number, ICMS, PIS
''' and COFINS CST codes, two ICMS codes and a reference code. The constructor sets text to empty
''' and numbers to 0, except strCSTICMS, which receives 0 and so holds "0" by implicit conversion.
''' QuantidadeDaEmbalagem is typed Object but stored in a Double, so assigning text such as "abc"
''' throws. Clone copies every backing field; CodigoFornecedor has none and stays 0 in the copy.
''' </summary>
Public Class clsItemAssociado
    Private sCodigo As String
    Private sDescricao As String
    Private sUnidade As String
    Private sCodigoMaterial As String
    Private sGrupo As String
    Private dQuantidadeEmbalagem As Double
    Private intSittrib As Integer
    Private strCSTICMS As String
    Private intCodICMS As Integer
    Private intCodICMSS As Integer
    Private strCSTPIS As String
    Private strCSTCOFINS As String
    Private strCodRef As String
    Public Sub New()
        Try
            sCodigo = ""
            sDescricao = ""
            sUnidade = ""
            sCodigoMaterial = ""
            sGrupo = ""
            dQuantidadeEmbalagem = 0
            intSittrib = 0

            strCSTICMS = 0
            intCodICMS = 0
            intCodICMSS = 0

            strCSTCOFINS = ""
            strCSTPIS = ""

            strCodRef = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function Clone() As clsItemAssociado
        Try
            Return New clsItemAssociado() With {.Codigo = sCodigo, .Descricao = sDescricao, .Unidade = sUnidade, .CodigoMaterial = sCodigoMaterial, .Grupo = sGrupo, .QuantidadeDaEmbalagem = dQuantidadeEmbalagem, .SitTrib = intSittrib,
                .CSTICMS = strCSTICMS, .CodICMS = intCodICMS, .CodICMSS = intCodICMSS, .CSTPIS = strCSTPIS, .CSTCOFINS = strCSTCOFINS, .CodRef = strCodRef}
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property Codigo() As String
        Get
            Return sCodigo
        End Get
        Set(ByVal value As String)
            sCodigo = value
        End Set
    End Property
    Public Property CodigoMaterial() As String
        Get
            Return sCodigoMaterial
        End Get
        Set(ByVal value As String)
            sCodigoMaterial = value
        End Set
    End Property
    ''' <summary>The supplier (TBMATFO.CODFORN) whose item code the association came from.</summary>
    Public Property CodigoFornecedor As Integer
    Public Property Descricao() As String
        Get
            Return sDescricao
        End Get
        Set(ByVal value As String)
            sDescricao = value
        End Set
    End Property
    Public Property Unidade() As String
        Get
            Return sUnidade
        End Get
        Set(ByVal value As String)
            sUnidade = value
        End Set
    End Property
    Public Property Grupo() As String
        Get
            Return sGrupo
        End Get
        Set(ByVal value As String)
            sGrupo = value
        End Set
    End Property
    Public Property QuantidadeDaEmbalagem() As Object
        Get
            Return dQuantidadeEmbalagem
        End Get
        Set(ByVal value As Object)
            dQuantidadeEmbalagem = value
        End Set
    End Property
    Public Property SitTrib() As Integer
        Get
            Return intSittrib
        End Get
        Set(ByVal value As Integer)
            intSittrib = value
        End Set
    End Property
    Public Property CSTICMS() As String
        Get
            Return strCSTICMS
        End Get
        Set(ByVal value As String)
            strCSTICMS = value
        End Set
    End Property
    Public Property CodICMS() As Integer
        Get
            Return intCodICMS
        End Get
        Set(ByVal value As Integer)
            intCodICMS = value
        End Set
    End Property
    Public Property CodICMSS() As Integer
        Get
            Return intCodICMSS
        End Get
        Set(ByVal value As Integer)
            intCodICMSS = value
        End Set
    End Property
    Public Property CSTPIS() As String
        Get
            Return strCSTPIS
        End Get
        Set(ByVal value As String)
            strCSTPIS = value
        End Set
    End Property
    Public Property CSTCOFINS() As String
        Get
            Return strCSTCOFINS
        End Get
        Set(ByVal value As String)
            strCSTCOFINS = value
        End Set
    End Property
    Public Property CodRef() As String
        Get
            Return strCodRef
        End Get
        Set(ByVal value As String)
            strCodRef = value
        End Set
    End Property
End Class
