' Runs the main program's business steps: checking the database connection and updates, choosing
' the working company for a user, checking and activating the per-company license file, and
' opening feature screens picked from the menu. Company choice goes from sbConfiguraEmpresaUsuario
' through sbSelecionaEmpresa. That fills the cached company list and the current company, which
' the license methods and the fallback menu call then read. sbChamaMenu maps a menu key to a
' permission check and a screen loaded by reflection from a DLL, or else hands the key to the VB6
' facade. DLLs, license files, Update.cfg and the updater are all located from the root of the
' drive the program starts from. Most errors are rethrown to the caller, while license copying and
' the licenciador call absorb them.
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports sa_glo_FuncoesGlobais
Imports Selbetec
Imports sa_cad_Empresa
Imports sa_seg_Seguranca
Imports System.IO
Imports Configuracao.Config
Imports Mensagem
Imports Mensagem.MostraMsg
''' <summary>
''' One instance keeps the company cache and the current company between calls, so the cache is
''' reused only when the same instance serves later menu and license calls.
''' </summary>
Public Class negElroroGold

#Region "Atributos"
    ''' <summary>
    ''' Companies the current user may use, with blank CGC removed. It is Nothing until the first
    ''' sbSelecionaEmpresa call and is reloaded only when the global user changes. ReplicarLicenca
    ''' searches it for companies sharing a CNPJ.
    ''' </summary>
    Private objTodasEmpresas As List(Of basEmpresa)
    ''' <summary>
    ''' Company whose CGC and code drive the license file names and the fallback menu call. It is
    ''' Nothing until a company is selected, and fnVerificaLicencaLocal raises an error while it is
    ''' Nothing.
    ''' </summary>
    Private objEmpresaAtual As basEmpresa
    ''' <summary>
    ''' Facade to the VB6 layer, created once per instance. It serves version updates on older
    ''' installs and menu keys not handled in sbChamaMenu.
    ''' </summary>
    Private objFachadaVB6 As sa_glo_FacGold.Fachada
    ''' <summary>
    ''' Elroro folder on the start-up drive, with a trailing backslash. It is assigned only at the
    ''' start of sbChamaMenu, so sbChamaCadastroEmpresa sees Nothing here until sbChamaMenu has run
    ''' once.
    ''' </summary>
    Private strAuxPatch As String
    ''' <summary>
    ''' User the cached company list was loaded for. It is compared with the global Usuario to
    ''' decide whether the cache must be reloaded.
    ''' </summary>
    Private strUsuarioEmpresas As String

    Private Const Const_TentativasConexao As Integer = 3
    Private Const Const_IntervaloTentativas As Integer = 5

    ''' <summary>
    ''' Shared caption for every message box raised here, read through NomeAplicacao.
    ''' </summary>
    Private Shared strConst_NomeAplicacao As String = "Elroro Gold"
#End Region

#Region "Método Construtor"
    Public Sub New()
        Try

            ' Leaving the list as Nothing makes the first sbSelecionaEmpresa call load it.
            objTodasEmpresas = Nothing
            objFachadaVB6 = New sa_glo_FacGold.Fachada

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Exposes the repository's database check; exceptions pass through to the caller.
    ''' </summary>
    Public Function fnVerificarBancoDados() As Boolean
        Try
            Return repElroroGold.fnVerificaBancoDeDados()
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Switches the session to a company and user, and the order matters. The lock is released
    ''' first and the globals are reloaded. Only after that does sbSelecionaEmpresa read the global
    ''' Usuario and Config.Empresa to pick the current company.
    ''' </summary>
    Public Sub sbConfiguraEmpresaUsuario(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            'Desativa Lock, caso esteja ativo. 
            'Este lock protege alguns recursos para acesso a somente 1 usuário por vez (ex: Menu). 
            'Como voltará para algum menu, o lock será desativado e reativado somente quando for entrar em alguma tela que o utilizaria.
            If LockAtivo Then
                sbForcarDesativarLock()
            End If

            'Carrega Variáveis Globais, baseados na empresa e usuário selecionado
            sbLimparConfig(p_intEmpresa, p_strUsuario)

            'Carrega informações da empresa setada
            sbSelecionaEmpresa()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the installed version as four dot-separated two-digit groups, or an empty string
    ''' when the VB6 path reports status 99. Installs whose version text is at least 06044001 use
    ''' the newer updater; older ones go through the VB6 facade.
    ''' </summary>
    Public Function fnVerificaVersao(p_blnAtualizaVersaoAtual As Boolean) As String
        Try
            Dim strRetorno As String = ""

            Dim objAtualiza As New allaZo.negPririLio
            ' The comparison is on text, not numbers, so it orders correctly only while both sides
            ' are eight digits with leading zeros. For example, "06050000" sorts after "06044001",
            ' the same as numerically.
            If objAtualiza.fnRetornaVersao().Trim().ToUpper() >= "06044001" Then
                strRetorno = objAtualiza.fnExecutaUpdate(p_blnAtualizaVersaoAtual, False)
                strRetorno = strRetorno.Substring(0, 2) & "." & strRetorno.Substring(2, 2) & "." & strRetorno.Substring(4, 2) & "." & strRetorno.Substring(6, 2)

            Else
                strRetorno = objFachadaVB6.fnAtualizaVersao(IN_Sistema, p_blnAtualizaVersaoAtual)

                ' The VB6 reply starts with a two-character status followed by one separator
                ' character, and any status other than 99 is success.
                If strRetorno.Substring(0, 2) <> "99" Then
                    ' Dropping the first three characters leaves the bare eight-digit version,
                    ' which is then formatted as in the other branch.
                    strRetorno = strRetorno.Substring(3)
                    strRetorno = strRetorno.Substring(0, 2) & "." & strRetorno.Substring(2, 2) & "." & strRetorno.Substring(4, 2) & "." & strRetorno.Substring(6, 2)

                Else
                    ' On status 99 the text after the status is shown as an error, and an empty
                    ' version is returned instead of an exception.
                    MostraMsg.sbMsgOk(strRetorno.Substring(3), NomeAplicacao, ImagemMsg.Erro)
                    strRetorno = ""
                End If
            End If
            objAtualiza = Nothing

            Return strRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Changes only the company. The current global user is passed back in, so the cached company
    ''' list is kept and only the current company is chosen again.
    ''' </summary>
    Public Sub sbAlteraEmpresa(p_intEmpresa As Integer)
        Try
            sbConfiguraEmpresaUsuario(p_intEmpresa, Usuario)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the external updater was launched. The caller gets False both when
    ''' there is no update and on any failure.
    ''' </summary>
    Public Function fnVerificaAtualizacaoDoSistema() As Boolean
        Try
            Dim objAtualiza As sa_glo_AdaUpdate.AdaUpdate
            Dim strRet As String
            Dim blnAtualizou As Boolean = False
            objAtualiza = New sa_glo_AdaUpdate.AdaUpdate

            strRet = objAtualiza.fnVerificar()

            ' "00" from fnVerificar means an update is available. Shell starts AdaUpdate.exe
            ' minimized with focus and does not wait for it, so True only means the
            ' updater was launched.
            If strRet.Substring(0, 2) = "00" Then
                'Atualizar o sistema
                Shell(Path.GetPathRoot(Application.StartupPath) & "Elroro\exe\AdaUpdate.exe", AppWinStyle.MinimizedFocus)
                blnAtualizou = True
            End If

            Return blnAtualizou

        Catch ex As Exception
            ' Any exception, including a reply shorter than two characters, gives False instead of
            ' reaching the caller.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the license check and then starts activation at once, without the prompts and result
    ''' mapping of fnVerificaLicencaLocal. No value is ever assigned, so the result is Nothing. Any
    ''' failure, including no selected company or an invalid CNPJ, ends in the empty handler without
    ''' a message.
    ''' </summary>
    Public Function fnAbreLicenciador() As String

        Try
            Dim strRetorno As String

            Dim objLicenca As New CInicio

            Dim strCNPJ As String = Globais.fnRetiraMascara(objEmpresaAtual.Cgc).Trim
            Dim strLicLocal As String
            Dim strPrefixoLicenca As String

            Dim boolSucessoLic As Boolean = False
            strLicLocal = Path.GetPathRoot(Application.StartupPath) & "Elroro"
            'Verifica se a licença local é válida
            If strCNPJ.Trim.Length = 14 Then
                strPrefixoLicenca = "0002 - Gold"
                ' Only the first four characters of the prefix go into the file name. "0002 -
                ' Gold" with company 5 gives "SSTI00025.lic" under the Elroro folder of the
                ' start-up drive. ReplicarLicenca builds the same name with a fixed "SSTI0002", so
                ' both must change together.
                objLicenca.Fprocessa(strCNPJ, strPrefixoLicenca, strLicLocal & "\SSTI" & strPrefixoLicenca.Substring(0, 4) & objEmpresaAtual.Empresa & ".lic")
                ' Activation runs whatever Fprocessa reported, and neither call's result is
                ' examined.
                objLicenca.Fativar(0)
            Else
                Throw New Exception("CNPJ não cadastrado ou inválido")
            End If


        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Checks the current company's license file, asks the user whether to activate when needed,
    ''' and returns a status text. Most outcomes are rewritten to start with "00" for usable or "99"
    ''' for refused or failed activation; replies the mapping does not recognise are returned as
    ''' produced. Throws when no company is selected or the CNPJ is not 14 characters.
    ''' </summary>
    Public Function fnVerificaLicencaLocal() As String
        Try
            Dim strRetorno As String
            strRetorno = ""

            'Verifica se tem empresa selecionada
            If objEmpresaAtual IsNot Nothing Then
                Dim objLicenca As New CInicio
                Dim strCNPJ As String = Globais.fnRetiraMascara(objEmpresaAtual.Cgc).Trim
                Dim strRetIniNumerador As String
                Dim strRetFuncao As String
                Dim mFator() As String
                Dim resp As MsgBoxResult
                Dim strQtdLicencas As String
                Dim boolSucessoLic As Boolean = False
                Dim strPrefixoLicenca As String
                ' License files sit in the Elroro folder at the root of the start-up drive. Each
                ' is named SSTI, plus the first four characters of the prefix, plus the company
                ' code: company 12 gives SSTI000212.lic.
                Dim strLicLocal As String = Path.GetPathRoot(Application.StartupPath) & "Elroro"
                'Verifica se a licença local é válida
                If strCNPJ.Trim.Length = 14 Then
                    strPrefixoLicenca = "0002 - Gold"

                    strRetIniNumerador = objLicenca.Fprocessa(strCNPJ, strPrefixoLicenca, strLicLocal & "\SSTI" & strPrefixoLicenca.Substring(0, 4) & objEmpresaAtual.Empresa & ".lic")

                    ' Fprocessa codes from 01 to 87 mean the license needs attention and lead to a
                    ' prompt; 00 and codes from 88 up go to the else branch. A non-numeric code
                    ' makes CInt throw, and the exception is rethrown.
                    If CInt(strRetIniNumerador.Substring(0, 2)) > 0 And CInt(strRetIniNumerador.Substring(0, 2)) < 88 Then
                        ' Code 11 means the license is still valid but near expiry. Splitting on
                        ' "#" puts the remaining days in the second field.
                        If strRetIniNumerador.Substring(0, 2) = "11" Then
                            ' Only this branch sets the flag. So an 88 reply from Fativar here
                            ' counts as still activated, while the same reply in the other
                            ' branches means cancelled.
                            boolSucessoLic = True
                            mFator = strRetIniNumerador.Split("#")
                            ' IN_HoraLic limits the expiry prompt to about once per hour on the
                            ' 12-hour "hh" clock. With IN_HoraLic "09", at 10 the difference is 1
                            ' and no prompt appears; at 11 it is 2, so the user is asked and "11"
                            ' is stored. Going from 12 to 01 gives a negative difference and also
                            ' prompts.
                            If Val(Format(Now, "hh")) - Val(IN_HoraLic) > 1 Or Val(Format(Now, "hh")) - Val(IN_HoraLic) < 0 Then
                                resp = sbMsgSimNao("O Produto vai expirar em " & mFator(1) & " dias, deseja ativar agora?", NomeAplicacao, 0)
                                IN_HoraLic = Format(Now, "hh").Trim
                            Else
                                resp = MsgBoxResult.No
                            End If

                            ' Declining, or skipping the prompt, keeps the still-valid license and
                            ' reports success.
                            If resp = MsgBoxResult.No Then
                                strRetIniNumerador = "00 - Produto ativado."
                            Else
                                ' Fativar(0) runs activation and its two-character code is mapped.
                                ' 88 depends on the flag above, 00 is success and copies the new
                                ' file to sibling companies, and 11 is failure. Any other reply is
                                ' returned unchanged.
                                strRetIniNumerador = objLicenca.Fativar(0)
                                If Mid(strRetIniNumerador, 1, 2) = "88" Then
                                    If Not boolSucessoLic Then
                                        strRetIniNumerador = "99 - Ativação cancelada."
                                    Else
                                        strRetIniNumerador = "00 - Produto ativado."
                                    End If
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "00" Then
                                    strRetIniNumerador = "00 - Ativação efetuada."
                                    ' Only a fresh activation is copied, so companies sharing the
                                    ' CNPJ receive the new license file.
                                    ReplicarLicenca(strCNPJ, strLicLocal)
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "11" Then
                                    strRetIniNumerador = "99 - Ativação não efetuada."
                                End If
                            End If

                        ElseIf strRetIniNumerador.Substring(0, 2) = "77" Then
                            resp = sbMsgSimNao("O arquivo de licença não foi encontrado, deseja ativar agora?", NomeAplicacao, 0)
                            If resp = MsgBoxResult.No Then
                                strRetIniNumerador = "99 - Ativação cancelada."
                            Else
                                strRetIniNumerador = objLicenca.Fativar(0)
                                If Mid(strRetIniNumerador, 1, 2) = "88" Then
                                    If Not boolSucessoLic Then
                                        strRetIniNumerador = "99 - Ativação cancelada."
                                    Else
                                        strRetIniNumerador = "00 - Produto ativado."
                                    End If
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "00" Then
                                    strRetIniNumerador = "00 - Ativação efetuada."
                                    ReplicarLicenca(strCNPJ, strLicLocal)
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "11" Then
                                    strRetIniNumerador = "99 - Ativação não efetuada."
                                End If
                            End If

                        ElseIf strRetIniNumerador.Substring(0, 2) = "33" Then
                            resp = sbMsgSimNao("O Produto ainda não foi ativado, deseja ativar agora?", NomeAplicacao, 0)
                            If resp = MsgBoxResult.No Then
                                strRetIniNumerador = "99 - Ativação cancelada."
                            Else
                                strRetIniNumerador = objLicenca.Fativar(0)
                                If Mid(strRetIniNumerador, 1, 2) = "88" Then
                                    If Not boolSucessoLic Then
                                        strRetIniNumerador = "99 - Ativação cancelada."
                                    Else
                                        strRetIniNumerador = "00 - Produto ativado."
                                    End If
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "00" Then
                                    strRetIniNumerador = "00 - Ativação efetuada."
                                    ReplicarLicenca(strCNPJ, strLicLocal)
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "11" Then
                                    strRetIniNumerador = "99 - Ativação não efetuada."
                                End If
                            End If

                        Else
                            resp = sbMsgSimNao("O Produto expirou, deseja ativar agora?", NomeAplicacao, 0)
                            If resp = MsgBoxResult.No Then
                                strRetIniNumerador = "99 - Ativação cancelada."
                            Else
                                strRetIniNumerador = objLicenca.Fativar(0)

                                If Mid(strRetIniNumerador, 1, 2) = "88" Then
                                    If Not boolSucessoLic Then
                                        strRetIniNumerador = "99 - Ativação cancelada."
                                    Else
                                        strRetIniNumerador = "00 - Produto ativado."
                                    End If
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "00" Then
                                    strRetIniNumerador = "00 - Ativação efetuada."
                                    ReplicarLicenca(strCNPJ, strLicLocal)
                                ElseIf Mid(strRetIniNumerador, 1, 2) = "11" Then
                                    strRetIniNumerador = "99 - Ativação não efetuada."
                                End If
                            End If


                        End If
                    Else

                        ' Outside the 01–87 band only 00 is rewritten; 88 and higher codes are
                        ' returned as Fprocessa produced them.
                        If Mid(strRetIniNumerador, 1, 2) = "00" Then
                            strRetIniNumerador = "00 - Produto ativado."
                        End If
                    End If
                    objLicenca = Nothing
                    strRetorno = strRetIniNumerador
                Else
                    Throw New Exception("CNPJ não cadastrado ou inválido")
                End If
            Else
                Throw New Exception("Nenhuma empresas selecionada para verifica a licença.")
            End If




            Return strRetorno
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the update signal file was used up or when the company query below fails,
    ''' and False otherwise. Exceptions outside that inner query also give False.
    ''' </summary>
    Public Function fnVerificaForce() As Boolean
        Try
            fnVerificaForce = False
            ' Update.cfg at the root of the program's drive works as a one-time signal. It is read,
            ' deleted, and the version it holds is stored, so the next call no longer sees it.
            If File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Update.cfg") Then
                Dim reader As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Update.cfg")
                Dim strVersao = reader.ReadToEnd()
                reader.Close()
                reader.Dispose()
                File.Delete(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Update.cfg")
                ' A blank file still counts as a signal and returns True, but no version is
                ' stored.
                If strVersao.Trim() <> "" Then
                    repElroroGold.fnAlteraVersao(strVersao)
                End If
                Return True
            Else
                'verifica se eh o ambiente de treinamento
                Try
                    ' Company 1 is queried with user Admin. Only a failure of this query changes
                    ' the result, to True; a successful query leaves the default False.
                    Dim objEmp As New negEmpresa(1, "Admin")
                    objEmp.fnConsulta()

                Catch ex As Exception
                    Return True
                End Try
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Opens the screen for a menu key, compared after trimming and upper-casing. Keys guarded by
    ''' negSeguranca.fnChecaSeguranca do nothing at all when permission is denied. Screens come from
    ''' DLLs loaded by fnChamaDll and are invoked by name on the returned object.
    ''' </summary>
    Public Sub sbChamaMenu(p_strChamada As String)
        Try
            Dim strRetorno As String = ""
            ' Set on every call because fnChamaDll builds DLL paths from it: with the program on
            ' drive C: the estoque screens load from C:\Elroro\Dll\sa_est_Estoque.dll.
            strAuxPatch = Path.GetPathRoot(Application.StartupPath) & "Elroro\"
            Select Case p_strChamada.Trim.ToUpper
                Case "MNUARQ_LICENCIADOR"
                    fnAbreLicenciador()

                Case "MNULOG_MULTIPLOESTOQUE_RELATORIOPRODUTO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "MULTIESTOQUE", "REL") Then
                        ' In the default mode the class is constructed with Empresa and Usuario,
                        ' and the routine name is checked to exist before it is called.
                        fnChamaDll("sa_est_Estoque", "negEstoque", "sbChamarTelaRelatorioProduto").sbChamarTelaRelatorioProduto()
                    End If

                Case "MNULOG_MULTIPLOESTOQUE_RELATORIOTRANSFERENCIAS"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "MULTIESTOQUE", "REL") Then
                        fnChamaDll("sa_est_Estoque", "negEstoque", "sbChamarTelaRelatorioTransferencia").sbChamarTelaRelatorioTransferencia()
                    End If

                Case "MNULOG_MULTIPLOESTOQUE_TRANSFERENCIA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "MULTIESTOQUE", "DIG") Then
                        fnChamaDll("sa_est_Estoque", "negTransferencia", "sbChamarTelaTransferencia").sbChamarTelaTransferencia()
                    End If

                Case "MNULOG_MULTIPLOESTOQUE_ESTOQUES"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "MULTIESTOQUE", "ATU") Then
                        fnChamaDll("sa_est_Estoque", "negEstoque", "sbChamarTelaEstoque").sbChamarTelaEstoque()
                    End If

                Case "MNULOG_MULTIPLOESTOQUE_LOCALIDADES"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "MULTIESTOQUE", "ATU") Then
                        fnChamaDll("sa_est_Estoque", "negLocalidade", "sbChamarTelaLocalidade").sbChamarTelaLocalidade()
                    End If

                Case "MNULOG_MULTIPLOESTOQUE_IMPRIMIRETIQUETAS"
                    fnChamaDll("sa_est_Estoque", "negTransferencia", "sbChamarTelaEtiquetas").sbChamarTelaEtiquetas()

                Case "MNULOG_FISCAL_ESCRITURACAO"
                    ' Passing False creates the class with no arguments, so company and user go to
                    ' the called method instead.
                    Call fnChamaDll("sa_fis_Escrituracao", "negEscrituracao", "sbChamaTelaEscrituracao", False).sbChamaTelaEscrituracao(Empresa, Usuario)

                Case "MNU_DIGITACAO_PRODUCAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CAD_PRODUCAO", "acesso") Then
                        fnChamaDll("sa_cad_Producao", "negProducaoLote", "sbChamarTelaDigitacao").sbChamarTelaDigitacao(Empresa, Usuario)
                    End If

                Case "MNU_CONSULTA_PRODUCAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CAD_PRODUCAO", "acesso") Then
                        fnChamaDll("sa_cad_Producao", "negProducaoLote", "fnChamarTelaConsulta").fnChamarTelaConsulta(Empresa, Usuario)
                    End If

                Case "MNU_CONFIG_PRODUCAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CAD_PRODUCAO", "acesso") Then
                        fnChamaDll("sa_cad_Producao", "negProducaoLote", "sbChamarTelaConfiguracao").sbChamarTelaConfiguracao(Empresa, Usuario)
                    End If

                Case "MNU_OREDEMDESERVICO_DIGITACAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "LOGORDEMSERVICO", "acesso") Then
                        fnChamaDll("sa_log_OrdemServico", "negordemServico", "fnChamarTelaCadastro").fnChamarTelaCadastro(Empresa, Usuario)
                    End If

                Case "MNU_OREDEMDESERVICO_CONSULTA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "LOGORDEMSERVICO", "acesso") Then
                        fnChamaDll("sa_log_OrdemServico", "negordemServico", "fnChamarTelaConsulta").fnChamarTelaConsulta(Empresa, Usuario)
                    End If

                Case "MNU_OREDEMDESERVICO_CONFIGURACAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "LOGORDEMSERVICO", "acesso") Then
                        fnChamaDll("sa_log_OrdemServico", "negordemServico", "fnChamarTelaConfiguracao").fnChamarTelaConfiguracao(Empresa, Usuario)
                    End If
                Case "MNU_LOCALIDADE_POR_CLASSE"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "MULTIESTOQUE", "ATU") Then
                        fnChamaDll("sa_seg_Seguranca", "negClasseLocalidade", "sbChamarTelaRelacionamento").sbChamarTelaRelacionamento()
                    End If
                Case "MNU_ADACHCEK"
                    Call fnChamaDll("sa_fer_AdaCheck", "negAdaCheck", "sbSalvar", False).sbSalvar(True, True)
                Case "MNU_CONFIGMENU"
                    sa_glo_MenuElroro.negMenuElroro.sbTelaConfiguracaoMenu(Empresa, Usuario)
                Case "MNULOG_GER_FATURAMENTO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLECGE", "INI") Then
                        fnChamaDll("sa_ger_Gerencial", "negRelatorioFaturamento", "sbTelaConsultaFaturamento").sbTelaConsultaFaturamento(Empresa, Usuario)
                    End If
                Case "MNULOG_EMI_COMPRECEBMERC"
                    fnChamaDll("sa_log_Relatorios", "negRelatorios", "sbChamaTelaRecebimentoMercadoria").sbChamaTelaRecebimentoMercadoria(Empresa, Usuario)

                Case "MNUCAD_DEPARTAMENTO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEDPT", "INI") Then
                        fnChamaDll("sa_cad_CadastroGeral", "negDepartamento", "sbAbreTelaConsulta").sbAbreTelaConsulta(Empresa, Usuario)
                    End If

                Case "MNUDOC_DEVOLUCAOENT"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "DOCUMENTO", "DEVENT") Then
                        Call fnChamaDll("sa_log_Documento", "negDocumento", "sbAbreTelaDevolucao").sbAbreTelaDevolucao(Empresa, Usuario, True)
                    End If

                Case "MNUDOC_DEVOLUCAOSAI"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "DOCUMENTO", "DEVSAI") Then
                        Call fnChamaDll("sa_log_Documento", "negDocumento", "sbAbreTelaDevolucao").sbAbreTelaDevolucao(Empresa, Usuario, False)
                    End If

                Case "MNUCAD_EMP_ATUALIZACAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEPAR", "INI") Then
                        fnChamaDll("sa_cad_Empresa", "negEmpresa", "sbChamaTelaCadastro").sbChamaTelaCadastro(Empresa, Usuario)
                    End If
                Case "MNUCAD_EMP_CONSULTA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEPAR", "INI") Then
                        fnChamaDll("sa_cad_Empresa", "negEmpresa", "sbChamaTelaConsulta").sbChamaTelaConsulta(Empresa, Usuario)
                    End If

                Case "MNUPDV_NFCE"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALNOTEC", "ABRIR") Then
                        fnChamaDll("calnoTec", "negNFCE", "sbAbreTelaNFCE", False).sbAbreTelaNFCE(Empresa, Usuario)
                    End If
                Case "MNU_ANALISEFATURAMENTONFCE"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALNOTEC", "ANAFAT") Then
                        fnChamaDll("calnoTec", "negNFCE", "sbAbreTelaAnaliseFaturamento", False).sbAbreTelaAnaliseFaturamento(Empresa, Usuario)
                    End If
                Case "MNUPDV_PDV"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "SA_PDV_PDV", "ABRIR") Then
                        fnChamaDll("sa_pdv_PDV", "negPDV", "sbAbreTela").sbAbreTela(Empresa, Usuario)
                    End If

                Case "MNUPDV_CONFIG_NFCE"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALNOTEC", "CONFIG") Then
                        fnChamaDll("calnoTec", "negNFCE", "sbAbreTelaConfiguracao", False).sbAbreTelaConfiguracao()

                    End If

                Case "MNUFIS_SITUACAO_CON"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALCULO", "ENTRIB") Then
                        fnChamaDll("Calculo", "NegCalculo", "sbTelaConsultaSituacao", False).sbTelaConsultaSituacao(Empresa, Usuario)
                    End If

                Case "MNUFIS_SITUACAO_CAD"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALCULO", "ENTRIB") Then
                        fnChamaDll("Calculo", "NegCalculo", "sbTelaCadastroSituacao", False).sbTelaCadastroSituacao(Empresa, Usuario)
                    End If

                Case "MNUFIS_TRIBUTACAO_CON"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALCULO", "ENTRIB") Then
                        fnChamaDll("Calculo", "NegCalculo", "sbTelaConsultaTributacao", False).sbTelaConsultaTributacao(Empresa, Usuario)
                    End If

                Case "MNUFIS_TRIBUTACAO_CAD"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALCULO", "ENTRIB") Then
                        fnChamaDll("Calculo", "NegCalculo", "sbTelaCadastroTributacao", False).sbTelaCadastroTributacao(Empresa, Usuario)
                    End If

                Case "MNUCAD_CLI_CONSULTA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLECLI", "CON") Then
                        fnChamaDll("sa_cad_Cliente", "negCliente", "sbChamarTelaConsulta").sbChamarTelaConsulta()
                    End If

                Case "MNUCAD_CLI_ATUALIZACAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLECLI", "ATU") Then
                        fnChamaDll("sa_cad_Cliente", "negCliente", "sbChamarTelaManutencao").sbChamarTelaManutencao(Empresa, Usuario)
                    End If

                Case "MNUCAD_FOR_CONSULTA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEFOR", "CON") Then
                        fnChamaDll("sa_cad_fornecedor", "negFornecedor", "sbChamaTelaConsulta").sbChamaTelaConsulta(Empresa, Usuario)
                    End If

                Case "MNUCAD_FOR_ATUALIZACAO"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEFOR", "ATU") Then
                        fnChamaDll("sa_cad_fornecedor", "negFornecedor", "sbChamaTelaManutencao").sbChamaTelaManutencao(Empresa, Usuario)
                    End If

                Case "MNUCAD_FOR_RELATORIOS_COMPRA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEFOR", "RELFORCOMP") Then
                        fnChamaDll("sa_ger_Relatorios", "negRelatoriosGerenciais", "sbChamarTelaMelhoresFornecedoresPorCompra").sbChamarTelaMelhoresFornecedoresPorCompra(Empresa, Usuario)
                    End If

                Case "MNUCAD_FOR_RELATORIOS_VENDA"
                    If negSeguranca.fnChecaSeguranca(Empresa, Usuario, "PJOLEFOR", "RELFORVEN") Then
                        fnChamaDll("sa_ger_Relatorios", "negRelatoriosGerenciais", "sbChamarTelaMelhoresFornecedoresPorVenda").sbChamarTelaMelhoresFornecedoresPorVenda(Empresa, Usuario)
                    End If

                Case "MNULOG_FISCAL_CONTADORES"
                    Call fnChamaDll("sa_cad_Contadores", "negContador", "sbAbreTela").sbAbreTela(Empresa, Usuario)

                Case "MNUGER_RELATORIOPRAZOMEDIO"
                    Call fnChamaDll("sa_ger_Gerencial", "negRelatorioRelatorioPrazoMedio", "sbChamaTelaRelatorioPrazoMedio", False).sbChamaTelaRelatorioPrazoMedio(Empresa, Usuario)

                Case "MNUGER_PRODSEMMOVIMENTACAO"
                    Call fnChamaDll("sa_cad_Produto", "negProduto", "sbChamarTelaConsultarRelatorioSemMovimento").sbChamarTelaConsultarRelatorioSemMovimento(Empresa, Usuario)

                Case "MNUCAD_BANCO"
                    Call fnChamaDll("sa_cad_banco", "negbanco", "sbAbriTelaConsulta").sbAbriTelaConsulta(Empresa, Usuario)

                Case "MNUFIN_BRADESCO_BOLETO"
                    fnChamaDll("sa_fin_Boleto", "negTelas", "sbChamaTelaBoleto", False).sbChamaTelaBoleto(Empresa, Usuario)

                Case "MNUFIN_BRADESCO_REMESSA"
                    fnChamaDll("sa_fin_Boleto", "negTelas", "sbChamaTelaRemessa", False).sbChamaTelaRemessa(Empresa, Usuario)

                Case "MNUFIN_BRADESCO_RETORNO"
                    fnChamaDll("sa_fin_Boleto", "negTelas", "sbChamaTelaRetorno", False).sbChamaTelaRetorno(Empresa, Usuario)

                Case "MNUCAD_ALIQUOTAPORUF"
                    Call fnChamaDll("sa_cad_ICMS", "negTBICMUF", "sbAbriTelaCadastroICMS").sbAbriTelaCadastroICMS(Empresa, Usuario)

                Case "MNU_RELATORIONFCE"
                    Call fnChamaDll("sa_pdv_Relatorio", "negFaturamento", "sbAbreTelaRelatorios", False).sbAbreTelaRelatorios(Empresa, Usuario)

                Case "MNU_CAD_ROTEIROS"
                    Call fnChamaDll("sa_log_Roteiro", "negRotas", "sbChamaTelaModelos").sbChamaTelaModelos(Empresa, Usuario)

                Case "MNU_CAD_ZONAS"
                    Call fnChamaDll("sa_log_Roteiro", "negRotas", "sbChamaTelaZonas").sbChamaTelaZonas(Empresa, Usuario)

                Case "MNU_CAD_RELATO_EXPORTAR"
                    Call fnChamaDll("sa_cad_relato", "negExportaRelato", "sbAbreTelaRelato").sbAbreTelaRelato(Empresa, Usuario)

                Case "MNU_CAD_RELATO_IMPOTRTAR"
                    Call fnChamaDll("sa_cad_relato", "negImportaConciliacao", "sbAbreTelaImportacao").sbAbreTelaImportacao(Empresa, Usuario)
                Case "MNU_CAIXADETALHADO"
                    Call fnChamaDll("sa_pdv_Relatorio", "negCaixaDetalhadoNFCE", "sbAbreTelaCaixaDetalhadoNFCE").sbAbreTelaCaixaDetalhadoNFCE(Empresa, Usuario)
                Case "MNU_FATURAMENTONFCE"
                    Call fnChamaDll("sa_pdv_Relatorio", "negFaturamento", "sbAbreTelaRelatorios", False).sbAbreTelaRelatorios(Empresa, Usuario)
                Case "MNU_MOVIMENTACAOCAIXA"
                    Call fnChamaDll("sa_pdv_Relatorio", "negMovimentacaoCaixa", "sbAbreTelaMovimentacaoCaixa", False).sbAbreTelaMovimentacaoCaixa(Empresa, Usuario)
                Case "MNU_RELMAPARESUMO"
                    Call fnChamaDll("sa_pdv_ReducaoZCupom", "negRelatorioMapaResumo", "sbAbreTelaRelatorioMapaResumo").sbAbreTelaRelatorioMapaResumo(Empresa, Usuario)
                Case "MNU_RELATORIODINAMICO"
                    Call fnChamaDll("sa_glo_Relatorio", "negRelatorioDinamico", "sbAbreTelaRelatorio").sbAbreTelaRelatorio(Empresa, Usuario)

                Case "MNU_CONTACLIENTE_RETAGUARDA"
                    Call fnChamaDll("sa_log_ContaCliente", "negContaCliente", "sbChamaTelaPrincipal").sbChamaTelaPrincipal(Empresa, Usuario)

                Case "MNU_CONTACLIENTE_PREPARO"
                    Call fnChamaDll("sa_log_ContaCliente", "negContaCliente", "sbChamaTelaPreparo").sbChamaTelaPreparo(Empresa, Usuario)

                Case "MNU_POUND"
                    sbChamaBalanca()

                Case "MNU_CAD_CEP"
                    chamaCadastrar()
                Case "MNU_CON_CEP"
                    chamaConsulta()
                Case "MNU_CON_TPCONTRATO"
                    ' fnChamaDll trims the class name, so the leading space still resolves to the
                    ' type sa_ctr_Tpcontrato.neg_Tpcontrato.
                    Call fnChamaDll("sa_ctr_Tpcontrato", " neg_Tpcontrato", "fnChamaCadastro").fnChamacadastro()

                Case "MNULOG_PROD_CAD_GRUPO"
                    Call fnChamaDll("sa_cad_Grupo", " NegGrupo", "sbAbreTelaManutencaoGrupo").sbAbreTelaManutencaoGrupo(Empresa, Usuario)

                Case "MNUCAD_CLI_RELACIONAMENTOCLIENTESVENDEDORES"
                    Call fnChamaDll("sa_cad_Vendedor", "negVendedor", "sbChamaTelaVinculosVendedor").sbChamaTelaVinculosVendedor(Empresa, Usuario)

                Case "MNUPDV_CONTINGENCIA"
                    Call fnChamaDll("calnoTec", "negNFCE", "sbAbreTelaContingencia").sbAbreTelaContingencia(Empresa, Usuario)

                Case "MNU_COM_REC"
                    Call fnChamaDll("sa_log_Relatorios", "negRelatorios", "sbChamaTelaRecebimentoMercadoria").sbChamaTelaRecebimentoMercadoria(Empresa, Usuario)

                Case "MNU_CONSULTA_MDFE"
                    ' A dotted class name is appended to the DLL name, giving the type
                    ' sa_log_mdfe.Camadas.Negocio.NegMDFe.
                    Call fnChamaDll("sa_log_mdfe", "Camadas.Negocio.NegMDFe", "TelaConsulta").TelaConsulta(Empresa, Usuario)

                Case "MNU_EMISSAO_MDFE"
                    Call fnChamaDll("sa_log_mdfe", "Camadas.Negocio.NegMDFe", "TelaSelecao").TelaSelecao(Empresa, Usuario)

                Case "MNU_CAD_VEICULO"
                    Call fnChamaDll("sa_cad_transportadora", "negTransportadoraVeiculos", "TelaVeiculo").TelaVeiculo(Empresa, Usuario)
                Case "MNU_CAD_MOTORISTA"
                    Call fnChamaDll("sa_cad_Motorista", "Camadas.Negocio.NegMotorista", "TelaCadastro").TelaCadastro(Empresa, Usuario)

                Case "MNU_MANU_CONTRATO"
                    Call fnChamaDll("sa_ctr_Cadastros", "negCadastroRecipiente", "sbChamaTelaManutencao").sbChamaTelaManutencao(Empresa, Usuario)

                Case "MNU_CONSULTAR_CONTRATO"
                    Call fnChamaDll("sa_ctr_Cadastros", "negCadastroRecipiente", "sbChamaTelaConsulta").sbChamaTelaConsulta(IN_EmpresaOrigem, Empresa)

                Case "MNU_CAD_RECIPIENTE"
                    Call fnChamaDll("sa_ctr_Cadastros", "negCadastroRecipiente", "sbChamaTelaRecipiente").sbChamaTelaRecipiente(Empresa, Usuario)

                Case "MNU_CAD_GRPCONTRATOS"
                    Call fnChamaDll("sa_ctr_Cadastros", "negGRUPOCONTRATO", "sbChamarTelaGrpEmpresa").sbChamarTelaGrpEmpresa(Empresa, Usuario)

                Case "MNU_CAD_DIACOLETA"
                    Call fnChamaDll("sa_ctr_Cadastros", "negDIACOLETA", "sbChamarTelaDiaColeta").sbChamarTelaDiaColeta(Empresa, Usuario)

                Case "MNU_CAD_CADREGIAO"
                    Call fnChamaDll("sa_ctr_Cadastros", "negCadastroRegiao", "sbChamarTelaCadRegiao").sbChamarTelaCadRegiao(Empresa, Usuario)

                Case "MNU_CAD_TPCONTRATO"
                    Call fnChamaDll("sa_ctr_Cadastros", "negadatbctr_Tpcontrato", "sbChamarTelaTPCONTRATO").sbChamarTelaTPCONTRATO(Empresa, Usuario)

                Case "MNU_CAD_TURNOPESAGEM"
                    Call fnChamaDll("sa_ctr_Cadastros", "negADATBCTR_TURNOS_PESAGEM", "sbChamarTelaTurnosPesagem").sbChamarTelaTurnosPesagem(Empresa, Usuario)

                Case "MNU_MANU_FATUR"
                    Call fnChamaDll("sa_ctr_faturamento", "negFaturamentoTalrevel", "sbChamarTelaFaturamento").sbChamarTelaFaturamento(Empresa, Usuario)

                Case "MNU_MANU_CONFIG_INI"
                    Call fnChamaDll("sa_ctr_faturamento", "negFaturamentoTalrevel", "sbChamarConfiguracaoInicial").sbChamarConfiguracaoInicial(Empresa, Usuario)
                Case "MNULOG_EMI_ENVEMAIL"
                    fnChamaDll("sa_log_EmailNota", "negEmailNota", "sbChamarTelaEmailNota").sbChamarTelaEmailNota(Empresa, Usuario)
                Case Else

                    ' Keys with the seven-character RELDIN_ prefix pass the rest of the key to
                    ' sbAbreTelaRelatorio: RELDIN_VENDAS passes VENDAS.
                    If p_strChamada.Trim.ToUpper.StartsWith("RELDIN_") Then
                        fnChamaDll("sa_glo_Relatorio", "negRelatorioDinamico", "sbAbreTelaRelatorio").sbAbreTelaRelatorio(Empresa, Usuario, p_strChamada.Substring(7))

                    Else
                        ' Any other key goes to the VB6 facade with the current company's code, so
                        ' a company must be selected. A reply starting with 99 raises the text
                        ' after the status. Any reply containing BLOQUEADA raises the whole reply.
                        strRetorno = objFachadaVB6.fnChamar(objEmpresaAtual.Empresa, Usuario, "", p_strChamada, strAuxPatch)
                        If strRetorno.Substring(0, 2) = "99" Then
                            Throw New Exception(strRetorno.Substring(3))
                        ElseIf strRetorno.Trim.ToUpper.Contains("BLOQUEADA") Then
                            Throw New Exception(strRetorno)
                        End If
                    End If

            End Select


        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Each of these helpers shows a modal window and disposes it once it closes.
    ''' </summary>
    Private Sub sbChamaBalanca()
        Dim tela As New Pound.MainWindow
        tela.ShowDialog()
        tela.Dispose()
    End Sub
    ''' <summary>
    ''' The CEP screens receive the global company and user through their constructors.
    ''' </summary>
    Private Sub chamaConsulta()
        Dim telaConsultaCEP As sa_cad_CEP.frmConsultaCEP = New sa_cad_CEP.frmConsultaCEP(Empresa, Usuario)
        telaConsultaCEP.ShowDialog()
        telaConsultaCEP.Dispose()
    End Sub
    Private Sub chamaCadastrar()
        Dim telaCadastrarCEP As sa_cad_CEP.frmCadastrarCEP = New sa_cad_CEP.frmCadastrarCEP(Empresa, Usuario)
        telaCadastrarCEP.ShowDialog()
        telaCadastrarCEP.Dispose()
    End Sub

    Private Sub sbChamaRelatorioDinamico(p_strChamada As String)
        Try

            p_strChamada.Substring(3)


        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Opens company maintenance through the VB6 facade for company 1 and does not read the
    ''' selected company. The path comes from strAuxPatch, which sbChamaMenu assigns.
    ''' </summary>
    Public Sub sbChamaCadastroEmpresa()
        Try
            Dim strRetorno As String = objFachadaVB6.fnChamar(1, Usuario, "", "MNUCAD_EMP_ATUALIZACAO", strAuxPatch)
            If strRetorno.Substring(0, 2) = "99" Then
                Throw New Exception(strRetorno.Substring(3))
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Loads &lt;strAuxPatch&gt;Dll\&lt;dll&gt;.dll, finds the type &lt;dll&gt;.&lt;classe&gt;,
    ''' confirms a member named p_strRotina exists, and returns a new instance for late-bound calls.
    ''' With p_blnParametrosPadrao the constructor must accept (Empresa, Usuario); otherwise a
    ''' parameterless one is used. The member check proves only that the name exists, not its
    ''' parameter list.
    ''' </summary>
    Private Function fnChamaDll(p_strDll As String, p_strClasse As String, p_strRotina As String, Optional p_blnParametrosPadrao As Boolean = True) As Object
        Try
            Dim objInstancia As Object = Nothing
            Dim objParametros(1) As Object
            objParametros(0) = Empresa
            objParametros(1) = Usuario

            ' A missing file is reported before LoadFrom so that the message names the expected
            ' path.
            sbVerificaDll(strAuxPatch & "Dll\" & p_strDll.Trim & ".dll")

            ' GetType returns Nothing when the type is absent, and that becomes an error naming
            ' both the class and the DLL.
            Dim objType As Type = Reflection.Assembly.LoadFrom(strAuxPatch & "Dll\" & p_strDll.Trim & ".dll").GetType(p_strDll.Trim & "." & p_strClasse.Trim)
            If objType IsNot Nothing Then
                sbVerificaMetodo((strAuxPatch & "Dll\" & p_strDll.Trim & ".dll"), p_strRotina, objType)
            Else
                Throw New Exception("Classe não encontrada: " & p_strClasse & " na dll " & p_strDll)
            End If

            If p_blnParametrosPadrao Then
                objInstancia = Activator.CreateInstance(objType, objParametros)
            Else
                objInstancia = Activator.CreateInstance(objType)
            End If

            Return objInstancia

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Performs the same load and member check as the other overload but passes the caller's
    ''' constructor argument array.
    ''' </summary>
    Private Function fnChamaDll(p_strDll As String, p_strClasse As String, p_strRotina As String, p_objParametros As Object()) As Object
        Try
            sbVerificaDll(strAuxPatch & "Dll\" & p_strDll.Trim & ".dll")

            Dim objType As Type = Reflection.Assembly.LoadFrom(strAuxPatch & "Dll\" & p_strDll.Trim & ".dll").GetType(p_strDll.Trim & "." & p_strClasse.Trim & "")
            sbVerificaMetodo((strAuxPatch & "Dll\" & p_strDll.Trim & ".dll"), p_strRotina, objType)

            Return System.Activator.CreateInstance(objType, p_objParametros)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Raises "Dll não encontrada" with the full path when the file is absent; nothing else is
    ''' checked.
    ''' </summary>
    Private Sub sbVerificaDll(p_StrCaminho As String)
        Try

            If Not IO.File.Exists(p_StrCaminho) Then Throw New Exception("Dll não encontrada: " & p_StrCaminho)


        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' GetMember matches public members by exact name. So a DLL built without the routine is
    ''' reported as out of date here rather than failing later at the late-bound call.
    ''' </summary>
    Private Sub sbVerificaMetodo(p_StrCaminho As String, p_strMetodo As String, p_objType As Type)
        Try

            Dim objMenbros() As Reflection.MemberInfo = p_objType.GetMember(p_strMetodo)

            If objMenbros.Length = 0 Then Throw New Exception("Dll desatualizada: " & p_StrCaminho & vbNewLine & "Metodo não encontrado: " & p_strMetodo)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Copies the current company's license file to every other loaded company with the same CGC.
    ''' For example, when companies 5 and 7 share a CNPJ, SSTI00025.lic is copied over
    ''' SSTI00027.lic.
    ''' </summary>
    Private Sub ReplicarLicenca(p_strCnpj As String, p_strCaminhoElroro As String)
        Try

            'Verifica se já esta ativado
            Dim strArquivoLicenca As String = p_strCaminhoElroro & "\SSTI0002" & objEmpresaAtual.Empresa & ".lic"
            ' Nothing is copied unless the source license file exists.
            If File.Exists(strArquivoLicenca) Then
                'Procura as empresas com mesmo cnpj
                Dim objTodasEmpresasComMesmoCNPJ = objTodasEmpresas.FindAll(Function(empresa As basEmpresa) (Not empresa.Empresa = objEmpresaAtual.Empresa) And empresa.Cgc.Trim = objEmpresaAtual.Cgc.Trim)

                'Copia licença
                For Each objEmpresa As basEmpresa In objTodasEmpresasComMesmoCNPJ
                    Dim strArquivoLicencaAtualizar = p_strCaminhoElroro & "\SSTI0002" & objEmpresa.Empresa & ".lic"

                    If File.Exists(strArquivoLicencaAtualizar) Then
                        ' The target is deleted first because File.Copy without overwrite fails
                        ' when the file already exists.
                        File.Delete(strArquivoLicencaAtualizar)
                    End If
                    ' If a copy fails, the loop stops and the remaining companies keep their old
                    ' files.
                    File.Copy(strArquivoLicenca, strArquivoLicencaAtualizar)
                Next
            End If


        Catch ex As Exception
            'Erros são pegos. Pois caso der error não tem problema. Nada será copiado.
        End Try
    End Sub

    ''' <summary>
    ''' The company list is loaded while objTodasEmpresas is Nothing or when the user differs from
    ''' the one who loaded it. Later calls by the same user reuse it.
    ''' </summary>
    Private Sub sbSelecionaEmpresa()
        Try
            'carrega todas as empresas (se for necessário)
            If objTodasEmpresas Is Nothing OrElse strUsuarioEmpresas <> Usuario Then
                sbCarregaTodasEmpresas()
                strUsuarioEmpresas = Usuario
            End If

            'seleciona empresa selecionada
            If (objTodasEmpresas IsNot Nothing) AndAlso objTodasEmpresas.Count > 0 Then
                ' Picks the company matching the configured code; when that code is not in the
                ' user's list, the first company is used. With an empty list, objEmpresaAtual
                ' keeps its previous value.
                objEmpresaAtual = objTodasEmpresas.Find(Function(Empresa As basEmpresa) Empresa.Empresa = Configuracao.Config.Empresa)
                If objEmpresaAtual Is Nothing Then objEmpresaAtual = objTodasEmpresas.First
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the company list for the user. An empty permission string loads every company.
    ''' Otherwise it is a comma list such as "1,3": each item is converted to an integer and only
    ''' those companies are queried, and a non-numeric item makes the conversion throw.
    ''' </summary>
    Private Sub sbCarregaTodasEmpresas()
        Try
            Dim objNegEmpresa As New negEmpresa(Empresa, Usuario)

            'Carrega Permissões de Empresas para o Usuário
            Dim objNegUsuario As New negUsuario(Empresa, Usuario)
            Dim strPermissoesUsuario As String
            Dim objListaEmpresaPermitidas As New List(Of Integer)
            strPermissoesUsuario = objNegUsuario.fnConsultaEmpresaUsuario(Usuario, True)

            'caso o usuário possua permissão em alguma empresa especifica, então verifica quais empresas ele tem permissão
            If strPermissoesUsuario <> "" Then
                Dim arrEmpresas As String() = strPermissoesUsuario.Split(",")

                For i As Integer = 0 To arrEmpresas.Length - 1
                    objListaEmpresaPermitidas.Add(arrEmpresas(i))
                Next

                objTodasEmpresas = objNegEmpresa.fnConsulta(objListaEmpresaPermitidas)
            Else
                objTodasEmpresas = objNegEmpresa.fnConsulta
            End If

            'remove todas as empresas onde o CGC não foi informado
            objTodasEmpresas.RemoveAll(Function(Empresa As basEmpresa) Empresa.Cgc.Trim = "")

            objNegEmpresa = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Tries the database at most twice, pausing 5 seconds after each failed attempt. If both fail,
    ''' the user may open the initial configuration, and confirming it restarts the whole check
    ''' recursively, so it repeats as long as the user keeps confirming. Declining returns False.
    ''' </summary>
    Public Function fnVerificaConexao() As Boolean
        Try
            Dim boolConexao As Boolean = False
            Dim intTentativa As Integer = 0

            'CONECTAR
            'Repetir "x" tentativas ate dar certo
            sbIniciaMsgAguarde(-1, -1, "Conectando...")
            Do While intTentativa < 2 And Not boolConexao
                intTentativa = intTentativa + 1
                boolConexao = repElroroGold.fnVerificaBancoDeDados()
                If Not boolConexao Then
                    'Exibe Status Conexão
                    sbIniciaMsgAguarde(-1, -1, "Conectando... Tentativa: " & intTentativa + 1)
                    ' The pause also runs after the last failed attempt, before the user is asked.
                    Thread.Sleep(5000)
                End If
            Loop

            sbFinalizaMsgAguarde()
            'Caso der erro, questionar se deseja fazer configuração agora?
            If Not boolConexao Then
                'Questiona se deseja fazer configuração agora
                If MostraMsg.sbMsgSimNao("Deseja fazer a configuração do banco de dados agora?", NomeAplicacao, ImagemMsg.Pergunta, 0) = MsgBoxResult.Yes Then
                    If fnTelaConfigInicial() = DialogResult.OK Then
                        boolConexao = fnVerificaConexao()

                    Else
                        boolConexao = False
                    End If
                End If
            End If

            Return boolConexao

        Catch ex As Exception
            ' The wait message is closed before rethrowing so that it does not stay on screen.
            sbFinalizaMsgAguarde()
            Throw ex
        End Try
    End Function

#End Region

#Region "Atributos Públicos"
    ''' <summary>
    ''' Shared so that message captions can be read without an instance.
    ''' </summary>
    Public Shared ReadOnly Property NomeAplicacao As String
        Get
            NomeAplicacao = strConst_NomeAplicacao
        End Get
    End Property
    ''' <summary>
    ''' Returns the cached list itself, not a copy, so a caller's changes also affect company
    ''' selection and license copying. It is Nothing before any selection.
    ''' </summary>
    Public ReadOnly Property Empresas As List(Of basEmpresa)
        Get
            Return objTodasEmpresas
        End Get
    End Property
    ''' <summary>
    ''' The current company, or Nothing until sbSelecionaEmpresa finds one.
    ''' </summary>
    Public ReadOnly Property EmpresaSelecionada As basEmpresa
        Get
            Return objEmpresaAtual
        End Get
    End Property
#End Region


End Class
