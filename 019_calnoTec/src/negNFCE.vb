' Coordinates NFCE headers and their items over a repository built by facNFCE, plus helper
' business objects for products, items, company, documents, headers, cash and calculation. Every
' constructor takes the Config lock when none is active, then builds those helpers. Dispose
' releases the helpers, and releases the lock only if this instance took it. Query methods forward
' to the repository, and some of them wrap the results in summaries or in an extended record that
' carries items. Saving tries an update first and inserts only when the update throws a message
' starting with "23". fnIniciaNota fills a new open record from Config and the PDV's turn and
' saves it through that same path.
Imports Configuracao
Imports sa_glo_FuncoesGlobais.Globais

Partial Public Class negNFCE
#Region "Atributos"
    Private objnegCalculo As Calculo.NegCalculo
    Private objRepositorio As INFCE
    ''' <summary>
    ''' Holds the token from Config.fnAtivarLock only when this instance activated the lock. It
    ''' stays empty when a lock was already active, and Dispose releases the lock only when this is
    ''' non-empty, so an instance never releases a lock it did not take.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Zero for the two constructors without connection data; otherwise it holds the connection id
    ''' the caller passed.
    ''' </summary>
    Private intIdConexao As Integer
    ''' <summary>
    ''' Both menu lists are left to sbCarregaMenus, which every constructor calls after the
    ''' repository and the item helper exist.
    ''' </summary>
    Private objMenusSelecionados As List(Of sa_glo_MenuElroro.basMenusNFCE)
    Private objMenusInternos As List(Of sa_glo_MenuElroro.basMenusNFCE)
    Private objNegocioEquivalencia As sa_cad_Produto.negEquivalencia
    Private objNegocioProduto As sa_cad_Produto.negProduto
    Private objNegocioItens As negNFCEITEM
    ''' <summary>
    ''' Loaded once per constructor through a temporary negEmpresa, which is dropped right after the
    ''' lookup.
    ''' </summary>
    Private objEmpresa As sa_cad_Empresa.basEmpresa
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa
    ' Its calls run on a pool thread (Task.Run): under Mono the request resumes on the caller's synchronization
    ' context, and on a screen's thread, which waits for the reply, it would stay stuck until the timeout.
    Private objWebService As NFCEService.NFCEServiceSoapClient
    Const CONST_TEMPO_BUSCA As Long = 3000

    Private objNegHeaderNotaFiscal As sa_log_Documento.negHeaderNotaFiscal
    Private objNegCliente As sa_cad_Cliente.negCliente
    Private objNegocioDocumento As sa_log_Documento.negDocumento
    Private intIdEstatistica As Integer
    Private objNegCaixa As sa_pdv_Recebimento.negCAIXA
    Private objCaixa As List(Of sa_pdv_Recebimento.basCaixa)
    Private dblTroco As Double
    Private blnPossuiAgrupamento As Boolean

#End Region
#Region "Construtores"
    ''' <summary>
    ''' Uses Config.Empresa and Config.Usuario for every helper. Config is cleared and locked only
    ''' when no lock is active, so when another owner holds the lock, the existing Config values are
    ''' used unchanged.
    ''' </summary>
    Public Sub New()
        Try
            intIdConexao = 0
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(Config.Empresa, Config.Usuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' The parameterless factory call, so the repository takes its connection from the
            ' factory's own defaults.
            objRepositorio = facNFCE.fnConstruir
            objNegocioEquivalencia = New sa_cad_Produto.negEquivalencia(Config.Empresa, Config.Usuario)
            objNegocioProduto = New sa_cad_Produto.negProduto(Config.Empresa, Config.Usuario)
            objNegocioItens = New negNFCEITEM(Config.Empresa, Config.Usuario)
            sbCarregaMenus()
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
            objEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa = Nothing

            ' Reuses the repository's server, database, user and password with a fixed connection
            ' id, so documents are read from the same database as the NFCE records.
            objNegocioDocumento = New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario,
                                                                    objRepositorio.Servidor, objRepositorio.Banco,
                                                                    objRepositorio.Usuario, objRepositorio.Senha, Config.GLO_IDsConexoes.ID_PDV_NFCE_Documento)
            objNegHeaderNotaFiscal = New sa_log_Documento.negHeaderNotaFiscal(Config.Empresa, Config.Usuario)
            objNegCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
            objnegCalculo = New Calculo.NegCalculo(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Config is cleared with the passed company and user, but the company, document, header, cash
    ''' and calculation helpers still read Config.Empresa and Config.Usuario. When a lock was
    ''' already active, those helpers therefore follow the locked Config rather than these
    ''' arguments.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            intIdConexao = 0
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNFCE.fnConstruir()
            objNegocioEquivalencia = New sa_cad_Produto.negEquivalencia(p_intEmpresa, p_strUsuario)
            objNegocioProduto = New sa_cad_Produto.negProduto(p_intEmpresa, p_strUsuario)
            objNegocioItens = New negNFCEITEM(p_intEmpresa, p_strUsuario)
            sbCarregaMenus()
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
            objEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa = Nothing

            objNegocioDocumento = New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario,
                                                                    objRepositorio.Servidor, objRepositorio.Banco,
                                                                    objRepositorio.Usuario, objRepositorio.Senha, Config.GLO_IDsConexoes.ID_PDV_NFCE_Documento)
            objNegHeaderNotaFiscal = New sa_log_Documento.negHeaderNotaFiscal(Config.Empresa, Config.Usuario)
            objNegCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
            objnegCalculo = New Calculo.NegCalculo(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The connection id is suffixed with a string per helper. For example, id 5 gives "51" to the
    ''' equivalence and product helpers and "52" to the item helper, while the repository gets 5
    ''' itself.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNFCE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
            ' CStr turns the company into text because these helper constructors take it as a
            ' string in this form.
            objNegocioEquivalencia = New sa_cad_Produto.negEquivalencia(CStr(p_intEmpresa), p_strUsuario, p_strServidor, p_strBanco, p_intIdConexao & "1")
            objNegocioProduto = New sa_cad_Produto.negProduto(CStr(p_intEmpresa), p_strUsuario, p_strServidor, p_strBanco, p_intIdConexao & "1")
            objNegocioItens = New negNFCEITEM(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao & "2")

            objNegCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
            sbCarregaMenus()
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
            objEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa = Nothing


            objNegocioDocumento = New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario,
                                                                    objRepositorio.Servidor, objRepositorio.Banco,
                                                                    objRepositorio.Usuario, objRepositorio.Senha, Config.GLO_IDsConexoes.ID_PDV_NFCE_Documento)
            objNegHeaderNotaFiscal = New sa_log_Documento.negHeaderNotaFiscal(Config.Empresa, Config.Usuario)

            objnegCalculo = New Calculo.NegCalculo(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the constructor above, but without the database user and password. The item
    ''' helper still gets the id suffixed with "2" and the product helpers the id suffixed with "1".
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNFCE.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
            objNegocioEquivalencia = New sa_cad_Produto.negEquivalencia(CStr(p_intEmpresa), p_strUsuario, p_strServidor, p_strBanco, p_intIdConexao & "1")
            objNegocioProduto = New sa_cad_Produto.negProduto(CStr(p_intEmpresa), p_strUsuario, p_strServidor, p_strBanco, p_intIdConexao & "1")
            objNegocioItens = New negNFCEITEM(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_intIdConexao & "2")
            sbCarregaMenus()
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
            objEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa = Nothing

            objNegCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
            objNegocioDocumento = New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario,
                                                                    objRepositorio.Servidor, objRepositorio.Banco,
                                                                    objRepositorio.Usuario, objRepositorio.Senha, Config.GLO_IDsConexoes.ID_PDV_NFCE_Documento)
            objNegHeaderNotaFiscal = New sa_log_Documento.negHeaderNotaFiscal(Config.Empresa, Config.Usuario)
            objnegCalculo = New Calculo.NegCalculo(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each helper is disposed and then set to Nothing, so a second call skips it. Any exception is
    ''' swallowed, and the steps after the failing one, including the lock release, are then not
    ''' run.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If objNegocioEquivalencia IsNot Nothing Then
                objNegocioEquivalencia.Dispose()
                objNegocioEquivalencia = Nothing
            End If
            If objNegocioProduto IsNot Nothing Then
                objNegocioProduto.Dispose()
                objNegocioProduto = Nothing
            End If
            If objNegocioItens IsNot Nothing Then
                objNegocioItens.Dispose()
                objNegocioItens = Nothing
            End If
            If objNegocioDocumento IsNot Nothing Then
                objNegocioDocumento.Dispose()
                objNegocioDocumento = Nothing
            End If
            If objNegHeaderNotaFiscal IsNot Nothing Then
                objNegHeaderNotaFiscal.Dispose()
                objNegHeaderNotaFiscal = Nothing
            End If
            ' Only cleared here, with no Dispose call, unlike the helpers above.
            objnegCalculo = Nothing
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Consultas"
    ''' <summary>
    ''' Returns Nothing when no header matches the key. Otherwise it wraps the header and loads its
    ''' items with the same company, id and PDV key.
    ''' </summary>
    Public Function fnConsultaExtendido(p_intEMPRESA As Integer, p_intID As Integer, p_intNUMEROPDV As Integer) As basNFCEExtendida
        Try
            Dim objNFCEExtendida As basNFCEExtendida = Nothing
            Dim objNFCE As basNFCE = fnConsultaUnico(p_intEMPRESA, p_intID, p_intNUMEROPDV)
            If objNFCE IsNot Nothing Then
                objNFCEExtendida = New basNFCEExtendida(objNFCE)
                objNFCEExtendida.Itens = objNegocioItens.fnConsulta01(p_intEMPRESA, p_intID, p_intNUMEROPDV)
            End If
            Return objNFCEExtendida
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaTodos() As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Function fnConsultaContingencia(p_intEmpresa As Integer, p_intNumeropdv As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaContingencia(p_intEmpresa, p_intNumeropdv)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaPendencias(p_intEmpresa As Integer, p_intNumeropdv As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaPendencias(p_intEmpresa, p_intNumeropdv)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnVerificaExisteNotasContingencia(p_intEmpresa As Integer, p_intNumeropdv As Integer) As Boolean
        Try
            Return objRepositorio.fnVerificaExisteNotasContingencia(p_intEmpresa, p_intNumeropdv)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Each repository record is mapped one-to-one into a basNFCEResumo, so the summary list keeps
    ''' the repository's order and count.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basNFCEResumo)
        Try
            Dim objRetorno As New List(Of basNFCEResumo)
            Dim objNFCE As List(Of basNFCE) = objRepositorio.fnConsultaTodos()
            Return objNFCE.Select(Function(NFCE)
                                      Return New basNFCEResumo(NFCE)
                                  End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The same mapping as above over the limited query; the limit is passed straight to the
    ''' repository.
    ''' </summary>
    Public Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of basNFCEResumo)
        Try
            Dim objRetorno As New List(Of basNFCEResumo)
            Dim objNFCE As List(Of basNFCE) = objRepositorio.fnConsultaTodos(p_intLimite)
            Return objNFCE.Select(Function(NFCE)
                                      Return New basNFCEResumo(NFCE)
                                  End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer) As List(Of basNFCEResumo)
        Try
            Dim objRetorno As New List(Of basNFCEResumo)
            Dim objNFCE As List(Of basNFCE) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
            Return objNFCE.Select(Function(NFCE)
                                      Return New basNFCEResumo(NFCE)
                                  End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basNFCEResumo)
        Try
            Dim objRetorno As New List(Of basNFCEResumo)
            Dim objNFCE As List(Of basNFCE) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
            Return objNFCE.Select(Function(NFCE)
                                      Return New basNFCEResumo(NFCE)
                                  End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the first match, or returns Nothing when the repository returns an empty list. Further
    ''' matches on the same key are ignored.
    ''' </summary>
    Public Function fnConsultaUnico(p_intEMPRESA As Integer, p_intID As Integer, p_intNUMEROPDV As Integer) As basNFCE
        Try
            Dim objnegNFCE As basNFCE = Nothing
            Dim lstNFCE = objRepositorio.fnConsulta01(p_intEMPRESA, p_intID, p_intNUMEROPDV)
            If lstNFCE.Count > 0 Then
                objnegNFCE = lstNFCE.First
            End If
            Return objnegNFCE
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_intID As Integer, p_intNUMEROPDV As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intID, p_intNUMEROPDV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_intID As Integer, p_intNUMEROPDV As Integer) As List(Of basNFCEResumo)
        Try
            Dim objRetorno As New List(Of basNFCEResumo)
            Dim objNFCE As List(Of basNFCE) = objRepositorio.fnConsulta01(p_intEMPRESA, p_intID, p_intNUMEROPDV)
            Return objNFCE.Select(Function(NFCE)
                                      Return New basNFCEResumo(NFCE)
                                  End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaPorDocumento(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basNFCE)
        Try
            Return objRepositorio.fnConsultaPorDocumento(p_intEmpresa, p_intSeq)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Persistência"
    ''' <summary>
    ''' Returns the incoming Id when the update succeeds. If the update throws and the message is at
    ''' least three characters long and starts with "23", the record is inserted and the insert's
    ''' return value is returned. For example, "23505..." leads to an insert, "42..." is rethrown,
    ''' and a message of exactly "23" is rethrown because of the length check.
    ''' </summary>
    Public Function fnPersistir(p_objEntrada As basNFCE) As Long
        Try
            fnPersistir = p_objEntrada.Id
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' Any other exception, including a message shorter than three characters, propagates
            ' unchanged.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        fnPersistir = objRepositorio.fnInserir(p_objEntrada)
                    Catch exc As Exception
                        Throw exc
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If

        End Try
    End Function
    ''' <summary>
    ''' Same update-then-insert rule as the basNFCE overload, applied to a basNFCE copy. After an
    ''' insert, the new id is written to both the copy and the caller's object, so the items below
    ''' and the caller see the stored id.
    ''' </summary>
    Public Function fnPersistir(p_objEntrada As basNFCEExtendida) As Long
        Dim objnegNFCE As basNFCE = Nothing
        Try
            fnPersistir = p_objEntrada.Id
            objnegNFCE = New basNFCE(p_objEntrada)
            objRepositorio.sbAlterar(objnegNFCE)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        fnPersistir = objRepositorio.fnInserir(objnegNFCE)
                        ' CInt throws an OverflowException if the inserted key exceeds the Integer
                        ' range, and that exception propagates through the rethrow.
                        objnegNFCE.Id = CInt(fnPersistir)
                        p_objEntrada.Id = CInt(fnPersistir)
                    Catch exc As Exception
                        Throw exc
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
        ' Runs only after the header step succeeded. Each item is stamped with the header's id
        ' before it is persisted, so items follow a header that was just inserted. An empty item
        ' list saves only the header.
        Try
            For Each objItem As basNFCEITEM In p_objEntrada.Itens
                objItem.Id_nfce = objnegNFCE.Id
                objNegocioItens.sbPersistir(objItem)
            Next
        Catch exc As Exception
            Throw exc
        End Try


    End Function
    ''' <summary>
    ''' A direct insert with no update attempt; the caller must know the record is new.
    ''' </summary>
    Public Function fnInserir(p_objEntrada As basNFCE) As Long
        Try
            Return objRepositorio.fnInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub sbAlterar(p_objEntrada As basNFCE)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Passes the previous PDV number along with the record so the repository receives both the old
    ''' and the new PDV.
    ''' </summary>
    Public Sub sbAlterarPdv(p_NFCE As basNFCE, p_intPdvAnterior As Integer)
        Try
            objRepositorio.sbAlterarPdv(p_NFCE, p_intPdvAnterior)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the basNFCE overload, this refuses an Id of 0 and throws before the repository is
    ''' touched, so it never inserts.
    ''' </summary>
    Public Sub sbAlterar(p_objEntrada As basNFCEExtendida)
        Try
            If p_objEntrada.Id <> 0 Then
                Dim objnegNFCE As basNFCE = New basNFCE(p_objEntrada)
                objRepositorio.sbAlterar(objnegNFCE)
            Else
                Throw New Exception("Tentativa de alterar nfce sem ID")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "desenvolver"
    ''' <summary>
    ''' An item can be added only to a header that already has an id, such as one returned by
    ''' fnIniciaNota; an Id_nfce of 0 throws before the item helper is called.
    ''' </summary>
    Public Sub sbAdicionaItem(p_objItem As basNFCEITEM)
        Try
            If p_objItem.Id_nfce <> 0 Then
                objNegocioItens.sbInserir(p_objItem)
            Else
                Throw New Exception("Tentativa de inserir item sem ID")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same guard as for adding: an item whose Id_nfce is 0 is rejected before the update.
    ''' </summary>
    Public Sub sbAtualizaItem(p_objItem As basNFCEITEM)
        Try
            If p_objItem.Id_nfce <> 0 Then
                objNegocioItens.sbAlterar(p_objItem)
            Else
                Throw New Exception("Tentativa de alterar item sem ID")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Opens the main NFCE form modally, so the call blocks until the form closes.
    ''' </summary>
    Public Shared Sub sbAbreTelaNFCE(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim frmNFCE As New frmPrincipal(p_intEmpresa, p_strUsuario)
            frmNFCE.ShowDialog()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Both overloads show the configuration form modally and dispose it once it closes.
    ''' </summary>
    Public Shared Sub sbAbreTelaConfiguracao()
        Try
            Dim frmConfigNFCE As New frmConfiguracaoNFCE
            frmConfigNFCE.ShowDialog()
            frmConfigNFCE.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Shared Sub sbAbreTelaConfiguracao(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim frmConfigNFCE As New frmConfiguracaoNFCE(p_intEmpresa, p_strUsuario)
            frmConfigNFCE.ShowDialog()
            frmConfigNFCE.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Normalises the typed code to exactly Config.IN_TamanhoCodigo characters after trimming
    ''' spaces. With a length of 6, "123" becomes "000123" and "12345678" becomes "123456", keeping
    ''' the leftmost characters. The lookup always uses Config.Empresa and Config.IN_PrecoVenda, not
    ''' values passed by the caller.
    ''' </summary>
    Public Function fnBuscaEquivalencia(p_strCodigo As String) As sa_cad_Produto.basProdutoCompleto
        Try
            Dim strCodigo As String = p_strCodigo.Trim()
            If strCodigo.Length > Config.IN_TamanhoCodigo Then
                strCodigo = strCodigo.Substring(0, Config.IN_TamanhoCodigo)
            ElseIf strCodigo.Length < Config.IN_TamanhoCodigo Then
                strCodigo = strCodigo.PadLeft(Config.IN_TamanhoCodigo, "0"c)
            End If
            Return objNegocioProduto.fnConsultaItemCompletoEquivUnico(Config.Empresa, strCodigo, Config.IN_PrecoVenda)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds a new open record for the given PDV and saves it. lstPDV.First throws an
    ''' InvalidOperationException when no PDV matches, so an unknown PDV number fails before
    ''' anything is saved.
    ''' </summary>
    Public Function fnIniciaNota(p_intNumPDV As Integer) As basNFCEExtendida
        Try
            Dim NegPDV As New sa_pdv_PDV.negPDV(Config.Empresa, Config.Usuario)
            Dim lstPDV As List(Of sa_pdv_PDV.basPDV)
            Dim objNFCE As New basNFCEExtendida

            lstPDV = NegPDV.fnConsulta01(Config.Empresa, p_intNumPDV)

            objNFCE.Empresa = Config.Empresa
            objNFCE.Operador = Config.Usuario
            objNFCE.Numeropdv = p_intNumPDV
            ' Start time and date both come from separate Now calls, converted through the shared
            ' fnConverterHora and fnConverterData.
            objNFCE.Horainicio = fnConverterHora(Now)
            objNFCE.Datainicio = fnConverterData(Now)
            objNFCE.Status = enm_StatusNFCE.Aberto
            ' Movement type and walk-in client come from Config text, converted through fnToDbl
            ' and then CInt.
            objNFCE.Tipomovimento = CInt(fnToDbl(Config.IN_TpMovNFCE))
            objNFCE.Cliente = CInt(fnToDbl(Config.IN_ClienteAvulsoNFCE))
            ' The turn is copied from the first PDV row returned for this company and number.
            objNFCE.Turno = lstPDV.First.Turno
            ' Both external statuses start as "PENDENTE".
            objNFCE.Statusvertis = "PENDENTE"
            objNFCE.Statuscalces = "PENDENTE"

            ' Goes through the extended fnPersistir, so the update is tried first and the insert
            ' runs only on a "23" message. On an insert, the new id is written back into objNFCE
            ' before it is returned.
            objNFCE.Id = CInt(fnPersistir(objNFCE))

            Return objNFCE
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region
End Class
