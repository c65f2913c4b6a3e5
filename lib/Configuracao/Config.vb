' Keeps the session company and user, the database connection settings, many named settings and a
' single-holder lock on the session configuration. Each setting is a text value under one registry
' key of the local machine. The connection settings are read into properties once, when the module
' is first used, and are written back together by sbGravarConexao. Every other setting goes
' through fnLerConfig, which reads the registry the first time a name is used and caches the raw
' value in dicConfig until sbLimparConfig clears it. Setters go through sbGravarConfig, which
' writes the registry and the cache together. Getters apply their default only when no value is
' stored, then convert the text to a number, Boolean or enum.
Imports Microsoft.Win32

''' <summary>
''' Configuração da sessão (empresa e usuário), conexão com o banco de dados, configurações IN_*/GLO_* e o lock
''' da configuração. As configurações ficam no registro, na chave SOFTWARE\WOW6432Node\cyvenor\Elroro\ini de
''' HKEY_LOCAL_MACHINE (a mesma que o 017 lê), um valor texto por configuração; a que não está gravada vale o padrão.
''' </summary>
Partial Public Module Config

#Region "Sessão"

    ''' <summary>
    ''' The path is relative to HKEY_LOCAL_MACHINE, and every read and write in this module uses
    ''' this one key, so all settings and the connection values share it.
    ''' </summary>
    Public Const CHAVE_INI As String = "SOFTWARE\WOW6432Node\cyvenor\Elroro\ini"

    ''' <summary>
    ''' Caches raw registry values by name, ignoring case, so "tamanho codigo" and "Tamanho Codigo"
    ''' share one entry. A name with no stored value is cached as Nothing. Every SyncLock in the
    ''' module locks this object, so the cache and strLock change under one monitor.
    ''' </summary>
    Private dicConfig As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Holds the key that fnAtivarLock handed out. LockAtivo, fnDesativarLock and
    ''' sbForcarDesativarLock all test or change only this field.
    ''' </summary>
    Private strLock As String = ""

    ''' <summary>Empresa da sessão (código).</summary>
    Public Property Empresa As Integer = 0

    ''' <summary>Usuário da sessão.</summary>
    Public Property Usuario As String = ""

    ''' <summary>
    ''' Define a empresa e o usuário da sessão e descarta as configurações já lidas, que voltam a ser lidas do
    ''' registro. Sem usuário, mantém o atual.
    ''' </summary>
    Public Sub sbLimparConfig(p_intEmpresa As Integer, Optional p_strUsuario As String = Nothing)
        Try
            ' Company 0 and user "" (a screen opened while another holds the lock) keep the company and user in use.
            If p_intEmpresa <> 0 Then Empresa = p_intEmpresa
            If Not String.IsNullOrEmpty(p_strUsuario) Then Usuario = p_strUsuario
            ' Clearing under the cache's monitor means a concurrent fnLerConfig either finishes
            ' before the clear or reads the registry again after it.
            SyncLock dicConfig
                ' Clearing the whole cache makes every setting come from the registry again on its
                ' next use. The connection properties are not in this cache, so they are not
                ' reread.
                dicConfig.Clear()
            End SyncLock
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Lock"

    ''' <summary>Verdadeiro enquanto uma instância mantém a configuração da sessão travada.</summary>
    Public ReadOnly Property LockAtivo As Boolean
        Get
            ' Reports only whether some key is held, not which one. negSituacao.fnCriarInstancia
            ' skips sbLimparConfig while this is true, so objects created under a lock keep the
            ' locked session's company and user.
            Return strLock <> ""
        End Get
    End Property

    ''' <summary>Trava a configuração e devolve a chave que a destrava; devolve "" se já estiver travada.</summary>
    Public Function fnAtivarLock() As String
        ' Uses the same monitor as the cache, so the test and the set of strLock happen as one
        ' step and two callers cannot both get a key.
        SyncLock dicConfig
            ' A second caller gets "" instead of a key, so only the first holder can release the
            ' lock through fnDesativarLock.
            If strLock <> "" Then Return ""
            ' A new GUID is made for each lock, so a key from an earlier lock no longer matches
            ' once a new lock is taken.
            strLock = Guid.NewGuid.ToString
            Return strLock
        End SyncLock
    End Function

    ''' <summary>Destrava a configuração quando a chave é a do lock ativo.</summary>
    Public Function fnDesativarLock(p_strLock As String) As Boolean
        SyncLock dicConfig
            ' Returns False when nothing is locked or when the key differs. The caller must pass
            ' exactly the key that fnAtivarLock returned.
            If strLock = "" OrElse p_strLock <> strLock Then Return False
            ' Clearing the key lets the next fnAtivarLock succeed.
            strLock = ""
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Clears the lock whatever key is held. The previous holder's later call to fnDesativarLock
    ''' then returns False.
    ''' </summary>
    Public Sub sbForcarDesativarLock()
        SyncLock dicConfig
            strLock = ""
        End SyncLock
    End Sub

#End Region

#Region "Conexão com o banco de dados"

    ' Lidas do registro ao iniciar; gravadas por fnTelaConfigInicial.
    Public Property IN_Servidor As String = fnLerRegistro("Servidor", "127.0.0.1")
    ''' <summary>
    ''' Each of these initializers reads the registry once, when the module is first used. After
    ''' that the values live only in the properties, and setting one changes nothing stored until
    ''' sbGravarConexao runs.
    ''' </summary>
    Public Property IN_Banco As String = fnLerRegistro("Banco", "Elroro")
    Public Property IN_UsuarioBanco As String = fnLerRegistro("UsuarioBanco", "sa")
    Public Property IN_SenhaBanco As String = fnLerRegistro("SenhaBanco", "")
    ''' <summary>Nome invariante da DbProviderFactory que o BancoDados usa.</summary>
    Public Property IN_ProvedorBanco As String = fnLerRegistro("ProvedorBanco", "System.Data.SqlClient")

    ''' <summary>Tela da configuração inicial: servidor, banco, usuário e senha, gravados para o próximo início.</summary>
    Public Function fnTelaConfigInicial() As DialogResult
        Try
            ' Using disposes the form once ShowDialog returns, whatever result the user chose.
            Using frmConfig As New frmConfigInicial
                Return frmConfig.ShowDialog()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes all five connection properties from their current values, one registry write each. If
    ''' a write fails midway, the earlier values stay written. These names bypass dicConfig, so the
    ''' cache is not touched.
    ''' </summary>
    Friend Sub sbGravarConexao()
        Try
            sbGravarRegistro("Servidor", IN_Servidor)
            sbGravarRegistro("Banco", IN_Banco)
            sbGravarRegistro("UsuarioBanco", IN_UsuarioBanco)
            sbGravarRegistro("SenhaBanco", IN_SenhaBanco)
            sbGravarRegistro("ProvedorBanco", IN_ProvedorBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Registro"

    ''' <summary>
    ''' Opens the key again on every call; this level keeps no cache.
    ''' </summary>
    Private Function fnLerRegistro(p_strNome As String, p_strPadrao As String) As String
        ' OpenSubKey opens the key read-only and returns Nothing when the key is absent, so a
        ' machine without the key gets every default.
        Using objChave As RegistryKey = Registry.LocalMachine.OpenSubKey(CHAVE_INI)
            Dim objValor As Object = If(objChave Is Nothing, Nothing, objChave.GetValue(p_strNome))
            ' Only a missing key or a missing value falls back to p_strPadrao; any stored value is
            ' returned as its text. fnLerConfig passes Nothing as the default so that it can cache
            ' the absence itself.
            Return If(objValor Is Nothing, p_strPadrao, objValor.ToString)
        End Using
    End Function

    Private Sub sbGravarRegistro(p_strNome As String, p_strValor As String)
        ' CreateSubKey opens the key for writing and creates it when absent. Writing under
        ' HKEY_LOCAL_MACHINE needs enough rights on the machine, and an access error propagates to
        ' the caller.
        Using objChave As RegistryKey = Registry.LocalMachine.CreateSubKey(CHAVE_INI)
            ' Nothing is written as an empty string, so every value is stored as a registry
            ' string.
            objChave.SetValue(p_strNome, If(p_strValor, ""))
            objChave.Flush()
        End Using
    End Sub

    ''' <summary>Valor da configuração, lido do registro uma vez a cada sbLimparConfig.</summary>
    Private Function fnLerConfig(p_strNome As String, p_strPadrao As String) As String
        SyncLock dicConfig
            ' The first read of a name fetches it with no default, so the cache holds either the
            ' stored text or Nothing. Later reads skip the registry until sbLimparConfig clears
            ' the cache.
            If Not dicConfig.ContainsKey(p_strNome) Then dicConfig(p_strNome) = fnLerRegistro(p_strNome, Nothing)
            ' The default is applied on every read and is never cached. For example, with nothing
            ' stored and Empresa 12, IN_EmpresaOrigem returns "12"; once the session moves to
            ' company 15 it returns "15" without reading the registry.
            Return If(dicConfig(p_strNome), p_strPadrao)
        End SyncLock
    End Function

    Private Sub sbGravarConfig(p_strNome As String, p_strValor As String)
        SyncLock dicConfig
            ' Writes the registry first and the cache second. If the write throws, the cache keeps
            ' its old value, so the two stay in step.
            sbGravarRegistro(p_strNome, p_strValor)
            ' The cache now holds the written text, so the next get returns it without reading the
            ' registry.
            dicConfig(p_strNome) = p_strValor
        End SyncLock
    End Sub

    ''' <summary>Raiz do disco de onde o programa inicia (C:\ no Windows, / aqui).</summary>
    Private Function fnRaiz() As String
        ' In the shown code this is used only for the default of IN_NomeFoto.
        Return IO.Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory)
    End Function

    Private Function fnLista(p_strValor As String) As List(Of String)
        ' Splits on commas and semicolons, drops zero-length entries and trims each item. For
        ' example, "1; 2,,3" gives 1, 2 and 3. By contrast, "1, ,2" keeps a blank middle item,
        ' because trimming happens after the empty-entry check.
        Return p_strValor.Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim).ToList
    End Function

#End Region

#Region "Configurações lidas"

    Public ReadOnly Property IN_EmpresaOrigem As String
        Get
            Return fnLerConfig("EmpresaOrigem", Empresa.ToString)
        End Get
    End Property

    Public ReadOnly Property IN_TamanhoCodigo As Integer
        Get
            ' The registry value name has a space in it. CInt parses the stored text, so a stored
            ' value that is not a number throws when read; nothing stored gives 6.
            Return CInt(fnLerConfig("Tamanho Codigo", "6"))
        End Get
    End Property

    Public ReadOnly Property IN_TamCodigoItem As Integer
        Get
            Return CInt(fnLerConfig("TamCodigoItem", "6"))
        End Get
    End Property

    Public ReadOnly Property IN_TipoCod As String
        Get
            Return fnLerConfig("TipoCod", "INTERNO")
        End Get
    End Property

    Public ReadOnly Property IN_TipoCodigoItem As String
        Get
            Return fnLerConfig("TipoCodigoItem", "INTERNO")
        End Get
    End Property

    Public ReadOnly Property IN_Digito As String
        Get
            Return fnLerConfig("Digito", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_TrataCodigoItem As String
        Get
            Return fnLerConfig("TrataCodigoItem", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_TratamentoCodigo As String
        Get
            Return fnLerConfig("TratamentoCodigo", "SIM")
        End Get
    End Property

    Public ReadOnly Property IN_ZeroCodigoItem As String
        Get
            Return fnLerConfig("ZeroCodigoItem", "SIM")
        End Get
    End Property

    Public ReadOnly Property IN_PrecoVenda As String
        Get
            Return fnLerConfig("PrecoVenda", "1")
        End Get
    End Property

    Public ReadOnly Property IN_PrecoVendaAutomatico As String
        Get
            Return fnLerConfig("PrecoVendaAutomatico", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_MostraPrecoCusto As String
        Get
            Return fnLerConfig("MostraPrecoCusto", "")
        End Get
    End Property

    Public ReadOnly Property IN_PrecoInventario As String
        Get
            Return fnLerConfig("PrecoInventario", "1")
        End Get
    End Property

    Public ReadOnly Property IN_Itens60D As String
        Get
            Return fnLerConfig("Itens60D", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_ElroroGold As String
        Get
            Return fnLerConfig("ElroroGold", "SIM")
        End Get
    End Property

    Public ReadOnly Property IN_ElroroIntegrado As String
        Get
            Return fnLerConfig("ElroroIntegrado", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_CadastroRemoto As String
        Get
            Return fnLerConfig("CadastroRemoto", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_Cad2k As String
        Get
            Return fnLerConfig("Cad2k", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_ServidorCentral As String
        Get
            Return fnLerConfig("ServidorCentral", "127.0.0.1:18916")
        End Get
    End Property

    Public ReadOnly Property IN_ServidorWebMatriz As String
        Get
            Return fnLerConfig("ServidorWebMatriz", "127.0.0.1")
        End Get
    End Property

    Public ReadOnly Property IN_ClsMaquina As String
        Get
            Return fnLerConfig("ClsMaquina", "127.0.0.1")
        End Get
    End Property

    Public ReadOnly Property IN_NomeFoto As String
        Get
            ' The default is a folder under the root of the drive the program runs from, joined
            ' directly onto fnRaiz's trailing separator.
            Return fnLerConfig("NomeFoto", fnRaiz() & "Elroro\Fotos")
        End Get
    End Property

    Public ReadOnly Property IN_TipoAmbienteNFe As String
        Get
            Return fnLerConfig("TipoAmbienteNFe", "2")
        End Get
    End Property

    Public ReadOnly Property IN_UtilizaCodRefNota As String
        Get
            Return fnLerConfig("UtilizaCodRefNota", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_QuebraDeLinhaSeparacao As String
        Get
            Return fnLerConfig("QuebraDeLinhaSeparacao", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_UtilizaAjusteDeQuantidade As String
        Get
            Return fnLerConfig("UtilizaAjusteDeQuantidade", "NAO")
        End Get
    End Property

    Public ReadOnly Property IN_LerPesoPrecoBalanca As String
        Get
            Return fnLerConfig("LerPesoPrecoBalanca", "NAO")
        End Get
    End Property

    ''' <summary>Empresas em que os cadastros também são gravados, separadas por vírgula.</summary>
    Public ReadOnly Property IN_EmpresaGera As List(Of String)
        Get
            ' When nothing is stored this returns an empty list, not Nothing.
            Return fnLista(fnLerConfig("EmpresaGera", ""))
        End Get
    End Property

    ''' <summary>Códigos das colunas da consulta de produtos, na ordem de exibição, separados por vírgula; por padrão
    ''' código do item, equivalência, descrição, unidade, valor e estoque.</summary>
    Public ReadOnly Property IN_OrdemCampos As List(Of String)
        Get
            ' The codes come back as text in the order they were written, not as numbers.
            Return fnLista(fnLerConfig("OrdemCampos", "1,3,2,14,7,21"))
        End Get
    End Property

#End Region

#Region "Configurações gravadas pelas telas"

    Public Property IN_CodEmpresa As Integer
        Get
            ' Stored as the integer's text and parsed back with CInt; nothing stored gives 0.
            Return CInt(fnLerConfig("CodEmpresa", "0"))
        End Get
        Set(value As Integer)
            ' The setter writes the registry at once; there is no separate save step.
            sbGravarConfig("CodEmpresa", CStr(value))
        End Set
    End Property

    Public Property IN_Sistema As String
        Get
            Return fnLerConfig("Sistema", "GOLD")
        End Get
        Set(value As String)
            sbGravarConfig("Sistema", value)
        End Set
    End Property

    Public Property IN_HoraLic As String
        Get
            Return fnLerConfig("HoraLic", "")
        End Get
        Set(value As String)
            sbGravarConfig("HoraLic", CStr(value))
        End Set
    End Property

    Public Property IN_PosicaoCanhotoDanfe As String
        Get
            Return fnLerConfig("PosicaoCanhotoDanfe", "ACIMA")
        End Get
        Set(value As String)
            sbGravarConfig("PosicaoCanhotoDanfe", value)
        End Set
    End Property

    Public Property IN_ClienteAvulsoNFCE As String
        Get
            Return fnLerConfig("ClienteAvulsoNFCE", "0")
        End Get
        Set(value As String)
            sbGravarConfig("ClienteAvulsoNFCE", value)
        End Set
    End Property

    Public Property IN_TpMovNFCE As String
        Get
            Return fnLerConfig("TpMovNFCE", "0")
        End Get
        Set(value As String)
            sbGravarConfig("TpMovNFCE", value)
        End Set
    End Property

    Public Property IN_TpMovDevolucaoNFCE As String
        Get
            Return fnLerConfig("TpMovDevolucaoNFCE", "0")
        End Get
        Set(value As String)
            sbGravarConfig("TpMovDevolucaoNFCE", value)
        End Set
    End Property

    Public Property IN_TipoMovimentoNFE As String
        Get
            Return fnLerConfig("TipoMovimentoNFE", "0")
        End Get
        Set(value As String)
            sbGravarConfig("TipoMovimentoNFE", value)
        End Set
    End Property

    Public Property IN_TipoMovimentoRecebimentosDiversos As String
        Get
            Return fnLerConfig("TipoMovimentoRecebimentosDiversos", "0")
        End Get
        Set(value As String)
            sbGravarConfig("TipoMovimentoRecebimentosDiversos", value)
        End Set
    End Property

    Public Property IN_ProdutoGorjetaNFCE As String
        Get
            Return fnLerConfig("ProdutoGorjetaNFCE", "")
        End Get
        Set(value As String)
            sbGravarConfig("ProdutoGorjetaNFCE", value)
        End Set
    End Property

    Public Property IN_ProdutoRecebimentosDiversosNFCE As String
        Get
            Return fnLerConfig("ProdutoRecebimentosDiversosNFCE", "")
        End Get
        Set(value As String)
            sbGravarConfig("ProdutoRecebimentosDiversosNFCE", value)
        End Set
    End Property

    Public Property IN_PortaImpressoraNFCE As String
        Get
            Return fnLerConfig("PortaImpressoraNFCE", "COM1")
        End Get
        Set(value As String)
            sbGravarConfig("PortaImpressoraNFCE", value)
        End Set
    End Property

    Public Property IN_VelocidadeImpressoraNFCE As String
        Get
            Return fnLerConfig("VelocidadeImpressoraNFCE", "9600")
        End Get
        Set(value As String)
            sbGravarConfig("VelocidadeImpressoraNFCE", value)
        End Set
    End Property

    Public Property IN_ImpressoraNFCE As String
        Get
            Return fnLerConfig("ImpressoraNFCE", "")
        End Get
        Set(value As String)
            sbGravarConfig("ImpressoraNFCE", value)
        End Set
    End Property

    Public Property IN_NumPdvNFCE As String
        Get
            Return fnLerConfig("NumPdvNFCE", "1")
        End Get
        Set(value As String)
            sbGravarConfig("NumPdvNFCE", value)
        End Set
    End Property

    Public Property IN_MensagemNFCE As String
        Get
            Return fnLerConfig("MensagemNFCE", "")
        End Get
        Set(value As String)
            sbGravarConfig("MensagemNFCE", value)
        End Set
    End Property

    Public Property IN_EnderecoWebserviceNFCE As String
        Get
            Return fnLerConfig("EnderecoWebserviceNFCE", "127.0.0.1")
        End Get
        Set(value As String)
            sbGravarConfig("EnderecoWebserviceNFCE", value)
        End Set
    End Property

    Public Property IN_CasasDecimaisQtdProduto As String
        Get
            Return fnLerConfig("CasasDecimaisQtdProduto", "2")
        End Get
        Set(value As String)
            sbGravarConfig("CasasDecimaisQtdProduto", value)
        End Set
    End Property

    Public Property IN_ExigeClienteValorNFCE As String
        Get
            Return fnLerConfig("ExigeClienteValorNFCE", "0")
        End Get
        Set(value As String)
            sbGravarConfig("ExigeClienteValorNFCE", value)
        End Set
    End Property

    Public Property IN_ConfirmacaoNovoCupom As String
        Get
            Return fnLerConfig("ConfirmacaoNovoCupom", "NAO")
        End Get
        Set(value As String)
            sbGravarConfig("ConfirmacaoNovoCupom", value)
        End Set
    End Property

    Public Property IN_ExibeUnidadeProduto As String
        Get
            Return fnLerConfig("ExibeUnidadeProduto", "NAO")
        End Get
        Set(value As String)
            sbGravarConfig("ExibeUnidadeProduto", value)
        End Set
    End Property

    Public Property IN_UtilizaSangriaCega As String
        Get
            Return fnLerConfig("UtilizaSangriaCega", "NAO")
        End Get
        Set(value As String)
            sbGravarConfig("UtilizaSangriaCega", value)
        End Set
    End Property

    Public Property IN_EmiteSempreContingencia As String
        Get
            Return fnLerConfig("EmiteSempreContingencia", "NAO")
        End Get
        Set(value As String)
            sbGravarConfig("EmiteSempreContingencia", value)
        End Set
    End Property

    Public Property IN_LimiteDescontoNFCE As Double
        Get
            ' Both directions use the invariant culture, so 2.5 is stored as "2.5" and parses back
            ' the same under any machine culture.
            Return Double.Parse(fnLerConfig("LimiteDescontoNFCE", "0"), Globalization.CultureInfo.InvariantCulture)
        End Get
        Set(value As Double)
            sbGravarConfig("LimiteDescontoNFCE", value.ToString(Globalization.CultureInfo.InvariantCulture))
        End Set
    End Property

    Public Property IN_EmailAutoNFCE As Boolean
        Get
            ' CStr stores "True" or "False", which CBool reads back; nothing stored means False.
            Return CBool(fnLerConfig("EmailAutoNFCE", "False"))
        End Get
        Set(value As Boolean)
            sbGravarConfig("EmailAutoNFCE", CStr(value))
        End Set
    End Property

    Public Property IN_UtilizaWebServiceNFCE As Boolean
        Get
            Return CBool(fnLerConfig("UtilizaWebServiceNFCE", "False"))
        End Get
        Set(value As Boolean)
            sbGravarConfig("UtilizaWebServiceNFCE", CStr(value))
        End Set
    End Property

    Public Property IN_ExigeCliente500NFCE As Boolean
        Get
            Return CBool(fnLerConfig("ExigeCliente500NFCE", "False"))
        End Get
        Set(value As Boolean)
            sbGravarConfig("ExigeCliente500NFCE", CStr(value))
        End Set
    End Property

    Public Property IN_QuantidadeFracionada As Boolean
        Get
            Return CBool(fnLerConfig("QuantidadeFracionada", "False"))
        End Get
        Set(value As Boolean)
            sbGravarConfig("QuantidadeFracionada", CStr(value))
        End Set
    End Property

    Public Property IN_ExigeCodigoVendedor As Boolean
        Get
            Return CBool(fnLerConfig("ExigeCodigoVendedor", "False"))
        End Get
        Set(value As Boolean)
            sbGravarConfig("ExigeCodigoVendedor", CStr(value))
        End Set
    End Property

    Public Property IN_TipoImpressoraNFCE As enm_TipoImpressoraNFCE
        Get
            ' The enum is stored as its integer text, with Jato as the default. CType does not
            ' check the number, so a stored number that matches no member comes back unchanged,
            ' typed as the enum.
            Return CType(CInt(fnLerConfig("TipoImpressoraNFCE", CInt(enm_TipoImpressoraNFCE.Jato).ToString)), enm_TipoImpressoraNFCE)
        End Get
        Set(value As enm_TipoImpressoraNFCE)
            sbGravarConfig("TipoImpressoraNFCE", CInt(value).ToString)
        End Set
    End Property

    Public Property IN_AmbienteNFCE As enm_AmbienteNFCE
        Get
            Return CType(CInt(fnLerConfig("AmbienteNFCE", CInt(enm_AmbienteNFCE.Homologacao).ToString)), enm_AmbienteNFCE)
        End Get
        Set(value As enm_AmbienteNFCE)
            ' Writes the enum's integer, which is the form the getter parses.
            sbGravarConfig("AmbienteNFCE", CInt(value).ToString)
        End Set
    End Property

    Public Property IN_TipoEmissaoPadraoNFCE As enm_TipoEmissaoPadraoNFCE
        Get
            Return CType(CInt(fnLerConfig("TipoEmissaoPadraoNFCE", CInt(enm_TipoEmissaoPadraoNFCE.SelecionarManualmente).ToString)), enm_TipoEmissaoPadraoNFCE)
        End Get
        Set(value As enm_TipoEmissaoPadraoNFCE)
            sbGravarConfig("TipoEmissaoPadraoNFCE", CInt(value).ToString)
        End Set
    End Property

#End Region

End Module
