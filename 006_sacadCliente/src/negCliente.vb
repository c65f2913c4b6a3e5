' Business layer for customer records that sits between the screens and an ICliente repository. It
' opens the customer forms as modal dialogs and forwards queries and writes. Most methods pass
' straight through to the repository and rethrow its errors. Writes first try an update and fall
' back to an insert when the update's error message starts with "23". When IN_CadastroRemoto is
' SIM, the first constructor builds a SOAP client to the central server; CPF/CNPJ lookups and
' saves then ask that service for the customer code before writing locally. The first constructor
' may take the shared configuration lock, which Dispose releases, so each instance should be
' disposed when done.
Imports sa_glo_Componentes
Imports sa_glo_PaisesCidades
Imports sa_cad_CadastroGeral
Imports sa_glo_StatusCliente
Imports sa_cad_Cliente.sa_cad_webservice
Imports System.ServiceModel
Imports sa_cad_fornecedor


''' <summary>
''' Classe com regras de negócio, mantendo desta forma a independencia
''' da interface de usuário.
''' </summary>
''' <remarks></remarks>
Public Class negCliente
    ''' <summary>
    ''' Data access object built by facCliente in either constructor; every query and write in this
    ''' class goes through it, and Dispose releases and clears it.
    ''' </summary>
    Dim objRepositorio As ICliente
    ''' <summary>
    ''' Token returned by fnAtivarLock when this instance took the configuration lock; it stays
    ''' empty when the lock was already active, so Dispose only releases a lock this instance
    ''' acquired.
    ''' </summary>
    Dim strLockConfig As String
    ''' <summary>
    ''' Connection id given to the second constructor and passed on to the repository and the
    ''' financial-record object built there.
    ''' </summary>
    Dim intIdConexao As Integer
    ' Its calls run on a pool thread (Task.Run): under Mono the request resumes on the caller's synchronization
    ' context, and on a screen's thread, which waits for the reply, it would stay stuck until the timeout.
    Dim objWebservice As sa_cad_webserviceSoapClient = Nothing
    ''' <summary>
    ''' Financial-record business object created alongside the repository in both constructors and
    ''' exposed through NegocioFichaFinanceira.
    ''' </summary>
    Dim objNegocioFicha As negFichaFinanceira

    ''' <summary>
    ''' Builds the web service client only when IN_CadastroRemoto, trimmed and uppercased, equals
    ''' SIM. The remote branches further down call objWebservice, and it is only ever created here.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) 'VRS001
        Try
            ' A value such as " sim " passes this check, because it is trimmed and uppercased
            ' before the comparison.
            If Configuracao.Config.IN_CadastroRemoto.Trim.ToUpper = "SIM" Then
                ' The endpoint is plain HTTP to IN_ServidorCentral, which matches the security
                ' mode of None set two lines below.
                Dim addr As EndpointAddress = New EndpointAddress("http://" & Configuracao.Config.IN_ServidorCentral & "/WebServiceCadastro.asmx")
                Dim binding As BasicHttpBinding = New BasicHttpBinding()
                binding.Name = "WebService1Soap"
                binding.Security.Mode = BasicHttpSecurityMode.None
                objWebservice = New sa_cad_webserviceSoapClient(binding, addr)
            End If

            ' Reset before the lock check, so Dispose can tell whether this instance owns a lock.
            Me.strLockConfig = ""

            ' Only the first instance to find the lock inactive clears the configuration for this
            ' company and user and takes the lock; later instances reuse the configuration as it
            ' is.
            If Not Configuracao.Config.LockAtivo Then
                'Limpa objetos de configuração
                Call Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)

                Me.strLockConfig = Configuracao.Config.fnAtivarLock()
            End If


            Me.objRepositorio = facCliente.fnConstruir() 'SQL

            objNegocioFicha = New negFichaFinanceira(p_intEmpresa, p_strUsuario)
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Builds the repository and the financial-record object against an explicit SQL Server
    ''' connection. It touches neither the configuration lock nor the web service client, so
    ''' objWebservice stays Nothing for instances built this way.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, _
                   ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            Me.objRepositorio = facCliente.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao, BancoDados.Dados.enmTipoBanco.SqlServer)
            ' Company and user come from the global configuration, not from parameters, so they
            ' must already be loaded before this constructor runs.
            objNegocioFicha = New negFichaFinanceira(Configuracao.Config.Empresa, Configuracao.Config.Usuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository and then any configuration lock this instance took. Errors are
    ''' swallowed, so Dispose never throws to its caller.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            ' An empty token means another instance owns the lock, so it is left active.
            If strLockConfig <> "" Then Configuracao.Config.fnDesativarLock(strLockConfig)
        Catch f As Exception
            'Não faz nada.
        End Try
    End Sub

    ''' <summary>
    ''' Opens the consultation screen as a modal dialog with both flags False, using IN_CodEmpresa
    ''' as the company where the other screen helpers use Empresa.
    ''' </summary>
    Public Shared Sub sbChamarTelaConsulta()
        Try
            Dim tela As New frmConsulta(Configuracao.Config.IN_CodEmpresa, Configuracao.Config.Usuario, False, False)
            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Opens the consultation screen with its first flag True and, after the dialog closes, returns
    ''' whatever its ClienteSelecionado property holds.
    ''' </summary>
    Public Shared Function fnChamarTelaCaptura() As basCliente
        Try
            Dim tela As New frmConsulta(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True, False)
            tela.ShowDialog()
            tela.Dispose()

            Return tela.ClienteSelecionado

        Catch err As Exception
            Throw err
        End Try
    End Function

    ' VRS001 17/09/2015 - Início
    Public Function fnChamarTelaCaptura(p_intEmpresa As Integer, _
                                       p_strUsuario As String) As basCliente
        Try
            Dim tela As New frmConsulta(p_intEmpresa, p_strUsuario, True, False)
            tela.ShowDialog()
            tela.Dispose()

            Return tela.ClienteSelecionado

        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Realiza a consulta pelo objeto de filtro, a partir da tela de Captura de Dados ou da Consulta.
    ''' </summary>
    ''' <param name="p_objFiltros">Objeto de filtro</param>
    ''' <returns>Lista com objetos de retorno.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, p_objFiltros As basFiltrosCliente, Optional p_intLimitador As Integer = 0) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaFiltros(p_intEmpresa, p_objFiltros, p_intLimitador)
        Catch err As Exception
            Throw err
        End Try
    End Function
    ' VRS001 17/09/2015 - Fim

    Public Sub sbChamarTelaManutencao(ByVal p_objCliente As basCliente, ByVal p_objClientes As List(Of basClienteResumo), ByVal p_intIndiceCliente As Integer)
        Try
            Dim tela As New frmManutencao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, p_objCliente, p_objClientes, p_intIndiceCliente)
            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Opens the agenda screen for a customer. Any failure is wrapped in a new exception whose
    ''' message names the agenda screen, with the original as its inner exception.
    ''' </summary>
    Public Shared Sub sbChamarTelaAgenda(ByVal p_intEmpresa As Integer, _
                                         ByVal p_strUsuario As String, _
                                         p_objCliente As basCliente)
        Try
            Dim tela As New frmAgenda(p_intEmpresa, p_strUsuario, p_objCliente)

            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw New Exception("Erro ao chamar tela agenda.", err)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the carrier registration screen of the sa_cad_transportadora library for one customer
    ''' code, wrapping failures the same way.
    ''' </summary>
    Public Shared Sub sbChamarTelaTransportadora(ByVal p_intEmpresa As Integer, _
                                         ByVal p_intCodCliente As Integer)
        Try
            Dim tela As sa_cad_transportadora.frmTelaCadTransp
            tela = New sa_cad_transportadora.frmTelaCadTransp(p_intEmpresa, p_intCodCliente)
            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw New Exception("Erro ao chamar tela Transportadora.", err)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the compact report screen modally for the given company and user.
    ''' </summary>
    Public Shared Sub sbRelatorioCompactado(ByVal p_intEmpresa As Integer, _
                                         ByVal p_strUsuario As String)
        Try
            Dim tela As New frmRelatorioCompactado(p_intEmpresa, p_strUsuario)
            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw New Exception("Erro ao chamar tela de relatório.", err)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the maintenance screen with no customer preloaded.
    ''' </summary>
    Public Shared Sub sbChamarTelaManutencao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim tela As New frmManutencao(p_intEmpresa, p_strUsuario)
            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Opens the maintenance screen preloaded from a supplier record, so a supplier can be
    ''' registered as a customer.
    ''' </summary>
    Public Shared Sub sbChamarTelaManutencao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFornecedor As basTBFOR)
        Try
            Dim tela As New frmManutencao(p_intEmpresa, p_strUsuario, p_objFornecedor)
            tela.ShowDialog()
            tela.Dispose()
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Maps a stored phone-type code to its label. Codes 0 to 6 are mapped; any other value, such
    ''' as 9 or -1, returns an empty string. Example: 5 gives "Celular".
    ''' </summary>
    Public Function fnRetornarTipoTelefone(ByVal p_intCodigoTipoTelefone As Integer) As String

        Try

            Dim strTipoTelefone As String = ""

            Select Case p_intCodigoTipoTelefone
                Case 0 : strTipoTelefone = "Fone"
                Case 1 : strTipoTelefone = "Fax"
                Case 2 : strTipoTelefone = "Fone/Fax"
                Case 3 : strTipoTelefone = "Pabx"
                Case 4 : strTipoTelefone = "Telex"
                Case 5 : strTipoTelefone = "Celular"
                Case 6 : strTipoTelefone = "Outros"
            End Select

            Return strTipoTelefone

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Reverse of fnRetornarTipoTelefone. "Fone" and the empty string both give 0, and any unlisted
    ''' label also gives 0 because intTipo starts at 0. Example: "Fax" gives 1.
    ''' </summary>
    Public Function fnRetornarCodigoTipoTelefone(ByVal p_strTipoTelefone As String) As Integer

        Try

            Dim intTipo As Integer = 0

            Select Case p_strTipoTelefone
                Case "Fone", "" : intTipo = 0
                Case "Fax" : intTipo = 1
                Case "Fone/Fax" : intTipo = 2
                Case "Pabx" : intTipo = 3
                Case "Telex" : intTipo = 4
                Case "Celular" : intTipo = 5
                Case "Outros" : intTipo = 6
            End Select

            Return intTipo

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Returns full customer objects for the limiter query, while fnConsultaLimitador below turns
    ''' the same query into summaries.
    ''' </summary>
    Public Function fnConsultaLimitadorCompleto(ByVal p_intEMPRESA As Integer, ByVal p_intLimitador As Integer) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaLimitador(p_intEMPRESA, p_intLimitador)
        Catch err As Exception
            Throw err
        End Try
    End Function

    Public Function fnConsultaData(ByVal p_intEmpresa As Integer, ByVal p_strData As String) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaData(p_intEmpresa, p_strData)
        Catch err As Exception
            Throw err
        End Try
    End Function

    Public Function fnConsulta(ByVal p_intEMPRESA As Integer) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsulta(p_intEMPRESA)
        Catch err As Exception
            Throw err
        End Try
    End Function
    Public Function fnConsultaDataAdaSell(ByVal p_intEmpresa As Integer, ByVal p_strData As String) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaDataAdaSell(p_intEmpresa, p_strData)
        Catch err As Exception
            Throw err
        End Try
    End Function
    ''' <summary>
    ''' Converts each customer from the repository into a basClienteResumo, one for one and in the
    ''' same order; an empty result gives an empty list, because the loop from 0 to -1 never runs.
    ''' </summary>
    Public Function fnConsultaLimitador(ByVal p_intEMPRESA As Integer, ByVal p_intLimitador As Integer) As List(Of basClienteResumo)
        Try
            Dim objClientes As List(Of basCliente) = objRepositorio.fnConsultaLimitador(p_intEMPRESA, p_intLimitador)
            Dim objClientesResumo As New List(Of basClienteResumo)

            For intIndice As Integer = 0 To objClientes.Count - 1
                objClientesResumo.Add(New basClienteResumo(objClientes.Item(intIndice)))
            Next

            Return objClientesResumo
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Same conversion to summaries as fnConsultaLimitador, applied to the company-name search.
    ''' </summary>
    Public Function fnConsultaRazaoSocial(ByVal p_intEMPRESA As Integer, ByVal p_strRazaoSocial As String) As List(Of basClienteResumo)
        Try
            Dim objClientes As List(Of basCliente) = objRepositorio.fnConsultaRazaoSocial(p_intEMPRESA, p_strRazaoSocial)
            Dim objClientesResumo As New List(Of basClienteResumo)

            For intIndice As Integer = 0 To objClientes.Count - 1
                objClientesResumo.Add(New basClienteResumo(objClientes.Item(intIndice)))
            Next

            Return objClientesResumo
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Same conversion to summaries, applied to the trade-name search.
    ''' </summary>
    Public Function fnConsultaNomeFantasia(ByVal p_intEMPRESA As Integer, ByVal p_strNomeFantasia As String) As List(Of basClienteResumo)
        Try
            Dim objClientes As List(Of basCliente) = objRepositorio.fnConsultaNomeFantasia(p_intEMPRESA, p_strNomeFantasia)
            Dim objClientesResumo As New List(Of basClienteResumo)

            For intIndice As Integer = 0 To objClientes.Count - 1
                objClientesResumo.Add(New basClienteResumo(objClientes.Item(intIndice)))
            Next

            Return objClientesResumo
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Same conversion to summaries, applied to the CNPJ search.
    ''' </summary>
    Public Function fnConsultaCNPJ(ByVal p_intEMPRESA As Integer, ByVal p_strCNPJ As String) As List(Of basClienteResumo)
        Try
            Dim objClientes As List(Of basCliente) = objRepositorio.fnConsultaCNPJ(p_intEMPRESA, p_strCNPJ)
            Dim objClientesResumo As New List(Of basClienteResumo)

            For intIndice As Integer = 0 To objClientes.Count - 1
                objClientesResumo.Add(New basClienteResumo(objClientes.Item(intIndice)))
            Next

            Return objClientesResumo
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Same CNPJ search as fnConsultaCNPJ, but it returns the full customer objects without
    ''' conversion.
    ''' </summary>
    Public Function fnConsultaCPFCNPJ(ByVal p_intEMPRESA As Integer, ByVal p_strCNPJ As String) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaCNPJ(p_intEMPRESA, p_strCNPJ)
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Looks up a CPF/CNPJ in the current company first; when a local match exists it is returned
    ''' and the two ByRef objects are left as the caller passed them. With no local match, the
    ''' central service is asked when remote registration is on; otherwise the supplier table is
    ''' searched. The ByRef objects carry back the general registry and CB data the service returns.
    ''' </summary>
    Public Function fnConsultaCPFCNPJ(ByVal p_strCNPJ As String, ByRef p_objClienteCAD As basCAD, ByRef p_objClienteCB As basClienteCB) As basCliente
        Try
            Dim objCliente As basCliente = Nothing
            Dim objClientes As List(Of basCliente) = objRepositorio.fnConsultaCNPJ(Configuracao.Config.Empresa, p_strCNPJ)

            ' More than one local match is possible; only the first is used.
            If objClientes.Count > 0 Then
                objCliente = objClientes.FirstOrDefault
            Else
                If Configuracao.Config.IN_CadastroRemoto.ToUpper = "SIM" Then
                    sa_glo_Componentes.MostraMsg.sbIniciaMsgAguarde(-1, -1, "Consultando CPF/CNPJ na Matriz")
                    ' The SOAP call runs on a pool thread for the reason given in the comment on
                    ' objWebservice, and GetResult blocks here until the XML reply arrives.
                    Dim objXML As XDocument = XDocument.Parse(Task.Run(Function() objWebservice.fnConsultarCliente(p_strCNPJ)).GetAwaiter.GetResult)
                    sa_glo_Componentes.MostraMsg.sbFinalizaMsgAguarde()
                    ' SITUACAO "00" is the only code that builds the customer from the reply. "99"
                    ' shows the server's MENSAGEM and returns Nothing. Any other code clears both
                    ' ByRef objects and also returns Nothing.
                    If objXML.<RETORNO>.<SITUACAO>.Value.ToString.Trim = "00" Then
                        objCliente = New basCliente(New XDocument(objXML.<RETORNO>.<DADOS>.<TBCLI>.<Cliente>))
                        ' When the TBCAD element's value is "23", no general-registry object is
                        ' built and the ByRef output is set to Nothing; the TBCLICB check below
                        ' works the same way.
                        If Not objXML.<RETORNO>.<DADOS>.<TBCAD>.Value.Trim = "23" Then
                            p_objClienteCAD = New basCAD(New XDocument(objXML.<RETORNO>.<DADOS>.<TBCAD>.<CAD>))
                        Else
                            p_objClienteCAD = Nothing
                        End If
                        If Not objXML.<RETORNO>.<DADOS>.<TBCLICB>.Value.Trim = "23" Then
                            p_objClienteCB = New basClienteCB(New XDocument(objXML.<RETORNO>.<DADOS>.<TBCLICB>.<ClienteCB>))
                        Else
                            p_objClienteCB = Nothing
                        End If
                    ElseIf objXML.<RETORNO>.<SITUACAO>.Value.ToString.Trim = "99" Then
                        ' On "99" the ByRef objects are not reassigned, so they keep whatever the
                        ' caller passed in.
                        Call sa_glo_Componentes.MostraMsg.sbMsgErro(objXML.<RETORNO>.<MENSAGEM>.Value.ToString.Trim, "ERRO", "")
                    Else
                        p_objClienteCAD = Nothing
                        p_objClienteCB = Nothing
                    End If
                Else
                    ' The supplier lookup takes no company argument. It leaves both ByRef outputs
                    ' as Nothing because suppliers carry no such data here.
                    objCliente = objRepositorio.fnConsultaCNPJCPFFornecedor(p_strCNPJ).FirstOrDefault
                    p_objClienteCAD = Nothing
                    p_objClienteCB = Nothing
                End If
            End If

            Return objCliente
        Catch err As Exception
            ' Closes the wait message before rethrowing, so a failed web service call or XML parse
            ' does not leave it on screen.
            sa_glo_Componentes.MostraMsg.sbFinalizaMsgAguarde()
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Searches with the company-free CNPJ overload first and falls back to suppliers only when no
    ''' customer is found; it returns Nothing when neither has a match.
    ''' </summary>
    Public Function fnConsultaCPFCNPJWEB(ByVal p_strCNPJ As String) As basCliente
        Try
            Dim objCliente As basCliente = objRepositorio.fnConsultaCNPJ(p_strCNPJ).FirstOrDefault
            If objCliente Is Nothing Then
                objCliente = objRepositorio.fnConsultaCNPJCPFFornecedor(p_strCNPJ).FirstOrDefault
            End If

            Return objCliente
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Returns the first customer with the CNPJ in the given company, or Nothing when there is
    ''' none.
    ''' </summary>
    Public Function fnConsultaCPFCNPJUnico(ByVal p_intEMPRESA As Integer, ByVal p_strCNPJ As String) As basCliente
        Try
            Dim objCliente As basCliente = Nothing
            Dim objClientes As List(Of basCliente)

            objClientes = objRepositorio.fnConsultaCNPJ(p_intEMPRESA, p_strCNPJ)

            If objClientes.Count > 0 Then
                objCliente = objClientes.First
            End If
            Return objCliente
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Same conversion to summaries as the other searches, applied to the code search.
    ''' </summary>
    Public Function fnConsultaCodigo(ByVal p_intEMPRESA As Integer, ByVal p_strCodigo As String) As List(Of basClienteResumo)
        Try
            Dim objClientes As List(Of basCliente) = objRepositorio.fnConsultaCodigo(p_intEMPRESA, p_strCodigo)
            Dim objClientesResumo As New List(Of basClienteResumo)

            For intIndice As Integer = 0 To objClientes.Count - 1
                objClientesResumo.Add(New basClienteResumo(objClientes.Item(intIndice)))
            Next

            Return objClientesResumo
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Returns the first customer with the code in the given company, or Nothing when there is
    ''' none.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEMPRESA As Integer, ByVal p_strCodigo As String) As basCliente
        Try
            Dim objCliente As basCliente = Nothing
            Dim objClientes As List(Of basCliente)

            objClientes = objRepositorio.fnConsultaCodigo(p_intEMPRESA, p_strCodigo)

            If objClientes.Count > 0 Then
                objCliente = objClientes.First
            End If
            Return objCliente
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' The list of state codes is passed to the repository as it is; an empty list is not handled
    ''' here.
    ''' </summary>
    Public Function fnConsultaUF(ByVal p_intEmpresa As Integer, ByVal p_strUFs As List(Of String)) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaUF(p_intEmpresa, p_strUFs)
        Catch err As Exception
            Throw err
        End Try
    End Function

    Public Function fnConsultaClientesDeVendedor(ByVal p_intEmpresa As Integer, ByVal p_strCodVendedor As String) As List(Of basCliente)
        Try
            Return objRepositorio.fnConsultaClientesDeVendedor(p_intEmpresa, p_strCodVendedor)
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Tries an update first. When the update's error message starts with "23", the customer is
    ''' inserted instead. With remote registration on, the central service supplies the code;
    ''' otherwise the local sbInserir assigns one. ByRef lets the caller see the code assigned here.
    ''' </summary>
    Public Sub sbPersistir(ByRef p_objEntrada As basCliente)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch err As Exception
            ' The prefix check reads two characters but requires at least three, so a message of
            ' exactly two characters is rethrown even if it is "23".
            If err.Message.Length >= 3 Then
                If err.Message.Substring(0, 2) = "23" Then
                    Try
                        If Configuracao.Config.IN_CadastroRemoto.ToUpper = "SIM" Then
                            Dim objXML As XDocument
                            Dim strCliente As String = p_objEntrada.fnToXml().ToString()
                            ' "23" is sent in place of both the general registry XML and the CB
                            ' XML, the same placeholder sbPersistir with three arguments uses when
                            ' those objects are Nothing.
                            objXML = XDocument.Parse(Task.Run(Function() objWebservice.fnPersistirCliente(strCliente, "23", "23")).GetAwaiter.GetResult)
                            If objXML.<RETORNO>.<SITUACAO>.Value.ToString = "00" Then
                                ' The central service returns the new customer code in DADOS.
                                ' Example: a DADOS value of 1500 sets Codcliente to 1500 before
                                ' the local insert.
                                p_objEntrada.Codcliente = CInt(objXML.<RETORNO>.<DADOS>.Value.ToString)
                                Try
                                    objRepositorio.sbInserir(p_objEntrada)
                                Catch errr As Exception
                                    If errr.Message.Length >= 3 Then
                                        ' An insert error whose message starts with "22" is
                                        ' ignored, so the method still succeeds after the service
                                        ' has accepted the record; every other insert error
                                        ' propagates.
                                        If Not errr.Message.Substring(0, 2) = "22" Then
                                            Throw errr
                                        End If
                                    Else
                                        Throw errr
                                    End If
                                End Try
                            Else
                                ' Any SITUACAO other than "00" becomes an exception carrying the
                                ' server's trimmed MENSAGEM.
                                Throw New Exception(objXML.<RETORNO>.<MENSAGEM>.Value.ToString.Trim())
                            End If
                        Else
                            sbInserir(p_objEntrada)
                        End If
                    Catch err2 As Exception
                        Throw err2
                    End Try
                Else
                    Throw err
                End If
            Else
                Throw err
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Called only from sbPersistir with three arguments when remote registration is NAO. It saves
    ''' the customer and its related records under the current company, then under IN_EmpresaOrigem,
    ''' then under each company in IN_EmpresaGera. Example: with current company 1, origin 2 and
    ''' list {3, 4}, the customer is written four times and the caller's object ends with Empresa 4.
    ''' </summary>
    Private Sub sbPersistirMultiplasEmpresas(ByRef p_objCliente As basCliente, ByRef p_objCAD As basCAD, ByRef p_objCliCB As basClienteCB)
        Try
            Dim objNegCadastroCB As negClienteCB = New negClienteCB(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objNegCadastroGeral As New negCAD(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            ' The first save keeps whatever Empresa the customer already has, and this save is
            ' where a new customer gets its code, through the update-then-insert fallback.
            sbPersistir(p_objCliente)

            If Not p_objCAD Is Nothing Then
                Try
                    ' The related records take the customer's code only after the first save,
                    ' which is why that save comes first.
                    p_objCAD.Codigo = p_objCliente.Codcliente
                    ' Replaces the object built at the top with one built for company 0 and an
                    ' empty user; that object is then reused for every later company.
                    objNegCadastroGeral = New negCAD(0, "")
                    objNegCadastroGeral.sbPersistir(p_objCAD)
                Catch ex1 As Exception
                    Throw
                End Try
            End If

            If Not p_objCliCB Is Nothing Then
                Try
                    p_objCliCB.Codcliente = p_objCliente.Codcliente
                    objNegCadastroCB = New negClienteCB(0, "")
                    objNegCadastroCB.sbPersistir(p_objCliCB)
                Catch ex1 As Exception
                    Throw
                End Try
            End If

            ' From here on, each save first changes Empresa and then writes the customer, the
            ' general registry and the CB record under that company, in that order.
            p_objCliente.Empresa = CInt(Configuracao.Config.IN_EmpresaOrigem)
            sbPersistir(p_objCliente)

            Try
                If Not p_objCAD Is Nothing Then
                    p_objCAD.Empresa = p_objCliente.Empresa
                    objNegCadastroGeral.sbPersistir(p_objCAD)
                End If
            Catch ex As Exception
                Throw
            End Try

            Try
                If Not p_objCliCB Is Nothing Then
                    p_objCliCB.Empresa = p_objCliente.Empresa
                    objNegCadastroCB.sbPersistir(p_objCliCB)
                End If
            Catch ex1 As Exception
                Throw
            End Try

            ' Each entry must parse as an integer through CInt; a non-numeric entry throws and
            ' stops the loop after the companies already written.
            If Configuracao.Config.IN_EmpresaGera.Count > 0 Then
                For Each strEmpresa As String In Configuracao.Config.IN_EmpresaGera
                    p_objCliente.Empresa = CInt(strEmpresa)
                    sbPersistir(p_objCliente)

                    Try
                        If Not p_objCAD Is Nothing Then
                            p_objCAD.Empresa = p_objCliente.Empresa
                            objNegCadastroGeral.sbPersistir(p_objCAD)
                        End If
                    Catch ex As Exception
                        Throw
                    End Try

                    Try
                        If Not p_objCliCB Is Nothing Then
                            p_objCliCB.Empresa = p_objCliente.Empresa
                            objNegCadastroCB.sbPersistir(p_objCliCB)
                        End If
                    Catch ex1 As Exception
                        Throw
                    End Try
                Next
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves a customer together with its optional general registry and CB records. When
    ''' IN_CadastroRemoto is NAO, in any case, every company is written locally. Every other value
    ''' sends the records to the central service, which returns the customer code, and then writes
    ''' them locally.
    ''' </summary>
    Public Sub sbPersistir(ByRef p_objEntrada As basCliente, ByRef p_objCAD As basCAD, ByRef p_objCliCB As basClienteCB)
        Try
            Dim objXML As XDocument
            Dim strCad As String
            Dim strCliCB As String

            ' Only NAO takes the local path; this branch never touches objWebservice, while every
            ' other value uses it.
            If Configuracao.Config.IN_CadastroRemoto.ToUpper = "NAO" Then
                sbPersistirMultiplasEmpresas(p_objEntrada, p_objCAD, p_objCliCB)
                Exit Sub
            End If

            Try
                'Chamar webservice
                If Not p_objCAD Is Nothing Then
                    strCad = p_objCAD.fnToXml().ToString
                Else
                    ' "23" stands in for a missing record in the service call, the same marker
                    ' this class checks for in the lookup reply.
                    strCad = "23"
                End If
                If Not p_objCliCB Is Nothing Then
                    strCliCB = p_objCliCB.fnToXml().ToString()
                Else
                    strCliCB = "23"
                End If

                Dim strCliente As String = p_objEntrada.fnToXml().ToString()
                ' Blocks on a pool thread for the same reason as in fnConsultaCPFCNPJ.
                objXML = XDocument.Parse(Task.Run(Function() objWebservice.fnPersistirCliente(strCliente, strCad, strCliCB)).GetAwaiter.GetResult)
                If objXML.<RETORNO>.<SITUACAO>.Value.ToString = "00" Then
                    p_objEntrada.Codcliente = CInt(objXML.<RETORNO>.<DADOS>.Value.ToString)
                    Try
                        ' The local insert must come before the related records, because they copy
                        ' the code the service put into Codcliente.
                        objRepositorio.sbInserir(p_objEntrada)
                        If p_objCAD IsNot Nothing Then
                            Try
                                p_objCAD.Codigo = p_objEntrada.Codcliente
                                ' Related records are written through business objects built for
                                ' company 0 and an empty user, as in the multi-company path.
                                Dim objNegCadastroGeral As New negCAD(0, "")
                                objNegCadastroGeral.sbPersistir(p_objCAD)
                            Catch ex As Exception
                                Throw
                            End Try
                        End If

                        If p_objCliCB IsNot Nothing Then
                            Try
                                p_objCliCB.Codcliente = p_objEntrada.Codcliente
                                Dim objNegClienteCB As New negClienteCB(0, "")
                                objNegClienteCB.sbPersistir(p_objCliCB)
                            Catch ex As Exception
                                Throw
                            End Try
                        End If
                    Catch errr As Exception
                        ' Errors from the related-record writes above also end up here, so a
                        ' message starting with "22" from any of them also leads to the update
                        ' path below.
                        If errr.Message.Length >= 3 Then
                            ' A message starting with "22" on insert turns into an update of the
                            ' customer, followed by the same writes of the related records; any
                            ' other error is rethrown.
                            If errr.Message.Substring(0, 2) = "22" Then
                                objRepositorio.sbAlterar(p_objEntrada)
                                If p_objCAD IsNot Nothing Then
                                    Try
                                        p_objCAD.Codigo = p_objEntrada.Codcliente
                                        Dim objNegCadastroGeral As New negCAD(0, "")
                                        objNegCadastroGeral.sbPersistir(p_objCAD)
                                    Catch ex As Exception
                                        Throw
                                    End Try
                                End If

                                If p_objCliCB IsNot Nothing Then
                                    Try
                                        p_objCliCB.Codcliente = p_objEntrada.Codcliente
                                        Dim objNegClienteCB As New negClienteCB(0, "")
                                        objNegClienteCB.sbPersistir(p_objCliCB)
                                    Catch ex As Exception
                                        Throw
                                    End Try
                                End If
                            Else
                                Throw errr
                            End If
                        Else
                            Throw errr
                        End If
                    End Try
                Else
                    ' A SITUACAO other than "00" aborts with the server's message before anything
                    ' is written locally.
                    Throw New Exception(objXML.<RETORNO>.<MENSAGEM>.Value.ToString.Trim())
                End If
            Catch err2 As Exception
                Throw err2
            End Try

        Catch err As Exception

            Throw err

        End Try

    End Sub

    ''' <summary>
    ''' Returns the customer code without using the central service. The code is captured before the
    ''' update, so an update that succeeds returns the caller's code unchanged.
    ''' </summary>
    Public Function fnPersistirDirect(ByVal p_objEntrada As basCliente) As Integer
        Try
            fnPersistirDirect = p_objEntrada.Codcliente
            objRepositorio.sbAlterar(p_objEntrada)
        Catch err As Exception
            If err.Message.Length >= 3 Then
                If err.Message.Substring(0, 2) = "23" Then
                    Try
                        ' A missing code, 0, is filled from fnPegaCodCli before the insert, and
                        ' the returned value is refreshed to that code.
                        If p_objEntrada.Codcliente = 0 Then
                            p_objEntrada.Codcliente = fnPegaCodCli()
                        End If
                        objRepositorio.sbInserir(p_objEntrada)
                        fnPersistirDirect = p_objEntrada.Codcliente
                    Catch err2 As Exception
                        Throw err2
                    End Try
                Else
                    Throw err
                End If
            Else
                Throw err
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same update-then-insert fallback as fnPersistirDirect, but returns nothing. The code it
    ''' assigns is still visible on the object the caller passed in.
    ''' </summary>
    Public Sub sbPersistirWEB(ByVal p_objEntrada As basCliente)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch err As Exception
            If err.Message.Length >= 3 Then
                If err.Message.Substring(0, 2) = "23" Then
                    Try
                        If p_objEntrada.Codcliente = 0 Then
                            p_objEntrada.Codcliente = fnPegaCodCli()
                        End If
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch err2 As Exception
                        Throw err2
                    End Try
                Else
                    Throw err
                End If
            Else
                Throw err
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills a zero code from fnPegaCodCli before inserting; a non-zero code is inserted as given.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basCliente)
        Try

            If p_objEntrada.Codcliente = 0 Then
                p_objEntrada.Codcliente = fnPegaCodCli()
            End If
            objRepositorio.sbInserir(p_objEntrada)
        Catch err As Exception
            Throw err
        End Try
    End Sub

    Public Sub sbAlterar(ByVal p_objEntrada As basCliente)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch err As Exception
            Throw err
        End Try
    End Sub

    ''' <summary>
    ''' Returns whatever the repository's fnMaxCodCli gives; sbInserir and the direct saves use this
    ''' value as the new customer's code.
    ''' </summary>
    Public Function fnPegaCodCli() As Integer
        Try
            Return objRepositorio.fnMaxCodCli()
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Update-then-insert for a single e-mail value, keyed by company and customer code, with the
    ''' same "23" prefix rule as the customer saves.
    ''' </summary>
    Public Sub sbPersistirEmail(ByVal p_intEmpresa As Integer, ByVal p_intCodigo As Integer, ByVal p_strEmail As String)
        Try
            objRepositorio.sbAlterarEmail(p_intEmpresa, p_intCodigo, p_strEmail)
        Catch err As Exception
            If err.Message.Length >= 3 Then
                If err.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserirEmail(p_intEmpresa, p_intCodigo, p_strEmail)
                    Catch err2 As Exception
                        Throw err2
                    End Try
                Else
                    Throw err
                End If
            Else
                Throw err
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any repository error is swallowed, so a failed lookup and a missing salesperson both return
    ''' an empty string.
    ''' </summary>
    Public Function fnConsultaNomeVendedor(ByVal p_intEmpresa As Integer, ByVal p_intCodVendedor As Integer) As String
        Dim objRetorno As String = ""
        Try
            objRetorno = objRepositorio.fnConsultaNomeVendedor(p_intEmpresa, p_intCodVendedor)
        Catch ex As Exception

        End Try
        Return objRetorno
    End Function

    ''' <summary>
    ''' Swallows repository errors the same way, returning an empty string on failure.
    ''' </summary>
    Public Function fnConsultaNomeRepresentante(ByVal p_intEmpresa As Integer, ByVal p_intCodRepresentante As Integer) As String
        Dim objRetorno As String = ""
        Try
            objRetorno = objRepositorio.fnConsultaNomeRepresentante(p_intEmpresa, p_intCodRepresentante)
        Catch ex As Exception

        End Try
        Return objRetorno
    End Function

    ''' <summary>
    ''' Never returns Nothing: with no records it gives a new, empty basCliente.
    ''' </summary>
    Public Function fnConsultaPrimeiroRegistro(ByVal p_intEmpresa As Integer) As basCliente
        Try
            Dim objCliente As basCliente = objRepositorio.fnConsultaPrimeiroRegistro(p_intEmpresa)
            If objCliente Is Nothing Then
                objCliente = New basCliente
            End If
            Return objCliente
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' When there is no record after the given code, it returns the last record, so navigation
    ''' stops at the end instead of returning Nothing; it can still be Nothing if the repository
    ''' finds no last record.
    ''' </summary>
    Public Function fnConsultaProximoRegistro(ByVal p_intEmpresa As Integer, ByVal p_intCodCliente As Integer) As basCliente
        Try
            Dim objCliente As basCliente = objRepositorio.fnConsultaProximoRegistro(p_intEmpresa, p_intCodCliente)
            If objCliente Is Nothing Then
                objCliente = objRepositorio.fnConsultaUltimoRegistro(p_intEmpresa)
            End If
            Return objCliente
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' When there is no earlier record, it returns the first one, mirroring
    ''' fnConsultaProximoRegistro at the start.
    ''' </summary>
    Public Function fnConsultaRegistroAnterior(ByVal p_intEmpresa As Integer, ByVal p_intCodCliente As Integer) As basCliente
        Try
            Dim objCliente As basCliente = objRepositorio.fnConsultaRegistroAnterior(p_intEmpresa, p_intCodCliente)
            If objCliente Is Nothing Then
                objCliente = objRepositorio.fnConsultaPrimeiroRegistro(p_intEmpresa)
            End If
            Return objCliente
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like fnConsultaPrimeiroRegistro, it returns an empty basCliente when there are no records.
    ''' </summary>
    Public Function fnConsultaUltimoRegistro(ByVal p_intEmpresa As Integer) As basCliente
        Try
            Dim objCliente As basCliente = objRepositorio.fnConsultaUltimoRegistro(p_intEmpresa)
            If objCliente Is Nothing Then
                objCliente = New basCliente
            End If
            Return objCliente
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Consulta o cliente de uma determinada rota.
    ''' </summary>
    ''' <param name="p_intIdRota">Id da rota.</param>
    ''' <returns>Lista de clientes que pertencem à rota.</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaRota(ByVal p_intEmpresa As Integer, ByVal p_intIdRota As Integer) As List(Of basCliente)
        Try
            Return objRepositorio.fnconsultarota(p_intEmpresa, p_intIdRota)
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Objeto de negócio de ficha financeira.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NegocioFichaFinanceira As negFichaFinanceira
        Get
            Return objNegocioFicha
        End Get
        Set(ByVal value As negFichaFinanceira)
            objNegocioFicha = value
        End Set
    End Property

End Class
