' Product-registration Windows Form holding fixed code/label option lists and three constructors
' that prepare its data. Each constructor draws the controls first, then creates a negProduto for
' the given company and user. It then obtains a basProdutoExtendido: empty, expanded from a
' basProduto, or looked up by item code. That product is wrapped in a basProdutoExtendidoTela, and
' units and price types are loaded for the configured company.
Partial Public Class frmCadastro
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"

    ''' <summary>
    ''' Each entry starts with its numeric code and the codes run from 0 in order, so an entry's
    ''' index equals its leading code; for example, index 4 holds "4 - Veículo".
    ''' </summary>
    Dim CONST_NATUREZAPRODUTO As List(Of String) = (New String() {"0 - outros", "1 - Arma", "2 - Combustivel", "3 - Medicamento", "4 - Veículo", "5 - Cigarro", "6 - Bebida Alcoólica", "7 - Recarga Pré-Pago", "8 - Combustível não Derivado de Petróleo"}).ToList()
    Dim CONST_ORIGEMPRODUTO As List(Of String) = (New String() {"0 - Nacional", "1 - Estrangeira, importação direta", "2 - Estrangeira, adquirida no mercado interno", "3 - Nacional, conteúdo de importação Superior a 40%", "4 - Nacional, processos produtivos básicos", "5 - Nacional, conteudo de importação inferior a 40% ", "6 - Estrangeira, direta sem similar nacional", "7 - Estrangeira, interno sem similar", "8 - Nacional, conteúdo de importação superior a 70%"}).ToList()
    Dim CONST_DISPONIBILIDADE As List(Of String) = (New String() {"0 - Ok", "1 - Bloqueado", "2 - Inativo"}).ToList()
    ''' <summary>
    ''' Carries the same codes and labels as the nature list above, but written without spaces
    ''' around the hyphen, so its strings differ from that list's entries.
    ''' </summary>
    Dim CONST_COMISSAOFLEX As List(Of String) = (New String() {"0-outros", "1-arma", "2-combustivel", "3- Medicamento", "4-Veículo", "5-Cigarro", "6-Bebida Alcoólica", "7-Recarga Pré-Pago", "8-Combustível não Derivado de Petróleo"}).ToList()

#End Region

#Region " CONSTRUTORES"

    ''' <summary>
    ''' Opens the form for a new product, so objProduto always starts as an empty
    ''' basProdutoExtendido.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        MyBase.New()
        Try
            'Call que defini a apresentação do Form
            Me.InitializeComponent()
            '----------------------------------------------
            'Addicional ao construtor padrão
            '----------------------------------------------
            objNegocio = New negProduto(p_intEmpresa, p_strUsuario)
            objProduto = New basProdutoExtendido
            ' Units and price types are queried for Configuracao.Config.Empresa, not for
            ' p_intEmpresa, so they follow the configured company even when the argument differs.
            Me.objUnidades = objNegocio.NegocioUnidade.fnConsultaEmpresa(Configuracao.Config.Empresa)
            ' The screen wrapper takes objProduto, so it must be built after objProduto is final;
            ' the other constructors create it only after their Nothing fallback.
            objProdutoTela = New basProdutoExtendidoTela(objProduto)
            Me.objTiposDePreco = objNegocio.NegocioTipoPreco.fnConsultaEmpresa(Configuracao.Config.Empresa)
        Catch ex As Exception
            ' Any failure during setup, including the lookups, goes back to the caller, so no form
            ' instance is returned.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the form for an existing basProduto, expanded into the extended type through the
    ''' business object.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objProduto As basProduto)
        MyBase.New()
        Try
            'Call que defini a apresentação do Form
            Me.InitializeComponent()
            '----------------------------------------------
            'Addicional ao construtor padrão
            '----------------------------------------------
            objNegocio = New negProduto(p_intEmpresa, p_strUsuario)
            objProduto = objNegocio.fnMontaExtendido(p_objProduto)
            ' If the expansion returns Nothing, an empty product is used instead, so the wrapper
            ' below never receives Nothing.
            If objProduto Is Nothing Then objProduto = New basProdutoExtendido
            objProdutoTela = New basProdutoExtendidoTela(objProduto)
            Me.objUnidades = objNegocio.NegocioUnidade.fnConsultaEmpresa(Configuracao.Config.Empresa)
            Me.objTiposDePreco = objNegocio.NegocioTipoPreco.fnConsultaEmpresa(Configuracao.Config.Empresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the form by item code, looked up only within the configured company.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strCoditem As String)
        MyBase.New()
        Try
            'Call que defini a apresentação do Form
            Me.InitializeComponent()
            '----------------------------------------------
            'Addicional ao construtor padrão
            '----------------------------------------------
            Me.objNegocio = New negProduto(p_intEmpresa, p_strUsuario)
            Me.objProduto = Me.objNegocio.fnConsultaItemExtendidoUnicoCodigo(Configuracao.Config.Empresa, p_strCoditem)
            Me.objTiposDePreco = objNegocio.NegocioTipoPreco.fnConsultaEmpresa(Configuracao.Config.Empresa)
            ' An unknown code yields Nothing, which becomes an empty product, so the form opens
            ' blank instead of raising.
            If Me.objProduto Is Nothing Then Me.objProduto = New basProdutoExtendido
            Me.objProdutoTela = New basProdutoExtendidoTela(objProduto)
            Me.objUnidades = objNegocio.NegocioUnidade.fnConsultaEmpresa(Configuracao.Config.Empresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
