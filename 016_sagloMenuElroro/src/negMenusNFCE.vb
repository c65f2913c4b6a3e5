' Business layer for point-of-sale menu records, built on an IMenusNFCE repository from
' facMenusNFCE and also holding two fixed in-memory menu lists. Each constructor takes the shared
' Config lock only when none is active, then builds the repository, then fills both menu lists
' through sbCarregaMenus. Queries go straight to the repository, and each Resumo variant copies
' the same results into basMenusNFCEResumo. sbPersistir tries an update and inserts only on
' certain errors. Dispose ends the lifetime: it releases the repository first and then the lock,
' if this instance took it.
Imports Configuracao

'''<summary>
''' Descrição: Classe de manutenção de Menus.
''' Data     : 21/09/2012
''' </summary>
Public Class negMenusNFCE
    ''' <summary>
    ''' Every query and write goes through this repository. Each constructor sets it and Dispose
    ''' clears it, so calls made after Dispose find it Nothing.
    ''' </summary>
    Dim objRepositorio As IMenusNFCE
    ''' <summary>
    ''' Holds the token from Config.fnAtivarLock when this instance took the lock and stays empty
    ''' otherwise. Dispose releases the lock only when the token is non-empty, so an instance frees
    ''' only a lock it took itself.
    ''' </summary>
    Dim strLockConfig As String
    ''' <summary>
    ''' Holds the connection id given to the connection constructors, or 0 for the default one;
    ''' inside this class it is only stored.
    ''' </summary>
    Dim intIdConexao As Int32

    ''' <summary>
    ''' Main menu entries, left in insertion order (Ids 16 down to 1, with no Id 3) and exposed
    ''' through Menus.
    ''' </summary>
    Private objMenus As List(Of basMenusNFCE)
    ''' <summary>
    ''' Internal menu entries, sorted by ascending Id at the end of sbCarregaMenus and exposed
    ''' through MenusInternos.
    ''' </summary>
    Private objMenusInternos As List(Of basMenusNFCE)
    
    '''<summary>
    ''' Descrição: Inicializa a camada de negócios de Menus.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Sub New(p_intEmpresa As Int32, p_strUsuario As String)

        ' The Config step runs before sbCarregaMenus, which stamps every entry with Config.Empresa
        ' rather than with p_intEmpresa.
        Try

            'Inicializa
            intIdConexao = 0

            'Se o Config não estiver inicializado, inicializa novamente.
            strLockConfig = ""
            ' p_intEmpresa and p_strUsuario reach Config only in this branch. When a lock is
            ' already active, both are ignored and strLockConfig stays empty, leaving the release
            ' to whoever took the lock.
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            'Cria uma nova conexão.
            objRepositorio = facMenusNFCE.fnConstruir()

            ' Both menu lists are built from literals in memory, not read through the repository.
            sbCarregaMenus()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    '''<summary>
    ''' Descrição: Inicializa a camada de negócios de Menus com nova conexão.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Sub New(p_intEmpresa As Int32, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Int32)

        ' Follows the same order as the default constructor, but passes server, database, database
        ' user, password and connection id to the factory, and keeps the id in intIdConexao.
        Try

            'Nova Conexão.
            intIdConexao = p_intIdConexao

            'Se o Config não estiver inicializado, inicializa novamente.
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            'Cria uma nova conexão.
            objRepositorio = facMenusNFCE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)

            sbCarregaMenus()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    '''<summary>
    ''' Descrição: Inicializa a camada de negócios de Menus com nova conexão.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Sub New(p_intEmpresa As Int32, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Int32)

        ' Same as the overload with credentials, except that facMenusNFCE receives only server,
        ' database and connection id.
        Try

            'Nova Conexão.
            intIdConexao = p_intIdConexao

            'Se o Config não estiver inicializado, inicializa novamente.
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            'Cria uma nova conexão.
            objRepositorio = facMenusNFCE.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)

            sbCarregaMenus()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Disposes the repository before releasing the lock and swallows any exception from either
    ''' step, so nothing is reported to the caller.
    ''' </summary>
    Public Sub Dispose()

        Try

            ' Setting the reference to Nothing after disposing keeps a second call from disposing
            ' the repository again.
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)

        Catch ex As Exception

        End Try

    End Sub

    #Region "Consultas"

    '''<summary>
    ''' Descrição: Consulta Menus, sem limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basMenusNFCE)

        Try

            ' Returns the repository's list unchanged, with no filtering or copying here.
            Return objRepositorio.fnConsultaTodos()

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus, com limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Int32) As List(Of basMenusNFCE)

        Try

            ' p_intLimite is passed on as given; how it caps the rows is decided by the
            ' repository.
            Return objRepositorio.fnConsultaTodos(p_intLimite)

        Catch ex As Exception

            Throw ex

        End Try

    End Function    
        
    '''<summary>
    ''' Descrição: Consulta Menus, sem limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basMenusNFCEResumo)

        Try

            Dim objListaResumo As List(Of basMenusNFCEResumo) = New List(Of basMenusNFCEResumo)
            Dim objLista As List(Of basMenusNFCE) = objRepositorio.fnConsultaTodos()
            ' Each record becomes a new basMenusNFCEResumo with its fields copied, keeping the
            ' repository's order. An empty result gives an empty list.
            Return objLista.Select(Function(MenusNFCE) New basMenusNFCEResumo(MenusNFCE)).ToList()

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus, com limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaResumoTodos(p_intLimite As Int32) As List(Of basMenusNFCEResumo)

        Try

            Dim objListaResumo As List(Of basMenusNFCEResumo) = New List(Of basMenusNFCEResumo)
            Dim objLista As List(Of basMenusNFCE) = objRepositorio.fnConsultaTodos(p_intLimite)
            ' Same projection as the overload without a limit, applied to the limited result.
            Return objLista.Select(Function(MenusNFCE) New basMenusNFCEResumo(MenusNFCE)).ToList()

        Catch ex As Exception

            Throw ex

        End Try

    End Function    

    '''<summary>
    ''' Descrição: Consulta Menus, sem limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Int32) As List(Of basMenusNFCE)

        Try

            ' Filters by company through the repository, unlike Menus and MenusInternos, which
            ' never touch it.
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus, com limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Int32, p_intLimite As Int32) As List(Of basMenusNFCE)

        Try

            ' Passes both the company and the limit through to the repository.
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus, sem limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Int32) As List(Of basMenusNFCEResumo)

        Try

            Dim objListaResumo As List(Of basMenusNFCEResumo) = New List(Of basMenusNFCEResumo)
            Dim objLista As List(Of basMenusNFCE) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
            ' Same summary projection, applied to the company query.
            Return objLista.Select(Function(MenusNFCE) New basMenusNFCEResumo(MenusNFCE)).ToList()

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus, com limite de registros.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Int32, p_intLimite As Int32) As List(Of basMenusNFCEResumo)

        Try

            Dim objListaResumo As List(Of basMenusNFCEResumo) = New List(Of basMenusNFCEResumo)
            Dim objLista As List(Of basMenusNFCE) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
            Return objLista.Select(Function(MenusNFCE) New basMenusNFCEResumo(MenusNFCE)).ToList()

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus pela chave.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA as Int32, p_intSEQUENCIA as Int32, p_intID as Int32) As List(Of basMenusNFCE)

        Try

            ' Looks up by the full key but still returns a list, so callers must handle zero
            ' entries or several.
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQUENCIA, p_intID)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta o resumo de Menus pela chave.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaResumo01(p_intEMPRESA as Int32, p_intSEQUENCIA as Int32, p_intID as Int32) As List(Of basMenusNFCEResumo)

        Try

            Dim objListaResumo As List(Of basMenusNFCEResumo) = New List(Of basMenusNFCEResumo)
            Dim objLista As List(Of basMenusNFCE) = objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQUENCIA, p_intID)
            ' Summary projection of the key lookup; the entry count matches what the repository
            ' returned.
            Return objLista.Select(Function(MenusNFCE) New basMenusNFCEResumo(MenusNFCE)).ToList()

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta Menus da empresa.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA as Int32) As List(Of basMenusNFCE)

        Try

            ' Calls the repository's one-argument fnConsulta01, a separate repository member from
            ' fnConsultaEmpresa.
            Return objRepositorio.fnConsulta01(p_intEMPRESA)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    '''<summary>
    ''' Descrição: Consulta o resumo de Menus da empresa.
    ''' Data     : 21/09/2012
    ''' </summary>
    Public Function fnConsultaResumo01(p_intEMPRESA as Int32) As List(Of basMenusNFCEResumo)

        Try

            Dim objListaResumo As List(Of basMenusNFCEResumo) = New List(Of basMenusNFCEResumo)
            Dim objLista As List(Of basMenusNFCE) = objRepositorio.fnConsulta01(p_intEMPRESA)
            ' Summary projection of the company-only fnConsulta01.
            Return objLista.Select(Function(MenusNFCE) New basMenusNFCEResumo(MenusNFCE)).ToList()

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    #End Region

    #Region "Manutenções"

    '''<summary>
    ''' Descrição: Grava um objeto na base de dados.
    ''' Data     : 21/09/2012
    ''' Parâmetros de entrada: p_objEntrada.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basMenusNFCE)

        ' Always tries sbAlterar first and calls sbInserir only when the update throws a message
        ' of three or more characters starting with "23". For example, a message "23 abc" leads to
        ' an insert, while "42 abc" is rethrown. If the update succeeds, no insert happens.
        Try

            objRepositorio.sbAlterar(p_objEntrada)

        Catch ex As Exception

            ' The length check guards Substring: messages shorter than three characters are
            ' rethrown without being tested.
            If ex.Message.Length >= 3 Then

                If ex.Message.Substring(0, 2) = "23" Then
                    Try

                        ' The insert receives the same object. If it fails, its exception is the
                        ' one that reaches the caller and the update's error is lost.
                        objRepositorio.sbInserir(p_objEntrada)

                    Catch ex2 As Exception

                        Throw ex2

                    End Try
                Else

                    Throw ex

                End If

            Else                

                Throw ex                
            
            End If

        End Try

    End Sub

    '''<summary>
    ''' Descrição: Insere um objeto na base de dados.
    ''' Data     : 21/09/2012
    ''' Parâmetros de entrada: p_objEntrada.
    ''' </summary>
    Public Sub sbInserir(p_objEntrada As basMenusNFCE)

        Try

            ' Inserts directly with no update attempt; sbPersistir suits records that may already
            ' exist.
            objRepositorio.sbInserir(p_objEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    '''<summary>
    ''' Descrição: Altera um objeto na base de dados.
    ''' Data     : 21/09/2012
    ''' Parâmetros de entrada: p_objEntrada.
    ''' </summary>
    Public Sub sbAlterar(p_objEntrada As basMenusNFCE)

        Try

            ' Updates directly; unlike sbPersistir, it never falls back to an insert.
            objRepositorio.sbAlterar(p_objEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    #End Region

    ''' <summary>
    ''' Builds both fixed lists from literals, giving every entry Config.Empresa and the same colour
    ''' in Cor1 and Cor2. In the shown code, only the constructors call it.
    ''' </summary>
    Private Sub sbCarregaMenus()

        Try

            ' Fresh lists on each call, so entries never pile up from an earlier call.
            objMenus = New List(Of basMenusNFCE)()
            objMenusInternos = New List(Of basMenusNFCE)()

            ' Internal entries are added in mixed Id order; the sort at the end of the method sets
            ' their final order.
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 20, .Sequencia = 20, .Nome = "Pagamentos Confirmados", .Acao = "PAGAMENTOCONFIRMADO", .Atalho = "P", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Carrinho"})
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 23, .Sequencia = 23, .Nome = "Sair (Esc)", .Acao = "SAIR", .Atalho = "Escape", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "SairWin8"})
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 21, .Sequencia = 21, .Nome = "Agrupamento de Produtos (Control + F5)", .Acao = "AGRUPAMENTODEPRODUTO", .Atalho = "F5", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Lista"})
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 22, .Sequencia = 22, .Nome = "Abrir Gaveta (Control + F1)", .Acao = "ABRIRGAVETA", .Atalho = "F1", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "InboxOut"})

            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 18, .Sequencia = 18, .Nome = "Relatório Movimentação (Ctrl+O)", .Acao = "RELMOVIMENTACAO", .Atalho = "O", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Financeiro"})
            ' Shares Id and Sequencia 18 with the previous entry; the two differ in name, action,
            ' shortcut key and nothing else but the shared icon.
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 18, .Sequencia = 18, .Nome = "Rel. Fechamento Caixa (Ctrl+Y)", .Acao = "RELFECHAMENTOCAIXA", .Atalho = "Y", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Financeiro"})

            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 17, .Sequencia = 17, .Nome = "TEF-Adm (Ctrl+T)", .Acao = "TEFADM", .Atalho = "T", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Configuracao"})
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 19, .Sequencia = 19, .Nome = "Contingência (Control + X)", .Acao = "CONTINGENCIA", .Atalho = "X", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "SairWin8"})


            ' Main entries are added from Id 16 downward and never sorted, so Menus keeps this
            ' descending order.
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 16, .Sequencia = 16, .Nome = "Menu (Ctrl+M)", .Acao = "MENU", .Atalho = "M", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Menu"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 14, .Sequencia = 14, .Nome = "Consulta NFC-e (Ctrl+G)", .Acao = "CONSULTA", .Atalho = "G", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Busca"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 13, .Sequencia = 13, .Nome = "Suprimento (Ctrl+T)", .Acao = "SUPRIMENTO", .Atalho = "T", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "InboxIn"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 12, .Sequencia = 12, .Nome = "Sangria (Ctrl+S)", .Acao = "SANGRIA", .Atalho = "S", .ModificadorAtalho = "Control", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "InboxOut"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 10, .Sequencia = 10, .Nome = "Pedido (F9)", .Acao = "PEDIDO", .Atalho = "F9", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Carrinho"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 9, .Sequencia = 9, .Nome = "Vendedor (F8)", .Acao = "VENDEDOR", .Atalho = "F8", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Vendedor"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 8, .Sequencia = 8, .Nome = "Cliente (F7)", .Acao = "CLIENTE", .Atalho = "F7", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "ClienteAdicionar"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 7, .Sequencia = 7, .Nome = "Lista (F6)", .Acao = "LISTA", .Atalho = "F6", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Lista"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 6, .Sequencia = 6, .Nome = "Cancelar (F5)", .Acao = "CANCELAR", .Atalho = "F5", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "DocumentoCancelar"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 5, .Sequencia = 5, .Nome = "Recebimento (F2)", .Acao = "RECEBIMENTO", .Atalho = "F2", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Dinheiro"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 4, .Sequencia = 4, .Nome = "Emitir NFC-e (F3)", .Acao = "NFCE", .Atalho = "F3", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "QRCODE"})
            ' Although written among the main entries, this one goes into objMenusInternos. That
            ' is why Menus has no Id 3 and why Id 3 sorts first in the internal list.
            objMenusInternos.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 3, .Sequencia = 3, .Nome = "Configuração (F4)", .Acao = "CONFIGURACAO", .Atalho = "F4", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "Configuracao"})            
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 2, .Sequencia = 2, .Nome = "Devolução (F5)", .Acao = "DEVOLUCAO", .Atalho = "F5", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "SairWin8"})
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 1, .Sequencia = 1, .Nome = "Sair (ESC)", .Acao = "SAIR", .Atalho = "Escape", .ModificadorAtalho = "NONE", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "SairWin8"})
            ' Shares Id and Sequencia 1 with the previous entry; because objMenus is unsorted,
            ' Turno stays last.
            objMenus.Add(New basMenusNFCE() With {.Empresa = Config.Empresa, .Id = 1, .Sequencia = 1, .Nome = "Turno (Shift + T)", .Acao = "TURNO", .Atalho = "T", .ModificadorAtalho = "Shift", .Cor1 = "#FF0F62AC", .Cor2 = "#FF0F62AC", .Icone = "SairWin8"})

            objMenusInternos.Sort(Function(item1 As basMenusNFCE, item2 As basMenusNFCE) item2.Id.CompareTo(item1.Id))
            ' This last sort sets the final order, ascending by Id: 3, 17, 18, 18, 19, 20, 21, 22,
            ' 23. List.Sort is not stable, so the two Id 18 entries can come out in either order.
            objMenusInternos.Sort(Function(item1 As basMenusNFCE, item2 As basMenusNFCE) item1.Id.CompareTo(item2.Id))
            

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#Region " Propriedades "
    ''' <summary>
    ''' Returns the held list itself rather than a copy, so a caller's changes show in later reads.
    ''' The setter replaces the reference with no check, including with Nothing.
    ''' </summary>
    Public Property Menus As List(Of basMenusNFCE)
        Get
            Return objMenus
        End Get
        Set(value As List(Of basMenusNFCE))
            objMenus = value
        End Set
    End Property

    ''' <summary>
    ''' Same reference behaviour as Menus, applied to the sorted internal list.
    ''' </summary>
    Public Property MenusInternos As List(Of basMenusNFCE)
        Get
            Return objMenusInternos
        End Get
        Set(value As List(Of basMenusNFCE))
            objMenusInternos = value
        End Set
    End Property
#End Region

End Class
