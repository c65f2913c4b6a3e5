Imports BancoDados
Imports BancoDados.Dados
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Browser
Imports sa_glo_Componentes
Imports System.ServiceModel

Public Class negFornecedor

    ''' <summary>
    ''' Repository that every query and write in this class goes through; it is set by each
    ''' constructor and cleared by Dispose, so no method can be used after Dispose.
    ''' </summary>
    Private objRepFornecedor As ITBFOR

    ''' <summary>
    ''' Token returned by fnAtivarLock; only the two-argument constructor fills it, and Dispose
    ''' releases the lock only when it is not empty.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Holds the connection id passed to the constructor that takes explicit database credentials;
    ''' the other constructors leave it at zero.
    ''' </summary>
    Private intIdConexao As Integer
    ' Its calls run on a pool thread (Task.Run): under Mono the request resumes on the caller's synchronization
    ' context, and on a screen's thread, which waits for the reply, it would stay stuck until the timeout.
    Private objWebservice As sa_cad_webservice.sa_cad_webserviceSoapClient

#Region " Contrutores "

    ''' <summary>
    ''' Construtor Padrão
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' The SOAP client is created only when IN_CadastroRemoto, trimmed and upper-cased, equals
        ' "SIM"; otherwise objWebservice stays Nothing, and the web service calls in
        ' fnConsultaCPFCNPJ and sbPersistir depend on it being set.
        Try
            If Configuracao.Config.IN_CadastroRemoto.Trim.ToUpper = "SIM" Then
                ' The endpoint is built from IN_ServidorCentral as a plain http address with a
                ' fixed page name, so the setting must hold only the host (and port if needed),
                ' without a scheme or path.
                Dim addr As New EndpointAddress("http://" & Configuracao.Config.IN_ServidorCentral & "/WebServiceCadastro.asmx")
                Dim binding As New BasicHttpBinding
                binding.Name = "WebService1Soap"
                ' BasicHttpSecurityMode.None matches the plain http address above; switching the
                ' address to https would also need a transport security mode here.
                binding.Security.Mode = BasicHttpSecurityMode.None

                objWebservice = New sa_cad_webservice.sa_cad_webserviceSoapClient(binding, addr)
            End If
            objRepFornecedor = FacTBFOR.fnConstruir
        Catch Exception As Exception

            Throw Exception
        End Try
    End Sub

    ''' <summary>
    ''' Metodo Construtor, apropriado quando não está sendo utilizado transação
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <param name="p_strUsuario">Usuário logado no sistema</param>
    ''' <remarks></remarks>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            If Configuracao.Config.IN_CadastroRemoto.Trim.ToUpper = "SIM" Then
                Dim addr As New EndpointAddress("http://" & Configuracao.Config.IN_ServidorCentral & "/WebServiceCadastro.asmx")
                Dim binding As New BasicHttpBinding
                binding.Name = "WebService1Soap"
                binding.Security.Mode = BasicHttpSecurityMode.None

                objWebservice = New sa_cad_webservice.sa_cad_webserviceSoapClient(binding, addr)
            End If

            ' Starts empty so that Dispose, which compares against "", skips the lock release when
            ' no lock was taken below.
            strLockConfig = ""

            ' The lock is taken only when no other caller holds it; the configuration is first
            ' reloaded for the given company and user, then the returned token is kept for
            ' Dispose.
            If Configuracao.Config.LockAtivo = False Then
                Call Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock
            End If

            objRepFornecedor = FacTBFOR.fnConstruir

        Catch Exception As Exception
            Throw Exception
        End Try
    End Sub

    ''' <summary>
    ''' Metodo construtor da negoicacao Fornecedores, definindo para cada Thread não "COMPARTILHAR" o mesmo objeto de Conexão.
    ''' </summary>
    ''' <param name="p_strServidor">Servidor</param>
    ''' <param name="p_strBanco">Banco de dados</param>
    ''' <param name="p_strUsuarioBanco">Usuário do banco</param>
    ''' <param name="p_strSenha">Senha do usuário</param>
    ''' <param name="p_intIdConexao">Tipo do Banco de conexão, default 0</param>
    ''' <remarks></remarks>
    Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)

        Try
            ' This constructor builds neither the SOAP client nor a configuration lock, so
            ' fnConsultaCPFCNPJ's remote branch and sbPersistir's web service branch need one of
            ' the other constructors.
            intIdConexao = p_intIdConexao
            objRepFornecedor = FacTBFOR.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository first and then the lock; any error is swallowed so Dispose can be
    ''' called from cleanup code without throwing. Calling it twice is harmless because the
    ''' repository reference is set to Nothing.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not objRepFornecedor Is Nothing Then
                objRepFornecedor.Dispose()
                objRepFornecedor = Nothing
            End If
            ' In VB a Nothing string compares equal to "", so instances made by the other
            ' constructors, which never set strLockConfig, skip the release.
            If strLockConfig <> "" Then Configuracao.Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
            'nada a fazer
        End Try
    End Sub

#End Region

#Region " basTBFOR "


    ''' <summary>
    ''' Consulta Fornecedores a partir de vários filtros 
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_objFiltros">Objeto de filtro do tipo basFiltrosFornecedor.</param>
    ''' <param name="p_intLimitador">Realiza o filtro para os X inicializados no limitador, caso seja inicializado com zero trás todos os registros.</param>
    ''' <returns>Lista do tipo basTBFOR.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltrosFornecedor, Optional ByVal p_intLimitador As Integer = 0) As System.Collections.Generic.List(Of basTBFOR)
        Try
            ' Pure delegation: the limit and filter semantics are those of the repository's
            ' fnConsultaFiltros.
            Return objRepFornecedor.fnConsultaFiltros(p_intEmpresa, p_objFiltros, p_intLimitador)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Realiza a consulta dos fornecedores / existe uma sobrecará que especifica clientes excepto por range ( de/até).
    ''' </summary>
    ''' <param name="p_intempresa"></param>
    ''' <returns>Um objeto do tipo BasTBFOR em array.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultarTodos(ByVal p_intempresa As Integer) As basTBFOR()
        Try
            ' Calls the repository overload that takes only the company, returning every supplier
            ' of that company.
            Return objRepFornecedor.fnConsulta01(p_intempresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Alterar por cpf/cnpj estão sendo consideradas as inscrições estaduais.
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_intCodforn1"></param>
    ''' <param name="p_intCodforn2"></param>
    ''' <param name="p_strRazsocial"></param>
    ''' <param name="p_strNomefant"></param>
    ''' <param name="p_strCgccpf"></param>
    ''' <param name="p_strInscEstad"></param>
    ''' <param name="p_strFisJurid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnConsultarComFiltros(ByVal p_intEmpresa As Integer, ByVal p_intCodforn1 As Integer, ByVal p_intCodforn2 As Integer, ByVal p_strRazsocial As String, ByVal p_strNomefant As String, _
                                          ByVal p_strCgccpf As String, ByVal p_strInscEstad As String, ByVal p_strFisJurid As String, Optional ByVal p_intLimite As Integer = 0) As basTBFOR()
        Try
            Dim intCodInicial As Integer
            Dim intCodFinal As Integer

            intCodInicial = p_intCodforn1
            intCodFinal = p_intCodforn2

            ' Normalises the code range before the query. Examples: (5, 0) becomes (5, 5), a
            ' single code; (10, 3) becomes (10, 10); (0, 0) and (0, 7) are left as they are, so a
            ' zero start with a zero end is passed through unchanged.
            If (intCodFinal = 0 And intCodInicial <> 0) Then
                intCodFinal = intCodInicial
            ElseIf (intCodFinal < intCodInicial) Then
                intCodFinal = intCodInicial
            End If

            ' Company name, trade name and CPF/CNPJ are trimmed before filtering, while the state
            ' registration and person type are passed as received.
            Return objRepFornecedor.fnConsulta01(p_intEmpresa, intCodInicial, intCodFinal, _
                                                                p_strRazsocial.Trim, _
                                                                p_strNomefant.Trim, _
                                                                p_strCgccpf.Trim, _
                                                                p_strInscEstad, _
                                                                p_strFisJurid, p_intLimite)
        Catch ex As Exception

            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza a consulta e retorna objetos resumidos;
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_intCodforn1"></param>
    ''' <param name="p_intCodforn2"></param>
    ''' <param name="p_strRazsocial"></param>
    ''' <param name="p_strNomefant"></param>
    ''' <param name="p_strCgccpf"></param>
    ''' <param name="p_strInscEstad"></param>
    ''' <param name="p_strFisJurid"></param>
    ''' <param name="p_intLimite"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnConsultarResumidoComFiltros(ByVal p_intEmpresa As Integer, ByVal p_intCodforn1 As Integer, ByVal p_intCodforn2 As Integer, ByVal p_strRazsocial As String, ByVal p_strNomefant As String, _
                                          ByVal p_strCgccpf As String, ByVal p_strInscEstad As String, ByVal p_strFisJurid As String, Optional ByVal p_intLimite As Integer = 0) As basFornecedorResumido()
        Try
            Dim basTBFOR() As basTBFOR
            Dim basFornecedorResumido() As basFornecedorResumido
            Dim intCodInicial As Integer
            Dim intCodFinal As Integer

            intCodInicial = p_intCodforn1
            intCodFinal = p_intCodforn2

            ' Same range normalisation as fnConsultarComFiltros, e.g. (8, 0) becomes (8, 8).
            If (intCodFinal = 0 And intCodInicial <> 0) Then
                intCodFinal = intCodInicial
            ElseIf (intCodFinal < intCodInicial) Then
                intCodFinal = intCodInicial
            End If

            basTBFOR = objRepFornecedor.fnConsulta01(p_intEmpresa, intCodInicial, intCodFinal, _
                                                                p_strRazsocial.Trim, _
                                                                p_strNomefant.Trim, _
                                                                p_strCgccpf.Trim, _
                                                                p_strInscEstad, _
                                                                p_strFisJurid, p_intLimite)
            ' Each full record is wrapped in a basFornecedorResumido at the same index, so the
            ' result has the same length and order as the query. A zero-length array from the
            ' repository gives ReDim(-1), an empty array; Nothing from the repository gives
            ' Nothing.
            If Not basTBFOR Is Nothing Then
                ReDim basFornecedorResumido(basTBFOR.Length - 1)
                For intForn As Integer = 0 To basTBFOR.Length - 1
                    basFornecedorResumido(intForn) = New basFornecedorResumido(basTBFOR(intForn))
                Next
            Else
                basFornecedorResumido = Nothing
            End If

            Return basFornecedorResumido


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza a consultados dados com o filtro de codigo inicial/final.
    ''' </summary>
    ''' <param name="p_intempresa">Empresa</param>
    ''' <param name="p_intCodInicial">Codigo Inicial</param>
    ''' <param name="p_intCodFinal">CodigoFinal</param>
    ''' <returns>Um objeto do tipo BasTBFOR em array.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultarTodos(ByVal p_intempresa As Integer, ByVal p_intCodInicial As Integer, ByVal p_intCodFinal As Integer) As basTBFOR()
        Try
            ' Unlike fnConsultarComFiltros, the range is passed without normalisation, so the
            ' caller must supply a start not greater than the end.
            Return objRepFornecedor.fnConsulta01(p_intempresa, p_intCodInicial, p_intCodFinal)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Consulta codigo do fornecedor, estando nesta assinatura a opção de consulta de fornecedor existir.    
    ''' </summary>
    ''' <param name="p_intempresa">Empresa.</param>
    ''' <param name="p_intCodfornecedor">Código do Fornecedor.</param>
    ''' <returns>Um objeto do tipo BasTBFOR.</returns>
    ''' <remarks>Este tipo de função deve se atentar para o fim de transação e fechamento do objeto do tipo banco de dados.</remarks>
    Public Function fnConsultarFornecedor(ByVal p_intempresa As Integer, ByVal p_intCodfornecedor As Integer) As basTBFOR
        Try
            Dim objRetorno As basTBFOR = Nothing
            ' The repository returns an array; only its first element is used, and it is cloned so
            ' the caller gets its own object rather than the one the repository returned.
            Dim objTBFOR() As basTBFOR = objRepFornecedor.fnConsulta01(p_intempresa, p_intCodfornecedor)

            ' Nothing from the repository means no match, and the method then returns Nothing.
            If objTBFOR IsNot Nothing Then objRetorno = objTBFOR(0).Clone

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Consulta um fornecedor pelo seu CPF/CNPJ.
    ''' </summary>
    ''' <param name="p_intempresa">Empresa</param>
    ''' <param name="p_strCPFCNPJ">CPF/CNPJ</param>
    ''' <returns>Um objeto do tipo BasTBFOR.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultarFornecedor(ByVal p_intempresa As Integer, ByVal p_strCPFCNPJ As String) As basTBFOR
        Try
            Dim objRetorno As basTBFOR = Nothing
            ' Mask characters are removed from the CPF/CNPJ and the result trimmed before the
            ' lookup, so formatted and plain inputs search for the same value.
            Dim objTBFOR() As basTBFOR = objRepFornecedor.fnConsulta03(p_intempresa, fnRetiraMascara(p_strCPFCNPJ).Trim)

            If objTBFOR IsNot Nothing Then objRetorno = objTBFOR(0).Clone

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Consulta um fornecedor pelo seu Insc.Estadual.
    ''' </summary>
    ''' <param name="p_intempresa">Empresa</param>
    ''' <param name="p_strInscEstad">Insc.Estadual</param>
    ''' <returns>Um objeto do tipo BasTBFOR.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultarFornecedorIncEstad(ByVal p_intempresa As Integer, ByVal p_strInscEstad As String) As basTBFOR
        Try
            Dim objRetorno As basTBFOR = Nothing
            ' The state registration is unmasked and trimmed the same way as CPF/CNPJ in
            ' fnConsultarFornecedor.
            Dim objTBFOR() As basTBFOR = objRepFornecedor.fnConsulta04(p_intempresa, fnRetiraMascara(p_strInscEstad).Trim)
            If objTBFOR IsNot Nothing Then objRetorno = objTBFOR(0).Clone
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Consulta Fornecedor por nome fantasia exato, evita usar principalmente para SP/f
    ''' </summary>
    ''' <param name="p_intempresa">Empresa</param>
    ''' <param name="p_strNomeFantasia">Nome fantasia</param>
    ''' <returns>Retorna um objeto do tipo BasTBFOR.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultarFornecedorNomeFant(ByVal p_intempresa As Integer, ByVal p_strNomeFantasia As String) As basTBFOR
        Try
            Dim objRetorno As basTBFOR = Nothing
            ' Only trimming is applied to the trade name; the first match is cloned as in the
            ' other single-record lookups.
            Dim objTBFOR() As basTBFOR = objRepFornecedor.fnConsulta02(p_intempresa, p_strNomeFantasia.Trim)

            If objTBFOR IsNot Nothing Then objRetorno = objTBFOR(0).Clone

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza a consulta pela razão social do fornecedor exato. 
    ''' </summary>
    ''' <param name="p_intempresa">Empresa</param>
    ''' <param name="p_strRazSocial">Razão </param>
    ''' <returns>Um objeto do tipo BasTBFOR.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultarFornecedorRazSocial(ByVal p_intempresa As Integer, ByVal p_strRazSocial As String) As basTBFOR
        Try
            Dim objRetorno As basTBFOR = Nothing
            ' Uses the string overload of fnConsulta01, which takes the company name where the
            ' other overloads take codes.
            Dim objTBFOR() As basTBFOR = objRepFornecedor.fnConsulta01(p_intempresa, p_strRazSocial.Trim)

            If objTBFOR IsNot Nothing Then objRetorno = objTBFOR(0).Clone

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Insere um novo fornecedor
    ''' </summary>
    ''' <param name="p_objFornecedor">Objeto do Tipo basTBFOR</param>
    ''' <returns>Codigo  Inserido</returns>
    ''' <remarks></remarks>
    Public Function fnInserirFornecedor(ByVal p_objFornecedor As basTBFOR) As Integer
        Try
            Dim intCodForn As Integer
            intCodForn = 0
            ' When no lock is active the configuration is reloaded for the supplier's company and
            ' the current user before the flags below are read, so those flags reflect that
            ' company.
            If Not Configuracao.Config.LockAtivo Then
                Call Configuracao.Config.sbLimparConfig(p_objFornecedor.Empresa, Configuracao.Config.Usuario)
            End If

            Dim strUsuario As String = Configuracao.Config.Usuario

            ' Only the value "NAO" (trimmed, upper case) selects the local branch here, as in
            ' fnAlterarFornecedor. Every other value goes through the cad2k component.
            If Configuracao.Config.IN_Cad2k.Trim.ToUpper = "NAO" Then

                ' Remote registration with ElroroGold "SIM" and ElroroIntegrado "NAO": the central
                ' server decides the supplier code, so the local repository is never asked for a
                ' new code on this path.
                If Configuracao.Config.IN_CadastroRemoto.Trim.ToUpper = "SIM" And Configuracao.Config.IN_ElroroGold.Trim.ToUpper = "SIM" _
                   And Configuracao.Config.IN_ElroroIntegrado.Trim.ToUpper = "NAO" Then

                    Dim objfornecedor As basTBFORExtendido
                    Dim objfornecedorLocal As basTBFORExtendido

                    ' fnConsultaCPFCNPJ looks first in the local main company and then, remotely,
                    ' in the central server; Nothing here means neither source could answer.
                    objfornecedor = fnConsultaCPFCNPJ(p_objFornecedor.Cgccpf.Trim)

                    MostraMsg.sbIniciaMsgAguarde()
                    If Not objfornecedor Is Nothing Then
                        ' A positive code means the supplier already exists centrally, so it is
                        ' copied into the target company locally together with its complementary
                        ' data; complement failures are ignored so the supplier insert still
                        ' counts.
                        If objfornecedor.Codforn > 0 Then

                            objfornecedor.Empresa = p_objFornecedor.Empresa
                            Dim objNegComp As New sa_cad_Complemento.negComplemento(objfornecedor.Empresa, strUsuario)
                            ' The repository insert runs before the complement insert, so a failed
                            ' supplier insert aborts the method without writing complements.
                            objRepFornecedor.sbInserir(New basTBFOR(objfornecedor))
                            Try
                                objfornecedor.DadosComplementares.Empresa = objfornecedor.Empresa
                                objNegComp.sbInserir(objfornecedor.DadosComplementares)
                            Catch ex As Exception

                            End Try

                        Else
                            ' Codforn zero or less means no central record yet: the caller's data
                            ' plus any complementary data returned by the lookup are sent through
                            ' sbPersistir, which on this path goes to the web service, and the
                            ' supplier is looked up again to learn the code that was assigned.
                            objfornecedorLocal = New basTBFORExtendido(p_objFornecedor)
                            objfornecedorLocal.DadosComplementares = objfornecedor.DadosComplementares

                            Call sbPersistir(objfornecedorLocal)

                            objfornecedor = fnConsultaCPFCNPJ(p_objFornecedor.Cgccpf.Trim)
                        End If

                        ' The returned code is the one from the central record, either found
                        ' directly or after sbPersistir created it.
                        intCodForn = objfornecedor.Codforn
                        MostraMsg.sbFinalizaMsgAguarde()
                    Else
                        MostraMsg.sbFinalizaMsgAguarde()
                        ' Nothing from the lookup is treated as a failure to reach the central
                        ' server, not as a new supplier.
                        Throw New Exception("Não foi possível verificar se o fornecedor existe na matriz.")
                    End If

                Else
                    ' With ElroroGold "SIM", ElroroIntegrado "NAO" and at least one company in
                    ' IN_EmpresaGera, the last code is read with company 0 instead of the
                    ' supplier's own company, so one sequence serves all those companies.
                    If Configuracao.Config.IN_ElroroGold.Trim.ToUpper = "SIM" And Configuracao.Config.IN_ElroroIntegrado.Trim.ToUpper = "NAO" And Configuracao.Config.IN_EmpresaGera.Count > 0 Then
                        intCodForn = objRepFornecedor.fnConsultaUltimoCodigo(0)
                    Else
                        intCodForn = objRepFornecedor.fnConsultaUltimoCodigo(p_objFornecedor.Empresa)
                    End If

                    ' New code is the last code plus one, e.g. a last code of 41 gives 42, and it
                    ' is written into the caller's object before the insert.
                    intCodForn += 1
                    p_objFornecedor.Codforn = intCodForn
                    objRepFornecedor.sbInserir(p_objFornecedor)

                    Dim intEmpresa As Integer = p_objFornecedor.Empresa

                    ' Copies the new record into each company listed in IN_EmpresaGera other than
                    ' the original. Example: original company 1 and list {"1", "3"} inserts in 1
                    ' first, skips "1", then inserts in 3. The caller's object ends with Empresa
                    ' set to the last company it was copied to.
                    If Configuracao.Config.IN_ElroroGold.Trim.ToUpper = "SIM" And Configuracao.Config.IN_ElroroIntegrado.Trim.ToUpper = "NAO" And Configuracao.Config.IN_EmpresaGera.Count > 0 Then
                        For intCont As Integer = 0 To Configuracao.Config.IN_EmpresaGera.Count - 1
                            ' List items are strings; fnToDbl then CInt turns them into company
                            ' numbers for the comparison.
                            If CInt(fnToDbl(Configuracao.Config.IN_EmpresaGera.Item(intCont))) <> intEmpresa Then
                                Try
                                    p_objFornecedor.Empresa = fnToDbl(Configuracao.Config.IN_EmpresaGera.Item(intCont))
                                    objRepFornecedor.sbInserir(p_objFornecedor)
                                Catch ex As Exception
                                    ' A failure in one extra company is only logged, so the loop
                                    ' continues and the method still returns the new code.
                                    NegLog.sbGravaLog(Configuracao.Config.Usuario, "Não foi possível inserir o fornecedor: " & p_objFornecedor.Codforn & " na empresa " & Configuracao.Config.IN_EmpresaGera.Item(intCont), ex.Message, "sa_cad_Fornecedor", "fnInserirFornecedor")
                                End Try
                            End If
                        Next
                    End If

                End If

            Else
                Dim objcad2k As Object
                Dim numEmpresa As Short
                Dim strtxt As String
                Dim objFornecedorRet As basTBFOR
                Dim strRetSplit As String


                numEmpresa = p_objFornecedor.Empresa
                objcad2k = CreateObject("zolecad2k.cad2k")
                ' The COM component is asked first whether the supplier exists, by CPF/CNPJ; for
                ' legal entities (Fisjurid "J") the state and municipal registrations are also
                ' sent, otherwise empty strings.
                Dim ret = objcad2k.fnConsultaFornecedor(numEmpresa, strUsuario, "", p_objFornecedor.Cgccpf, _
                                                     IIf(p_objFornecedor.Fisjurid.Trim.ToUpper = "J", p_objFornecedor.Inscestad, ""), _
                                                     IIf(p_objFornecedor.Fisjurid.Trim.ToUpper = "J", p_objFornecedor.Inscmun, ""))

                strRetSplit = CStr(ret)

                ' Replies start with a three-character status such as "00/" or "23/", followed by
                ' the payload or message.
                strtxt = strRetSplit.Trim.ToUpper.Substring(0, 3)
                Select Case strtxt
                    Case "00/"
                        ' "00/" means the component already has the supplier; the XML after the
                        ' prefix is parsed into a basTBFOR.
                        objFornecedorRet = New basTBFOR(System.Xml.Linq.XDocument.Parse(strRetSplit.Substring(3)))

                        ' The component's record is inserted locally only if this company has no
                        ' supplier with that CPF/CNPJ; otherwise the method fails with a "22/"
                        ' message carrying the existing code.
                        If objRepFornecedor.fnConsulta03(numEmpresa, objFornecedorRet.Cgccpf.Trim) Is Nothing Then
                            objRepFornecedor.sbInserir(objFornecedorRet)
                            intCodForn = objFornecedorRet.Codforn
                        Else
                            Throw New Exception("22/Fornecedor já existe, código: " & objFornecedorRet.Codforn)
                        End If
                    Case "23/"
                        ' "23/" means the supplier is unknown to the component, so it is included
                        ' there from the caller's data serialized by fnToXml.
                        ret = objcad2k.fnIncluiFornecedor(numEmpresa, strUsuario, "", p_objFornecedor.fnToXml.ToString)

                        strRetSplit = CStr(ret)

                        strtxt = strRetSplit.Trim.ToUpper.Substring(0, 3)
                        If strtxt = "00/" Then
                            ' On success the new code is the last piece of the reply after
                            ' splitting on "#", e.g. a reply ending in "#57" gives 57.
                            Dim vetRet() As String = Split(strRetSplit, "#")
                            intCodForn = CInt(vetRet(vetRet.Length - 1))
                        Else
                            Throw New Exception(strRetSplit.Trim.ToUpper.Substring(3))
                        End If
                    Case Else
                        ' Any other status is raised with the three-character prefix stripped and
                        ' the text upper-cased.
                        Throw New Exception(strRetSplit.Trim.ToUpper.Substring(3))
                End Select
                objcad2k = Nothing
            End If

            Return intCodForn
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Alterar um Fornecedor no caso de não having o codigo, ira realiar um insert.
    ''' </summary>
    ''' <param name="p_objFornecedor">Objeto do tipo basTBFOR, inicializado somente com os dados o que está sendo alterado.</param>
    ''' <returns>Código alterado.</returns>
    ''' <remarks>Note qua caso seja inclusão um select será realizado para buscar o codigo do registro inserido, procedimentos de update/insert devem ser
    ''' preparados com os campos totais.</remarks>
    Public Function fnAlterarFornecedor(ByVal p_objFornecedor As basTBFOR) As Integer
        Try
            Dim intRetorno As Integer = 0

            'validação antes de tentar continuar
            If Not Configuracao.Config.LockAtivo Then
                ' Unlike fnInserirFornecedor, the configuration is reloaded here with the company
                ' only.
                Call Configuracao.Config.sbLimparConfig(p_objFornecedor.Empresa)
            End If

            ' Only IN_Cad2k "NAO" updates the local repository directly; every other value sends
            ' the change to the COM component.
            If Configuracao.Config.IN_Cad2k.Trim.ToUpper = "NAO" Then
                objRepFornecedor.sbAlterar(p_objFornecedor)
                intRetorno = p_objFornecedor.Codforn
            Else
                Dim objcad2k As Object
                Dim numEmpresa As Short
                Dim strtxt As String
                Dim ret
                Dim strRetSplit As String

                numEmpresa = p_objFornecedor.Empresa
                'Alterar Fornecedor
                objcad2k = CreateObject("zolecad2k.cad2k")
                ' The component receives the company and the supplier's XML; the two empty strings
                ' are passed where the insert path passes the user.
                ret = objcad2k.fnAlteraFornecedor(numEmpresa, "", "", p_objFornecedor.fnToXml.ToString)

                strRetSplit = CStr(ret)

                strtxt = strRetSplit.Trim.ToUpper.Substring(0, 3)
                ' On "00/" the caller's Codforn is returned unchanged, since an update never
                ' assigns a new code.
                Select Case strtxt
                    Case "00/"
                        intRetorno = p_objFornecedor.Codforn
                    Case "23/"
                        ' Not found is raised with the "23/" prefix, which fnPersistir checks to
                        ' switch to an insert.
                        Throw New Exception("23/Fornecedor não encontrado, código: " & p_objFornecedor.Codforn)
                    Case Else
                        Throw New Exception(strRetSplit.Trim.ToUpper.Substring(3))
                End Select
            End If
            Return intRetorno

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Persiste o fornecedor sem realizar validação, o próprio critério de executar um update, sem verificar se o codigo existe já garante 
    ''' um erro "23" de objeto não existe, sendo então definido em um try catch para realizar o insert.
    ''' </summary>
    ''' <param name="p_objFornecedor"></param>
    ''' <returns></returns>
    ''' <remarks>Tente evitar usar o método "PERSISTIR" que realiza um utilizando se de banco de dados, complicando a execução devida a necessidade
    ''' do mesmo de ser executado na estação que possui o banco, tentar sempre identificar a EXISTÊNCIA ou não da CHAVE do registro para a realização do
    ''' "UPDATE/INSERT"</remarks>
    Public Function fnPersistirDirect(ByVal p_objFornecedor As basTBFOR) As Integer
        Try
            Dim intRetorno As Integer

            ' The code is read before the update so the caller gets the record's own code when the
            ' update succeeds.
            intRetorno = p_objFornecedor.Codforn

            objRepFornecedor.sbAlterar(p_objFornecedor)

            Return intRetorno
        Catch exUpdate As Exception

            ' Only messages whose first two characters are "23" trigger the insert; shorter
            ' messages and other codes are rethrown as they are.
            If exUpdate.Message.Length >= 3 Then
                If exUpdate.Message.Substring(0, 2) = "23" Then
                    Try
                        ' A zero code gets the value of fnPegaCodFor before inserting; a non-zero
                        ' code is inserted as given.
                        If p_objFornecedor.Codforn = 0 Then
                            p_objFornecedor.Codforn = fnPegaCodFor()
                        End If
                        objRepFornecedor.sbInserir(p_objFornecedor)
                        Return p_objFornecedor.Codforn
                    Catch ex As Exception
                        Throw ex
                    End Try
                Else
                    Throw exUpdate
                End If
            Else
                Throw exUpdate
            End If

        End Try

    End Function

    ''' <summary>
    ''' Alterar um Fornecedor no caso de não having o codigo, ira realiar um insert.
    ''' </summary>
    ''' <param name="p_objFornecedor">Objeto do tipo basTBFOR, inicializado somente com os dados o que está sendo alterado.</param>
    ''' <returns>Código alterado.</returns>
    ''' <remarks>Note qua caso seja inclusão um select será realizado para buscar o codigo do registro inserido, procedimentos de update/insert devem ser
    ''' preparados com os campos totais.</remarks>
    Public Function fnPersistir(ByVal p_objFornecedor As basTBFOR) As Integer
        Try
            Dim intRetorno As Integer = 0

            Try
                ' Tries the update first; when fnAlterarFornecedor reports "23", the record is
                ' inserted through fnInserirFornecedor, which picks its own code or goes through
                ' the COM component.
                intRetorno = fnAlterarFornecedor(p_objFornecedor)
            Catch exUpdate As Exception
                ' The trimmed message must be longer than two characters before its first two are
                ' compared, so a bare "23" is rethrown rather than treated as not found.
                If exUpdate.Message.Trim.Length > 2 Then
                    If exUpdate.Message.Substring(0, 2) = "23" Then
                        intRetorno = fnInserirFornecedor(p_objFornecedor)
                    Else
                        Throw exUpdate
                    End If
                Else
                    Throw exUpdate
                End If
            End Try

            Return intRetorno

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Looks up a supplier by CPF/CNPJ in up to three sources, in order: the local main company,
    ''' then the central web service when IN_CadastroRemoto is exactly "SIM", otherwise the
    ''' repository's fnConsultaCNPJCPFCliente. It returns Nothing when no source has a match.
    ''' </summary>
    Public Function fnConsultaCPFCNPJ(ByVal p_strCPFCNPJ) As basTBFORExtendido
        Try
            Dim objTBFORExtendido As basTBFORExtendido = Nothing

            Dim objTBFOR As basTBFOR = Nothing

            Dim ObjNegComplemento As New sa_cad_Complemento.negComplemento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            'consulta no cadastro da empresa principal.
            Dim objFornecedor() As basTBFOR = objRepFornecedor.fnConsulta03(Configuracao.Config.Empresa, fnRetiraMascara(CStr(p_strCPFCNPJ)).Trim)
            ' The first match in Configuracao.Config.Empresa is used; its complementary data are
            ' loaded with type 0 and the supplier code, and an empty basComplemento is used when
            ' none exists so callers can read DadosComplementares without a null check.
            If Not objFornecedor Is Nothing Then
                objTBFOR = objFornecedor.ToList.FirstOrDefault
            End If

            If Not objTBFOR Is Nothing Then
                objTBFORExtendido = New basTBFORExtendido(objTBFOR)
                objTBFORExtendido.DadosComplementares = ObjNegComplemento.fnConsulta01(objTBFORExtendido.Empresa, 0, objTBFORExtendido.Codforn).FirstOrDefault
                If objTBFORExtendido.DadosComplementares Is Nothing Then
                    objTBFORExtendido.DadosComplementares = New sa_cad_Complemento.basComplemento
                End If

                'consulta na matriz.
            ElseIf Configuracao.Config.IN_CadastroRemoto = "SIM" Then
                ' The wait message is shown only around the web service call, which blocks until
                ' the reply arrives; GetResult rethrows the call's own exception rather than an
                ' AggregateException.
                MostraMsg.sbIniciaMsgAguarde(, , "Consultando CPF/CNPJ na Matriz")

                ' The comparison above is against "SIM" exactly, without Trim or ToUpper, so this
                ' branch needs objWebservice to have been created by one of the first two
                ' constructors.
                Dim xmlConsultarcpfcnpj As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(Task.Run(Function() objWebservice.fnConsultarFornecedor(fnRetiraMascara(CStr(p_strCPFCNPJ)).Trim)).GetAwaiter.GetResult)

                MostraMsg.sbFinalizaMsgAguarde()
                ' SITUACAO "00" builds the supplier from the children of DADOS; "99" shows
                ' MENSAGEM as an error and returns Nothing; any other value also returns Nothing,
                ' without a message.
                If xmlConsultarcpfcnpj.Elements("RETORNO").Elements("SITUACAO").Value.ToString.Trim = "00" Then
                    objTBFORExtendido = New basTBFORExtendido(New System.Xml.Linq.XDocument( _
                                                             xmlConsultarcpfcnpj.Elements("RETORNO").Elements("DADOS").Elements))
                ElseIf xmlConsultarcpfcnpj.Elements("RETORNO").Elements("SITUACAO").Value.ToString.Trim = "99" Then
                    objTBFORExtendido = Nothing
                    MostraMsg.sbMsgErro(xmlConsultarcpfcnpj.Elements("RETORNO").Elements("MENSAGEM").Value.ToString.Trim, "ERRO")
                End If
            Else
                ' This fallback searches without a company argument and gives the result an empty
                ' complement object, never loaded data.
                objFornecedor = objRepFornecedor.fnConsultaCNPJCPFCliente(fnRetiraMascara(CStr(p_strCPFCNPJ)).Trim)
                If Not objFornecedor Is Nothing Then
                    objTBFOR = objFornecedor.ToList.FirstOrDefault()
                End If

                If Not objTBFOR Is Nothing Then
                    objTBFORExtendido = New basTBFORExtendido(objTBFOR)
                    objTBFORExtendido.DadosComplementares = New sa_cad_Complemento.basComplemento
                End If
            End If

            Return objTBFORExtendido
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the first match from fnConsultaCNPJCPF, or from fnConsultaCNPJCPFCliente when the
    ''' first gives Nothing; no company or complementary data are involved, and no screen message is
    ''' shown.
    ''' </summary>
    Public Function fnConsultaCPFCNPJWEB(ByVal p_strCPFCNPJ) As basTBFOR
        Dim objTBFOR As basTBFOR = Nothing
        Try
            Dim objFornecedor() As basTBFOR = objRepFornecedor.fnConsultaCNPJCPF(fnRetiraMascara(CStr(p_strCPFCNPJ)).Trim)
            If objFornecedor Is Nothing Then
                objFornecedor = objRepFornecedor.fnConsultaCNPJCPFCliente(fnRetiraMascara(CStr(p_strCPFCNPJ)).Trim)
            End If

            If Not objFornecedor Is Nothing Then
                objTBFOR = objFornecedor.ToList.FirstOrDefault()
            End If
            Return objTBFOR
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Persiste um cadastro de Fornecedor via WEB, evitando estar centrado no BD_DADOS, executado estação."
    ''' </summary>
    ''' <param name="p_objEntrada"></param>
    ''' <remarks></remarks>
    Public Sub sbPersistirWEB(ByVal p_objEntrada As basTBFOR)
        ' Update-or-insert on the local repository only, with the same "23" rule as
        ' fnPersistirDirect but without returning the code.
        Try
            objRepFornecedor.sbAlterar(p_objEntrada)
        Catch exUpdate As Exception

            If exUpdate.Message.Length >= 3 Then
                If exUpdate.Message.Substring(0, 2) = "23" Then
                    Try
                        ' A zero code is replaced by the value of fnPegaCodFor on the object that
                        ' was passed in, so the caller sees the assigned code.
                        If p_objEntrada.Codforn = 0 Then
                            p_objEntrada.Codforn = fnPegaCodFor()
                        End If
                        objRepFornecedor.sbInserir(p_objEntrada)
                    Catch ex As Exception
                        Throw ex
                    End Try
                Else
                    Throw exUpdate
                End If
            Else
                Throw exUpdate
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Writes one supplier into several companies in a fixed order: the company already set on the
    ''' object, then IN_EmpresaOrigem, then each IN_EmpresaGera entry. The object's Empresa is
    ''' overwritten at each step and ends as the last company written.
    ''' </summary>
    Private Sub sbPersistirMultiplasEmpresas(ByVal p_objFornecedor As basTBFORExtendido)
        Try
            ' This complement object is replaced below with one built for the supplier's own
            ' company, and that one is reused for the later companies.
            Dim ObjNegComplemento As New sa_cad_Complemento.negComplemento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            'empresa principal.
            sbPersistirWEB(New basTBFOR(p_objFornecedor))
            ' Only the first write sets the complement's Codigo and Tipo; later writes change only
            ' Empresa, reusing the same complement object. A failure here is ignored and the
            ' supplier writes continue.
            Try
                If Not p_objFornecedor.DadosComplementares Is Nothing Then
                    p_objFornecedor.DadosComplementares.Empresa = p_objFornecedor.Empresa
                    p_objFornecedor.DadosComplementares.Codigo = p_objFornecedor.Codforn
                    p_objFornecedor.DadosComplementares.Tipo = 0
                    ObjNegComplemento = New sa_cad_Complemento.negComplemento(p_objFornecedor.Empresa, "")
                    ObjNegComplemento.sbPersistir(p_objFornecedor.DadosComplementares)
                End If
            Catch ex As Exception 'nada a fazer, caso não possua complementares
            End Try

            'Empresa origem
            p_objFornecedor.Empresa = Configuracao.Config.IN_EmpresaOrigem
            ' IN_EmpresaOrigem is assigned directly to the object's Empresa before the second
            ' write.
            sbPersistirWEB(New basTBFOR(p_objFornecedor))
            Try
                If Not p_objFornecedor.DadosComplementares Is Nothing Then
                    p_objFornecedor.DadosComplementares.Empresa = p_objFornecedor.Empresa
                    ObjNegComplemento.sbPersistir(p_objFornecedor.DadosComplementares)
                End If
            Catch ex As Exception 'nada a fazer, caso não possua complementares
            End Try

            'Empresas de gera.
            If Configuracao.Config.IN_EmpresaGera.Count > 0 Then
                ' Each entry is a string and is assigned to Empresa as is. A failing supplier
                ' write in any company ends the loop and goes to the outer handler.
                For Each strEmpresa As String In Configuracao.Config.IN_EmpresaGera
                    p_objFornecedor.Empresa = strEmpresa
                    sbPersistirWEB(New basTBFOR(p_objFornecedor))
                    Try
                        If Not p_objFornecedor.DadosComplementares Is Nothing Then
                            p_objFornecedor.DadosComplementares.Empresa = p_objFornecedor.Empresa
                            ObjNegComplemento.sbPersistir(p_objFornecedor.DadosComplementares)
                        End If
                    Catch ex As Exception 'nada a fazer, caso não possua complementares
                    End Try
                Next
            End If


        Catch ex As Exception
            ' The error is rewrapped with a fixed prefix, so the "22" or "23" code that started
            ' the original message is no longer at its start for callers that test it.
            Throw New Exception("Erro sbPersistirMultiplasEmpresas erro-" & ex.Message)
        End Try
    End Sub

    Public Sub sbPersistir(ByVal p_objFornecedor As basTBFORExtendido)
        Try
            ' Exactly "NAO" replicates locally into several companies; every other value,
            ' including "SIM", goes through the web service.
            If Configuracao.Config.IN_CadastroRemoto = "NAO" Then 'se não for cadastro remoto (apenas 1 servidor), então puxa para todas as empresas definidas no 'QUASABEX.INI'
                sbPersistirMultiplasEmpresas(p_objFornecedor)
            Else
                ' The supplier is sent as XML to the central web service; the reply is parsed as
                ' XML and its SITUACAO decides the outcome.
                Dim objXMLPersitido As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(Task.Run(Function() objWebservice.fnPersistirFornecedor(p_objFornecedor.fnToXml().ToString)).GetAwaiter.GetResult)
                If objXMLPersitido.Elements("RETORNO").Elements("SITUACAO").Value.ToString = "00" Then
                    ' On "00" the DADOS element holds the code assigned centrally, which is
                    ' written into the object before the local copy is made.
                    p_objFornecedor.Codforn = CInt(objXMLPersitido.Elements("RETORNO").Elements("DADOS").Value.ToString)
                    Try
                        ' The central record is then mirrored in the local repository with the
                        ' same code, and its complementary data with type 0, through
                        ' sbPersistirWEB.
                        sbPersistirWEB(New basTBFOR(p_objFornecedor))

                        Try
                            p_objFornecedor.DadosComplementares.Empresa = p_objFornecedor.Empresa
                            p_objFornecedor.DadosComplementares.Codigo = p_objFornecedor.Codforn
                            p_objFornecedor.DadosComplementares.Tipo = 0
                            Dim objComplemento As New sa_cad_Complemento.negComplemento(p_objFornecedor.Empresa, "")
                            objComplemento.sbPersistir(p_objFornecedor.DadosComplementares)
                        Catch ex As Exception 'não tem complementares, não grava.
                        End Try

                    Catch exUpdate As Exception
                        If exUpdate.Message.Length >= 3 Then
                            ' A "22" failure repeats the same local write and complement save
                            ' once; any other failure is rethrown.
                            If exUpdate.Message.Substring(0, 2) = "22" Then
                                sbPersistirWEB(New basTBFOR(p_objFornecedor))
                                Try
                                    p_objFornecedor.DadosComplementares.Empresa = p_objFornecedor.Empresa
                                    p_objFornecedor.DadosComplementares.Codigo = p_objFornecedor.Codforn
                                    p_objFornecedor.DadosComplementares.Tipo = 0
                                    Dim objComplemento As New sa_cad_Complemento.negComplemento(p_objFornecedor.Empresa, "")
                                    objComplemento.sbPersistir(p_objFornecedor.DadosComplementares)
                                Catch ex As Exception 'não tem complementares, não grava.
                                End Try


                            Else
                                Throw exUpdate
                            End If
                        Else
                            Throw exUpdate
                        End If

                    End Try
                Else
                    ' Any SITUACAO other than "00" is raised with the server's trimmed MENSAGEM.
                    Throw New Exception(objXMLPersitido.Elements("RETORNO").Elements("MENSAGEM").Value.ToString.Trim)
                End If
            End If

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    Public Function fnPegaCodFor() As Integer
        Try
            ' Returns the repository's fnMaxCodFor value as is; the callers in this class assign
            ' it directly as the new code.
            Return objRepFornecedor.fnMaxCodFor()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches a supplier from the web server named by IN_ServidorWebMatriz in two requests through
    ''' a COM object: the first finds its code by CPF/CNPJ and registrations, the second reads the
    ''' full record for that code. Only Cgccpf, Inscestad and Inscmun of the argument are used.
    ''' </summary>
    Public Function fnConsultaListaCNPJCPF_HTTP(ByVal p_objFornecedor As basTBFORExtendido) As basTBFORExtendido

        Try
            Dim dadosForn As System.Xml.Linq.XDocument

            Dim objFornecedor As New basTBFORExtendido

            objFornecedor.DadosComplementares = New sa_cad_Complemento.basComplemento

            ' Keys identify the record for the remote method; aux values set the return type, user
            ' and formatting.
            Dim objupdate As Object = CreateObject("zdlldom.clsdom")
            objupdate.addchaves("CNPJCPF", Trim(p_objFornecedor.Cgccpf))
            objupdate.addchaves("InscEstCom", p_objFornecedor.Inscestad)
            objupdate.addchaves("InscMun", p_objFornecedor.Inscmun)

            objupdate.addaux("TpRetorno", "")
            objupdate.addaux("usuario", Configuracao.Config.Usuario)
            objupdate.addaux("formata", True)

            objupdate.Metodo = "ConsultarFornecedor_CNPJHTTP"
            objupdate.objeto = "zdllfin_Integracao.clsfin_integracao"
            ' Both requests go to the same address built from IN_ServidorWebMatriz; only the
            ' method name and keys differ.
            objupdate.URL = "http://" & Configuracao.Config.IN_ServidorWebMatriz & "/ada2000/componentes/serverxmlhttp.asp"

            Dim codigoretorno As String = objupdate.Executa()
            ' A reply starting "23" becomes a "23/" not-found error; any other non-"00" reply is
            ' raised as received.
            If Not Mid(codigoretorno, 1, 2) = "00" Then
                If Mid(codigoretorno, 1, 2) = "23" Then
                    Throw New Exception("23/Atenção, Fornecedor não encontrado no servidor central.")
                Else
                    Throw New Exception(codigoretorno)
                End If
            End If

            If Mid(codigoretorno, 1, 2) = "00" Then
                ' Mid from position 4 skips the three-character status prefix and parses the rest
                ' as XML with TAB and REG elements.
                dadosForn = System.Xml.Linq.XDocument.Parse(Mid(codigoretorno, 4))

                objFornecedor = New basTBFORExtendido
                objFornecedor.Empresa = Configuracao.Config.Empresa
                ' The record gets the current company but the code from the central reply; the
                ' second request below looks it up in IN_EmpresaOrigem.
                objFornecedor.Codforn = CInt(dadosForn.Elements("TAB").Elements("REG").Elements("CodFor").Value)

                objupdate.addchaves("empresa", Configuracao.Config.IN_EmpresaOrigem)
                objupdate.addchaves("codfor", objFornecedor.Codforn)
                objupdate.addchaves("tpretorno", "")
                objupdate.addaux("usuario", "")
                objupdate.addaux("qtdlinhas", 1)

                objupdate.Metodo = "Consulta_Fornecedor_HTTP"
                objupdate.objeto = "zdllfin_Integracao.clsfin_integracao"
                objupdate.URL = "http://" & Configuracao.Config.IN_ServidorWebMatriz & "/ada2000/componentes/serverxmlhttp.asp"

                ' Any reply not starting with "00" aborts the method, so the record is only
                ' returned when both requests succeed.
                Dim retorno As String = objupdate.Executa()
                If Not Mid(retorno, 1, 2) = "00" Then
                    Throw New Exception(retorno)
                End If

                If Mid(retorno, 1, 2) = "00" Then
                    dadosForn = System.Xml.Linq.XDocument.Parse(Mid(retorno, 4))

                    objFornecedor.Fisjurid = dadosForn.Elements("TAB").Elements("REG").Elements("FisJurid").Value.Trim.ToUpper

                    ' For natural persons (Fisjurid "F") the registration fields are taken from
                    ' other elements: Inscmun from Profissao, and Inscestad from IdentNum cut to
                    ' its first 14 characters.
                    If Trim(UCase(objFornecedor.Fisjurid)) = "F" Then
                        objFornecedor.Inscmun = Trim(dadosForn.Elements("TAB").Elements("REG").Elements("Profissao").Value)
                        objFornecedor.Inscestad = Mid(Trim(dadosForn.Elements("TAB").Elements("REG").Elements("IdentNum").Value), 1, 14)
                    Else
                        objFornecedor.Inscestad = dadosForn.Elements("TAB").Elements("REG").Elements("InscEstCom").Value
                        objFornecedor.Inscmun = dadosForn.Elements("TAB").Elements("REG").Elements("InscMun").Value

                    End If

                    ' The VB Value property on an element sequence gives Nothing when the element
                    ' is missing, so these IIf calls turn absent elements into empty strings;
                    ' fields assigned without IIf stay Nothing in that case.
                    objFornecedor.Inscredcom = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("InscEstComRed").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("InscEstComRed").Value)
                    objFornecedor.Razsocial = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("RazSocial").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("RazSocial").Value)
                    objFornecedor.Nomefant = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("NomeFant").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("NomeFant").Value)
                    objFornecedor.Endereco = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("Endereco").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("Endereco").Value)
                    objFornecedor.Complemento = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("Complemento").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("Complemento").Value)
                    objFornecedor.Numero = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("Numero").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("Numero").Value)
                    objFornecedor.Bairro = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("Bairro").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("Bairro").Value)
                    objFornecedor.Cidade = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("Cidade").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("Cidade").Value)
                    objFornecedor.Uf = dadosForn.Elements("TAB").Elements("REG").Elements("UF").Value
                    objFornecedor.Cep = dadosForn.Elements("TAB").Elements("REG").Elements("Cep").Value
                    objFornecedor.Codcidade = CInt(dadosForn.Elements("TAB").Elements("REG").Elements("CodCidade").Value)

                    ' The complement is tied to the supplier by company, type 0 and code, the same
                    ' keys sbPersistir uses.
                    objFornecedor.DadosComplementares.Empresa = objFornecedor.Empresa
                    objFornecedor.DadosComplementares.Tipo = 0
                    objFornecedor.DadosComplementares.Codigo = objFornecedor.Codforn
                    objFornecedor.DadosComplementares.Email1 = dadosForn.Elements("TAB").Elements("REG").Elements("Email1").Value
                    objFornecedor.DadosComplementares.Email2 = dadosForn.Elements("TAB").Elements("REG").Elements("Email2").Value
                    objFornecedor.DadosComplementares.Email3 = dadosForn.Elements("TAB").Elements("REG").Elements("Email3").Value
                    objFornecedor.DadosComplementares.Url = dadosForn.Elements("TAB").Elements("REG").Elements("URL").Value

                    objFornecedor.Obs = dadosForn.Elements("TAB").Elements("REG").Elements("Obs").Value

                    'telefones
                    objFornecedor.Tipo1 = Trim(dadosForn.Elements("TAB").Elements("REG").Elements("Tipo1").Value)
                    objFornecedor.Ddi1 = dadosForn.Elements("TAB").Elements("REG").Elements("DDI1").Value
                    objFornecedor.Ddd1 = dadosForn.Elements("TAB").Elements("REG").Elements("DDD1").Value
                    objFornecedor.Telefone1 = dadosForn.Elements("TAB").Elements("REG").Elements("Telefone1").Value
                    objFornecedor.Ramal1 = dadosForn.Elements("TAB").Elements("REG").Elements("Ramal1").Value

                    objFornecedor.Tipo2 = Trim(dadosForn.Elements("TAB").Elements("REG").Elements("Tipo2").Value)
                    objFornecedor.Ddi2 = dadosForn.Elements("TAB").Elements("REG").Elements("DDI2").Value
                    objFornecedor.Ddd2 = dadosForn.Elements("TAB").Elements("REG").Elements("DDD2").Value
                    objFornecedor.Telefone2 = dadosForn.Elements("TAB").Elements("REG").Elements("Telefone2").Value
                    objFornecedor.Ramal2 = dadosForn.Elements("TAB").Elements("REG").Elements("Ramal2").Value

                    objFornecedor.Tipo3 = Trim(dadosForn.Elements("TAB").Elements("REG").Elements("Tipo3").Value)
                    objFornecedor.Ddi3 = dadosForn.Elements("TAB").Elements("REG").Elements("DDI3").Value
                    objFornecedor.Ddd3 = dadosForn.Elements("TAB").Elements("REG").Elements("DDD3").Value
                    objFornecedor.Telefone3 = dadosForn.Elements("TAB").Elements("REG").Elements("Telefone3").Value
                    objFornecedor.Ramal3 = dadosForn.Elements("TAB").Elements("REG").Elements("Ramal3").Value

                    objFornecedor.Tipo4 = Trim(dadosForn.Elements("TAB").Elements("REG").Elements("Tipo4").Value)
                    objFornecedor.Ddi4 = dadosForn.Elements("TAB").Elements("REG").Elements("DDI4").Value
                    objFornecedor.Ddd4 = dadosForn.Elements("TAB").Elements("REG").Elements("DDD4").Value
                    objFornecedor.Telefone4 = dadosForn.Elements("TAB").Elements("REG").Elements("Telefone4").Value
                    objFornecedor.Ramal4 = dadosForn.Elements("TAB").Elements("REG").Elements("Ramal4").Value

                    objFornecedor.Codcompr = CInt(Trim(dadosForn.Elements("TAB").Elements("REG").Elements("CodCom").Value))

                    ' The buyer's name is looked up by code among the current company's sellers
                    ' and set only when at least one is found; otherwise Nomecompr keeps its
                    ' default.
                    Dim objVendedor = New sa_cad_Vendedor.negVendedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, objFornecedor.Codcompr)
                    If objVendedor.Count > 0 Then
                        objFornecedor.Nomecompr = objVendedor.Item(0).Nome
                    End If
                    objFornecedor.Atividade = dadosForn.Elements("TAB").Elements("REG").Elements("Atividade").Value
                    objFornecedor.Simples = dadosForn.Elements("TAB").Elements("REG").Elements("SIMPLES").Value

                    objFornecedor.Pais = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("Pais").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("Pais").Value)
                    objFornecedor.Cxapostal = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("CxaPostal").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("CxaPostal").Value)
                    objFornecedor.Cgccpf = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("CNPJCPF").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("CNPJCPF").Value)
                    ' The accounting account is always cleared, never read from the reply.
                    objFornecedor.Ctacontab = ""
                    objFornecedor.Classabc = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("ClassABC").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("ClassABC").Value)
                    objFornecedor.Tipodoc = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("TipoDoc").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("TipoDoc").Value)
                    objFornecedor.Codbco = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("CodBco").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("CodBco").Value)
                    objFornecedor.Codage = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("CodAge").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("CodAge").Value)
                    objFornecedor.Codcta = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("CodCta").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("CodCta").Value)
                    objFornecedor.Autorizald = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("CodAutorizacao").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("CodAutorizacao").Value)
                    objFornecedor.Inscestind = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("InscEstInd").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("InscEstInd").Value)
                    objFornecedor.Inscredind = IIf(dadosForn.Elements("TAB").Elements("REG").Elements("InscEstIndRed").Value Is Nothing, "", dadosForn.Elements("TAB").Elements("REG").Elements("InscEstIndRed").Value)

                End If
            End If
            Return objFornecedor
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Opens the supplier search in selection mode and returns the chosen suppliers, or an empty
    ''' list when the screen reports no selection.
    ''' </summary>
    Public Shared Function fnChamaTelaCaptura(ByVal p_intEmpresa As Integer, _
                                                   ByVal p_strUsuario As String) As List(Of basTBFOR)
        Try

            Dim objListaRetorno As New List(Of basTBFOR)
            Dim objTela As New frmConsultaFornecedor(p_intEmpresa, p_strUsuario, True)
            objTela.ShowDialog()
            objTela.Dispose()

            ' The selection is read after Dispose, so this depends on FornecedoresSelecionados
            ' still being readable on a disposed form.
            If Not objTela.FornecedoresSelecionados Is Nothing Then

                objListaRetorno = objTela.FornecedoresSelecionados.ToList

            End If

            objTela = Nothing

            Return objListaRetorno
        Catch ex As Exception

            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Chama a tela de captura unica, chama com o picker flag true
    ''' Retornando somente um fornecedor
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_strUsuario">Usuário</param>
    ''' <returns>Um objeto do tipo basTBFORE</returns>
    ''' <remarks></remarks>
    Public Shared Function fnChamaTelaCapturaUnica(ByVal p_intEmpresa As Integer, _
                                    ByVal p_strUsuario As String) As basTBFOR
        Try

            Dim objRetorno As basTBFOR = Nothing
            ' The extra True argument opens the screen for a single choice; only the first
            ' selected supplier is returned, or Nothing when none.
            Dim objTela As New frmConsultaFornecedor(p_intEmpresa, p_strUsuario, True, True)
            objTela.ShowDialog()
            objTela.Dispose()

            If Not objTela.FornecedoresSelecionados Is Nothing Then
                If objTela.FornecedoresSelecionados.Count > 0 Then
                    objRetorno = objTela.FornecedoresSelecionados.ToList.First

                End If
            End If

            objTela = Nothing

            Return objRetorno
        Catch ex As Exception

            Throw ex
        End Try
    End Function

    Public Shared Sub sbChamaTelaConsulta(ByVal p_intEmpresa As Integer, _
                                               ByVal p_strUsuario As String)
        Try

            ' False opens the search for browsing only, so nothing is returned.
            Dim objTela As New frmConsultaFornecedor(p_intEmpresa, p_strUsuario, False)
            objTela.ShowDialog()
            objTela.Dispose()

        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    Public Shared Sub sbChamaTelaManutencao(ByVal p_intEmpresa As Integer, _
                                                ByVal p_strUsuario As String)
        Try
            ' A blank basTBFOR opens the maintenance dialog with no supplier loaded; the overloads
            ' below preload it from a full record, a summary record or a customer record.
            Dim objTelaCaptura As New fnChamaTelaCapturaUnico(p_intEmpresa, p_strUsuario, New basTBFOR)
            objTelaCaptura.ShowDialog()
            objTelaCaptura.Dispose()
        Catch e As Exception
            Throw e
        End Try
    End Sub

    Public Shared Sub sbChamaTelaManutencao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFornecedor As basTBFOR)
        Try
            Dim objTelaCaptura As New fnChamaTelaCapturaUnico(p_intEmpresa, p_strUsuario, p_objFornecedor)
            objTelaCaptura.ShowDialog()
            objTelaCaptura.Dispose()

        Catch e As Exception
            Throw e
        End Try
    End Sub

    Public Shared Sub sbChamaTelaManutencao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFornecedor As basFornecedorResumido)
        Try
            Dim objTelaCaptura As New fnChamaTelaCapturaUnico(p_intEmpresa, p_strUsuario, p_objFornecedor)
            objTelaCaptura.ShowDialog()
            objTelaCaptura.Dispose()

        Catch e As Exception
            Throw e
        End Try
    End Sub

    Public Shared Function fnChamarTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As basTBFORExtendido
        Try
            Dim objTelaCaptura As New fnChamaTelaCapturaUnico(p_intEmpresa, p_strUsuario)
            objTelaCaptura.ShowDialog()
            objTelaCaptura.Dispose()
            ' FornecedorCapturado is read after Dispose, as in fnChamaTelaCaptura.
            Return objTelaCaptura.FornecedorCapturado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Sub sbChamaTelaManutencao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objCliente As sa_cad_Cliente.basCliente)
        Try
            Dim objTelaCaptura As New fnChamaTelaCapturaUnico(p_intEmpresa, p_strUsuario, p_objCliente)
            objTelaCaptura.ShowDialog()
            objTelaCaptura.Dispose()
        Catch e As Exception
            Throw e
        End Try
    End Sub


    Public Function fnConsultaPrimeiroRegistro(ByVal p_intEmpresa As Integer) As basTBFORExtendido
        Try
            Dim objFornecedor As basTBFOR

            ' An empty table gives a blank basTBFOR, so the caller always receives an object, e.g.
            ' with Codforn at its default.
            objFornecedor = objRepFornecedor.fnConsultaPrimeiroRegistro(p_intEmpresa)

            'Caso Nulo retorna um cliente vazio.
            If objFornecedor Is Nothing Then objFornecedor = New basTBFOR

            Return New basTBFORExtendido(objFornecedor)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaProximoRegistro(ByVal p_intEmpresa As Integer, ByVal p_intCodFornecedor As Integer) As basTBFORExtendido
        Try
            Dim objFornecedor As basTBFOR
            ' Past the end the last record is returned instead of Nothing. Example: codes 1, 2 and
            ' 5; asking for the one after 5 gives Nothing from the repository and then record 5
            ' again. An empty table ends with a blank record.
            objFornecedor = objRepFornecedor.fnConsultaProximoRegistro(p_intEmpresa, p_intCodFornecedor)

            'Caso se chegue ao fim retorna o registro final.
            If objFornecedor Is Nothing Then
                objFornecedor = New basTBFOR(fnConsultaUltimoRegistro(p_intEmpresa))
            End If

            Return New basTBFORExtendido(objFornecedor)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaRegistroAnterior(ByVal p_intEmpresa As Integer, ByVal p_intCodFornecedor As Integer) As basTBFORExtendido
        Try
            Dim objFornecedor As basTBFOR
            ' Before the start the first record is returned. Example: codes 1, 2 and 5; the one
            ' before 1 gives record 1.
            objFornecedor = objRepFornecedor.fnConsultaRegistroAnterior(p_intEmpresa, p_intCodFornecedor)

            'Caso se chegue ao principio retorna o primeiro registro.
            If objFornecedor Is Nothing Then
                objFornecedor = New basTBFOR(fnConsultaPrimeiroRegistro(p_intEmpresa))
            End If

            Return New basTBFORExtendido(objFornecedor)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaUltimoRegistro(ByVal p_intEmpresa As Integer) As basTBFORExtendido
        Try
            Dim objFornecedor As basTBFOR

            ' Same empty-table rule as fnConsultaPrimeiroRegistro: a blank basTBFOR is wrapped and
            ' returned instead of Nothing.
            objFornecedor = objRepFornecedor.fnConsultaUltimoRegistro(p_intEmpresa)

            'Caso Nulo retorna um cliente vazio.
            If objFornecedor Is Nothing Then objFornecedor = New basTBFOR

            Return New basTBFORExtendido(objFornecedor)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
