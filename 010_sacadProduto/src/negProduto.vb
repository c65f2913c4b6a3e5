' Business layer for product records: it wraps a repository built by facProduto together with
' collaborators for equivalences, groups, units and price types, all created together in each
' constructor. Reads go to the repository, often after zero-padding the item code according to
' Config, and single-product results are enriched with their equivalences and group. Writes stamp
' a Chavereg hash, then try an update and fall back to an insert when the error message starts
' with "23"; extended products then save each of their equivalences. Multi-company methods
' replicate or delete a product or equivalence company by company, and delete only when no listed
' company reports movement. The constructors that take company and user may activate a
' configuration lock, which Dispose releases.
Imports Configuracao
Imports Configuracao.Config
Imports BancoDados
Imports sa_glo_FuncoesGlobais
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_cad_Grupo

''' <summary>
''' An instance owns one repository and the collaborator objects for the whole of its life, so
''' callers should call Dispose when done to close them and release any configuration lock this
''' instance acquired.
''' </summary>
Public Class negProduto
    ''' <summary>
    ''' Data-access object from facProduto.fnConstruir. Dispose uses Nothing here as the sign that
    ''' the repository and collaborators are already closed.
    ''' </summary>
    Private objRepositorio As IProduto
    ''' <summary>
    ''' Token returned by Config.fnAtivarLock. It stays empty when a lock was already active at
    ''' construction, so Dispose releases only a lock that this instance took itself.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Connection id given to the explicit-connection constructors. The collaborators receive this
    ''' id with a digit appended, not the id itself.
    ''' </summary>
    Private intIdConexao As Integer

    ''' <summary>
    ''' Collaborators shared by every method in the class. Enrichment methods read through them, and
    ''' the Negocio* properties hand the same instances to callers.
    ''' </summary>
    Private objNegEquivalencias As negEquivalencia
    Private objNegGrupos As NegGrupo
    Private objnegUnidade As negUnidade
    Private objNegTipoPreco As negTipoPreco

    ''' <summary>
    ''' Builds against the default connection, after optionally resetting the configuration for the
    ''' given company and user under a lock.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            ' The configuration is cleared and the lock taken only when no lock is active yet.
            ' When this instance takes the lock, the token is kept in strLockConfig for Dispose.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            ' Parameterless fnConstruir builds the repository on its default connection, unlike
            ' the other constructors, which pass server and credentials.
            objRepositorio = facProduto.fnConstruir()
            ' The collaborators get the shared Empresa and Usuario values, not p_intEmpresa and
            ' p_strUsuario, although those are what sbLimparConfig just received.
            objNegEquivalencias = New negEquivalencia(Empresa, Usuario)
            objNegGrupos = New NegGrupo(Empresa, Usuario)

            objnegUnidade = New negUnidade(Empresa, Usuario)
            objNegTipoPreco = New negTipoPreco(Empresa, Usuario)
        Catch ex As Exception
            ' Throw ex rethrows with the stack trace restarting here. Members that use a bare
            ' Throw keep the original trace.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Explicit-connection constructor that never touches Config or the lock, so strLockConfig is
    ''' not set here and Dispose has no lock to release.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenha As String, p_intIdConexao As Integer)

        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facProduto.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
            ' The integer id is concatenated with a digit. For example, id 7 yields "71", "72",
            ' "73" and "74" for equivalences, groups, units and price types, so each collaborator
            ' gets an id derived from the parent's.
            objNegEquivalencias = New negEquivalencia(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "1")
            objNegGrupos = New NegGrupo(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "2")

            objnegUnidade = New negUnidade(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "3")
            objNegTipoPreco = New negTipoPreco(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "4")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Combines the other two constructors: the same optional lock and configuration reset, then an
    ''' explicit connection, with company and user also passed on to each collaborator.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            intIdConexao = p_intIdConexao
            objRepositorio = facProduto.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
            ' Same id suffixing as the explicit-connection constructor, for example 12 becomes
            ' "121" through "124", but here company and user travel along with the connection
            ' data.
            objNegEquivalencias = New negEquivalencia(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "1")
            objNegGrupos = New NegGrupo(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "2")

            objnegUnidade = New negUnidade(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "3")
            objNegTipoPreco = New negTipoPreco(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "4")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Closes the repository first, then three of the collaborators, and finally releases the lock.
    ''' Every exception is swallowed, so a failure partway leaves the remaining objects unclosed and
    ''' the lock unreleased without the caller knowing.
    ''' </summary>
    Public Sub Dispose()
        Try
            ' The whole block is skipped once objRepositorio is Nothing, but the lock release
            ' below still runs.
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
                objNegEquivalencias.Dispose()
                objNegEquivalencias = Nothing
                objNegGrupos.Dispose()
                objNegGrupos = Nothing
                objnegUnidade.Dispose()
                objnegUnidade = Nothing
            End If
            ' Releases the lock only when this instance acquired one and stored its token.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Next item code for the company, computed entirely by the repository.
    ''' </summary>
    Public Function fnProximoCodigo(p_intEmpresa As Integer) As String
        Try
            Return objRepositorio.fnProximoCodigo(p_intEmpresa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Opens the lookup form modally in selection mode for the shared company and user, and returns
    ''' the product the user picked.
    ''' </summary>
    Public Shared Function fnChamarTelaCaptura() As basEquivalencia
        Try
            Dim objtela As New frmConsulta(Empresa, Usuario, True)
            ' ShowDialog blocks until the form closes, so ProdutoSelecionado is read only after
            ' the user has finished choosing.
            objtela.ShowDialog()
            objtela.Dispose()
            Return objtela.ProdutoSelecionado
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same selection flow as fnChamarTelaCaptura, with the production-item type forwarded to the
    ''' form's constructor.
    ''' </summary>
    Public Shared Function fnChamarTelaCapturaItemProducao(ByVal p_intTipoItemProducao As Integer) As basEquivalencia
        Try
            Dim objtela As New frmConsulta(Empresa, Usuario, True, p_intTipoItemProducao)
            objtela.ShowDialog()
            objtela.Dispose()
            Return objtela.ProdutoSelecionado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the registration form modally for the given company and user. Nothing is returned to
    ''' the caller.
    ''' </summary>
    Public Shared Sub sbChamarTelaCadastro(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim objTela As New frmCadastro(p_intEmpresa, p_strUsuario)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Registration form opened on the product given by p_strCodProduto.
    ''' </summary>
    Public Shared Sub sbChamarTelaCadastro(p_intEmpresa As Integer, p_strUsuario As String, p_strCodProduto As String)
        Try
            Dim objTela As New frmCadastro(p_intEmpresa, p_strUsuario, p_strCodProduto)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Selection flow for an explicit company and user instead of the shared Empresa and Usuario.
    ''' </summary>
    Public Shared Function fnChamarTelaCaptura(p_intEmpresa As Integer, p_strUsuario As String) As basEquivalencia
        Try
            Dim objtela As New frmConsulta(p_intEmpresa, p_strUsuario, True)
            objtela.ShowDialog()
            objtela.Dispose()
            Return objtela.ProdutoSelecionado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Selection flow that forwards a stock string to the form. It differs from the item-production
    ''' overload only in the argument's type.
    ''' </summary>
    Public Shared Function fnChamarTelaCaptura(p_estoque As String) As basEquivalencia
        Try
            Dim objtela As New frmConsulta(Empresa, Usuario, True, p_estoque)
            objtela.ShowDialog()
            objtela.Dispose()
            Return objtela.ProdutoSelecionado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the report form for products without movement, modally, for the given company and
    ''' user.
    ''' </summary>
    Public Shared Sub sbChamarTelaConsultarRelatorioSemMovimento(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim objTela As New frmRelatorioProdutosSemMovimento(p_intEmpresa, p_strUsuario)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the products without movement between the two date strings, which are passed through
    ''' unchanged, and projects each one to a report summary row.
    ''' </summary>
    Public Function fnConsultarRelatorioProdutosSemMovimento(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basProdutoResumoRelatorioSemMovimento)
        Try
            Dim objLista As New List(Of basProdutoResumoRelatorioSemMovimento)
            Dim objProdutos As List(Of basProduto) = objRepositorio.fnConsultarRelatorioProdutosSemMovimento(p_intEmpresa, p_strDataInicial, p_strDataFinal)

            ' One summary row is built per product, in the order the repository returned them. An
            ' empty result gives an empty list.
            Return (From Produto In objProdutos
                    Select New basProdutoResumoRelatorioSemMovimento(Produto)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the lookup form in browse mode (False instead of True). Unlike the capture variants,
    ''' no selection is returned.
    ''' </summary>
    Public Shared Sub sbChamarTelaConsulta()
        Try
            Dim objTela As New frmConsulta(Empresa, Usuario, False)
            objTela.ShowDialog()
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' All products of the company, straight from the repository.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Products matching one item code, each wrapped as basProdutoCompleto with its equivalences
    ''' and first group attached.
    ''' </summary>
    Public Function fnConsultaItemCompleto(p_intEMPRESA As Integer, ByVal p_strCODITEM As String) As List(Of basProdutoCompleto)
        Try
            ' When IN_ZeroCodigoItem is "SIM" (trimmed, any case), the code is left-padded to
            ' IN_TamCodigoItem. With a size of 6, "123" becomes "000123"; longer codes are kept as
            ' they are.
            If (Config.IN_ZeroCodigoItem.Trim().ToUpper = "SIM") Then
                p_strCODITEM = p_strCODITEM.PadLeft(Config.IN_TamCodigoItem, "0")
            End If

            Dim objProdutoCompletcompl As New List(Of basProdutoCompleto)
            ' The lookup uses the padded code, so the search and the stored codes agree whenever
            ' padding is on.
            Dim objProduto As List(Of basProduto) = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEM)
            For y As Integer = 0 To objProduto.Count - 1
                objProdutoCompletcompl.Add(New basProdutoCompleto(objProduto(y)))
                ' Equivalences are fetched by the product's own Empresa and Coditem, not by the
                ' request parameters.
                objProdutoCompletcompl.Last.Equivalencias = objNegEquivalencias.fnConsulta03(objProdutoCompletcompl.Last.Empresa, objProdutoCompletcompl.Last.Coditem)
                ' CInt raises an error when Grpitem isn't numeric, and that error leaves the
                ' method through the Catch, so the whole result is lost.
                Dim objGrupos() As basTbGrp = objNegGrupos.fnConsultaGrupo(CInt(objProdutoCompletcompl(y).Grpitem))
                ' When the group lookup returns Nothing, Grupo keeps whatever the
                ' basProdutoCompleto constructor gave it. Otherwise only the first element is
                ' used.
                If objGrupos IsNot Nothing Then
                    objProdutoCompletcompl.Last.Grupo = objGrupos(0)
                End If
            Next
            Return objProdutoCompletcompl
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Single extended product for an item code, or Nothing when no product matches.
    ''' </summary>
    Public Function fnConsultaItemExtendidoUnicoCodigo(p_intEMPRESA As Integer, ByVal p_strCODITEM As String) As basProdutoExtendido
        Try
            ' Same conditional zero-padding as fnConsultaItemCompleto, so callers can pass an
            ' unpadded code.
            If Config.IN_ZeroCodigoItem.Trim().ToUpper = "SIM" Then
                p_strCODITEM = p_strCODITEM.PadLeft(Config.IN_TamCodigoItem, "0")
            End If


            Dim objProdutoCompleto As basProdutoExtendido = Nothing
            Dim objProdutos As List(Of basProduto) = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEM)
            ' Only the first match is enriched and returned; any other products with the same code
            ' are ignored.
            If objProdutos.Count > 0 Then
                objProdutoCompleto = fnMontaExtendido(objProdutos.First)
            End If

            Return objProdutoCompleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Products selected by a date and time string pair, each turned into an extended product with
    ''' its equivalences and group.
    ''' </summary>
    Public Function fnConsultaItemExtendidoData(p_intEMPRESA As Integer, ByVal p_strData As String, ByVal p_strHora As String) As List(Of basProdutoExtendido)
        Try
            Dim objProdutosExtendidos As New List(Of basProdutoExtendido)
            Dim objProdutos As List(Of basProduto) = objRepositorio.fnConsultaData(p_intEMPRESA, p_strData, p_strHora)
            ' On an empty result the empty list created above is returned, never Nothing.
            If objProdutos.Count > 0 Then
                ' The query is materialised by ToList, so the equivalence lookup and fnBuscaGrupo
                ' run once per product at this point.
                objProdutosExtendidos = (From Produto In objProdutos Select New basProdutoExtendido(Produto) With
                                            {
                                                .Equivalencias = objNegEquivalencias.fnConsulta03(Produto.Empresa, Produto.Coditem),
                                                .Grupo = fnBuscaGrupo(Produto)
                                            }).ToList
            End If

            Return objProdutosExtendidos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up the product's group in the product's own company. It returns a fresh empty basGrupo
    ''' rather than Nothing when nothing is found, so callers can read Grupo without a null check.
    ''' </summary>
    Private Function fnBuscaGrupo(p_objProduto As basProduto) As basGrupo
        Try
            Dim objGrupo As New basGrupo
            ' The second argument 1 is passed as it stands, and the group code comes from Grpitem.
            Dim objGrupos As List(Of basGrupo) = objNegGrupos.fnConsulta01(p_objProduto.Empresa, 1, p_objProduto.Grpitem)
            ' Of several matches, only the first is used.
            If objGrupos.Count > 0 Then
                objGrupo = objGrupos.First
            End If
            Return objGrupo
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Single extended product found by description through repository fnConsulta03. It returns the
    ''' first match, or Nothing.
    ''' </summary>
    Public Function fnConsultaItemExtendidoUnicoDescricao(p_intEMPRESA As Integer, ByVal p_strDescricao As String) As basProdutoExtendido
        Try
            Dim objProdutoCompleto As basProdutoExtendido = Nothing
            Dim objProdutos As List(Of basProduto) = objRepositorio.fnConsulta03(p_intEMPRESA, p_strDescricao)
            If objProdutos.Count > 0 Then
                objProdutoCompleto = fnMontaExtendido(objProdutos.First)
            End If

            Return objProdutoCompleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Single extended product found by reference through repository fnConsulta02. It returns the
    ''' first match, or Nothing.
    ''' </summary>
    Public Function fnConsultaItemExtendidoUnicoReferencia(p_intEMPRESA As Integer, ByVal p_strReferencia As String) As basProdutoExtendido
        Try
            Dim objProdutoCompleto As basProdutoExtendido = Nothing
            Dim objProdutos As List(Of basProduto) = objRepositorio.fnConsulta02(p_intEMPRESA, p_strReferencia)
            If objProdutos.Count > 0 Then
                objProdutoCompleto = fnMontaExtendido(objProdutos.First)
            End If

            Return objProdutoCompleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Single extended product found through an equivalence code. It returns the first match, or
    ''' Nothing.
    ''' </summary>
    Public Function fnConsultaItemExtendidoUnicoEquivalencia(p_intEMPRESA As Integer, ByVal p_strEquivalencia As String) As basProdutoExtendido
        Try
            Dim objProdutoCompleto As basProdutoExtendido = Nothing
            Dim objProdutos As List(Of basProduto) = objRepositorio.fnConsultaEquivalencia(p_intEMPRESA, p_strEquivalencia)
            If objProdutos.Count > 0 Then
                objProdutoCompleto = fnMontaExtendido(objProdutos.First)
            End If

            Return objProdutoCompleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Enriches the given extended product in place and returns the same instance, so the caller's
    ''' object is modified.
    ''' </summary>
    Public Function fnMontaExtendido(ByVal p_objProdutoExtendido As basProdutoExtendido) As basProdutoExtendido
        Try
            Dim objProdutoCompleto As basProdutoExtendido = p_objProdutoExtendido
            ' Equivalences are replaced by a fresh lookup, which discards any unsaved equivalence
            ' edits on the object.
            objProdutoCompleto.Equivalencias = objNegEquivalencias.fnConsulta03(objProdutoCompleto.Empresa, objProdutoCompleto.Coditem)

            ' The group lookup is keyed by the shared Empresa, while the equivalence lookup above
            ' uses the product's own Empresa.
            Dim objGrupos As List(Of basGrupo) = objNegGrupos.fnConsulta01(Empresa, 1, objProdutoCompleto.Grpitem)
            ' When no group is found, Grupo keeps its previous value, unlike fnBuscaGrupo, which
            ' yields an empty basGrupo.
            If objGrupos.Count > 0 Then
                objProdutoCompleto.Grupo = objGrupos.First
            End If

            Return objProdutoCompleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Wraps a plain product in a new basProdutoExtendido and delegates to the overload that
    ''' enriches it.
    ''' </summary>
    Public Function fnMontaExtendido(ByVal p_objProduto As basProduto) As basProdutoExtendido
        Try
            Return fnMontaExtendido(New basProdutoExtendido(p_objProduto))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Flex range values of the company, taken directly from the repository.
    ''' </summary>
    Public Function fnBuscaFaixaFlex(p_intEmpresa As Integer) As List(Of String)
        Try
            Return objRepositorio.fnBuscaFaixaFlex(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Shortcut with type 0, meaning the equivalence is looked up by code alone.
    ''' </summary>
    Public Function fnConsultaItemCompletoEquivUnico(p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String) As basProdutoCompleto
        Try
            Return fnConsultaItemCompletoEquivUnico(p_intEMPRESA, p_strCODEQUIV, 0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Finds a product through one of its equivalence codes and returns it together with the
    ''' equivalences that matched. It returns Nothing when no equivalence or no product is found.
    ''' </summary>
    Public Function fnConsultaItemCompletoEquivUnico(p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String, p_intTipo As Integer) As basProdutoCompleto
        Try
            Dim objProdutoCompleto As basProdutoCompleto = Nothing
            ' Short codes are left-padded to IN_TamanhoCodigo regardless of IN_ZeroCodigoItem.
            ' With a size of 8, "4512" becomes "00004512".
            If p_strCODEQUIV.Length < Config.IN_TamanhoCodigo Then
                p_strCODEQUIV = p_strCODEQUIV.PadLeft(Config.IN_TamanhoCodigo, "0")
            End If

            Dim objProduto As List(Of basProduto)
            Dim objEquivalencias As List(Of basEquivalencia)
            ' Type 0 searches by code alone; any other value also filters by that type.
            If p_intTipo = 0 Then
                objEquivalencias = objNegEquivalencias.fnConsultaCodEquiv(p_intEMPRESA, p_strCODEQUIV)
            Else
                objEquivalencias = objNegEquivalencias.fnConsulta01(p_intEMPRESA, p_strCODEQUIV, p_intTipo)
            End If

            ' Only the first equivalence's Coditem is used to load the product, even when several
            ' equivalences matched.
            If objEquivalencias.Count > 0 Then
                objProduto = objRepositorio.fnConsulta01(p_intEMPRESA, objEquivalencias.First.Coditem)
                If objProduto.Count > 0 Then
                    objProdutoCompleto = New basProdutoCompleto(objProduto.First)
                    ' All the matched equivalences are attached, not the product's full set of
                    ' equivalences.
                    objProdutoCompleto.Equivalencias = objEquivalencias
                End If
            End If

            Return objProdutoCompleto
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Range variant of fnConsultaItemCompleto: every product with a code between the two bounds,
    ''' each with its equivalences and first group.
    ''' </summary>
    Public Function fnConsultaItemCompleto(p_intEMPRESA As Integer, ByVal p_strCODITEMInicial As String, ByVal p_strCODITEMFinal As String) As List(Of basProdutoCompleto)
        Try
            If Config.IN_ZeroCodigoItem.Trim().ToUpper = "SIM" Then
                p_strCODITEMInicial = p_strCODITEMInicial.PadLeft(Config.IN_TamCodigoItem, "0")
                p_strCODITEMFinal = p_strCODITEMFinal.PadLeft(Config.IN_TamCodigoItem, "0")
            End If

            Dim objProdutoCompletcompl As New List(Of basProdutoCompleto)

            ' The enrichment here goes through instances built locally from the shared Empresa and
            ' Usuario, not through this object's collaborator fields.
            Dim objNegEquivalencia As New negEquivalencia(Empresa, Usuario)
            Dim objNegGrupo As New NegGrupo(Empresa, Usuario)

            ' Both bounds are padded under the same rule, so the range compares codes of equal
            ' length when padding is on.
            Dim objProduto As List(Of basProduto) = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEMInicial, p_strCODITEMFinal)

            For y As Integer = 0 To objProduto.Count - 1
                objProdutoCompletcompl.Add(New basProdutoCompleto(objProduto(y)))
                objProdutoCompletcompl.Last.Equivalencias = objNegEquivalencia.fnConsulta03(objProdutoCompletcompl.Last.Empresa, objProdutoCompletcompl.Last.Coditem)
                Dim objGrupos() As basTbGrp = objNegGrupo.fnConsultaGrupo(CInt(objProdutoCompletcompl(y).Grpitem))
                If objGrupos IsNot Nothing Then
                    objProdutoCompletcompl.Last.Grupo = objGrupos(0)
                End If
            Next

            Return objProdutoCompletcompl
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Pass-through to the repository; both arguments are strings and the result comes back as a
    ''' string.
    ''' </summary>
    Public Function fnConsultaPercIcms(ByVal percIsen As String, ByVal empresa As String) As String
        Try
            Return objRepositorio.fnConsultaPercIcms(percIsen, empresa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Plain product list for a code range, after the same conditional padding as the other code
    ''' lookups.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer, ByVal p_strCODITEMInicial As String, ByVal p_strCODITEMFinal As String) As List(Of basProduto)
        Try
            If Config.IN_ZeroCodigoItem.Trim().ToUpper = "SIM" Then
                p_strCODITEMInicial = p_strCODITEMInicial.PadLeft(Config.IN_TamCodigoItem, "0")
                p_strCODITEMFinal = p_strCODITEMFinal.PadLeft(Config.IN_TamCodigoItem, "0")
            End If

            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEMInicial, p_strCODITEMFinal)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Plain product list for one code, after conditional zero-padding.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer, ByVal p_strCODITEM As String) As List(Of basProduto)
        Try
            If Config.IN_ZeroCodigoItem.Trim().ToUpper = "SIM" Then
                p_strCODITEM = p_strCODITEM.PadLeft(Config.IN_TamCodigoItem, "0")
            End If
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Products by the CODEQUIV argument, passed to the repository without padding.
    ''' </summary>
    Public Function fnConsulta02(p_intEMPRESA As Integer, p_strCODEQUIV As String) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsulta02(p_intEMPRESA, p_strCODEQUIV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Products whose equivalences carry the given code, passed to the repository without padding.
    ''' </summary>
    Public Function fnConsultaEquivalencia(p_intEMPRESA As Integer, p_strCODEQUIV As String) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsultaEquivalencia(p_intEMPRESA, p_strCODEQUIV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Products by description, delegated as it stands to repository fnConsulta03.
    ''' </summary>
    Public Function fnConsulta03(p_intEMPRESA As Integer, p_strDSCITEM As String) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsulta03(p_intEMPRESA, p_strDSCITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Products of a group code, delegated to repository fnConsulta04.
    ''' </summary>
    Public Function fnConsulta04(p_intEMPRESA As Integer, p_strGRPITEM As String) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsulta04(p_intEMPRESA, p_strGRPITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Products matching the basFiltros criteria, with the matching done by the repository.
    ''' </summary>
    Public Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsultaFiltros(p_intEmpresa, p_objFiltros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same criteria as fnConsultaFiltros, routed to the repository's Like variant.
    ''' </summary>
    Public Function fnConsultaFiltrosLike(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basProduto)
        Try
            Return objRepositorio.fnConsultaFiltrosLike(p_intEmpresa, p_objFiltros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves a product by updating first and inserting when the update fails with a message that
    ''' starts with "23". Other failures propagate.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basProduto, Optional p_strUsuarioLiberacao As String = "")
        Try
            ' Chavereg is fnHashMD5 of ten trimmed fields concatenated in a fixed order. Changing
            ' any of them, or the order, changes the key, and every save method in this class
            ' builds it the same way. A Nothing in any of these string fields raises an error
            ' before anything is saved.
            p_objEntrada.Chavereg = fnHashMD5(p_objEntrada.Coditem.Trim & p_objEntrada.Dscitem.Trim & p_objEntrada.Qtditatu.ToString.Trim & p_objEntrada.Dtultvend.Trim & p_objEntrada.Dtinc.Trim & p_objEntrada.Unditem.Trim & p_objEntrada.Sittrib.Trim & p_objEntrada.Prcitem.ToString.Trim & p_objEntrada.Dtatu.Trim & p_objEntrada.Hratu.Trim)
            ' The update is called with an empty release user; the insert below receives
            ' p_strUsuarioLiberacao.
            objRepositorio.sbAlterar(p_objEntrada, "")
        Catch ex As Exception
            ' The length check prevents Substring(0, 2) from failing on very short messages. A
            ' message of "2" is rethrown as it stands.
            If ex.Message.Length >= 3 Then
                ' For example, a message starting "23..." leads to an insert, while "42..." is
                ' rethrown unchanged.
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.fnInserir(p_objEntrada, p_strUsuarioLiberacao)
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
    End Sub

    ''' <summary>
    ''' Same update-then-insert flow as sbPersistir, but it returns the item code and passes the
    ''' release user to both calls.
    ''' </summary>
    Public Function fnPersistir(p_objEntrada As basProduto, Optional p_strUsuarioLiberacao As String = "") As String
        Try
            p_objEntrada.Chavereg = fnHashMD5(p_objEntrada.Coditem.Trim & p_objEntrada.Dscitem.Trim & p_objEntrada.Qtditatu.ToString.Trim & p_objEntrada.Dtultvend.Trim & p_objEntrada.Dtinc.Trim & p_objEntrada.Unditem.Trim & p_objEntrada.Sittrib.Trim & p_objEntrada.Prcitem.ToString.Trim & p_objEntrada.Dtatu.Trim & p_objEntrada.Hratu.Trim)

            ' Assigning the function's return value up front means a successful update returns the
            ' code the caller supplied.
            fnPersistir = p_objEntrada.Coditem
            objRepositorio.sbAlterar(p_objEntrada, p_strUsuarioLiberacao)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        ' On insert, the repository's return value becomes the result and is
                        ' written back into the entry, so the caller sees the code actually
                        ' stored.
                        fnPersistir = objRepositorio.fnInserir(p_objEntrada, p_strUsuarioLiberacao)
                        p_objEntrada.Coditem = fnPersistir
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
    ''' Saves an extended product through the update-then-insert flow, then saves each of its
    ''' equivalences under the resulting item code.
    ''' </summary>
    Public Function fnPersistir(p_objEntrada As basProdutoExtendido, Optional p_strUsuarioLiberacao As String = "") As String
        Dim objProduto As basProduto = Nothing
        Try
            fnPersistir = p_objEntrada.Coditem
            ' The hash is set on the extended object before objProduto is built from it.
            p_objEntrada.Chavereg = fnHashMD5(p_objEntrada.Coditem.Trim & p_objEntrada.Dscitem.Trim & p_objEntrada.Qtditatu.ToString.Trim & p_objEntrada.Dtultvend.Trim & p_objEntrada.Dtinc.Trim & p_objEntrada.Unditem.Trim & p_objEntrada.Sittrib.Trim & p_objEntrada.Prcitem.ToString.Trim & p_objEntrada.Dtatu.Trim & p_objEntrada.Hratu.Trim)
            ' Only this basProduto built from the extended object reaches the repository.
            objProduto = New basProduto(p_objEntrada)
            objRepositorio.sbAlterar(objProduto, p_strUsuarioLiberacao)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        ' The insert reuses the objProduto built in the Try block, and the stored
                        ' code is copied back onto the extended object so the equivalence loop
                        ' below uses it.
                        fnPersistir = objRepositorio.fnInserir(objProduto, p_strUsuarioLiberacao)
                        p_objEntrada.Coditem = fnPersistir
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

        ' Runs only after the product save succeeded or fell back to an insert. Any error that was
        ' rethrown above skips it.
        Try
            For Each Equivalencia As basEquivalencia In p_objEntrada.Equivalencias
                ' Every equivalence is restamped with the product's company and final code before
                ' it is saved, which links new equivalences to a freshly inserted item.
                Equivalencia.Empresa = p_objEntrada.Empresa
                Equivalencia.Coditem = p_objEntrada.Coditem
                objNegEquivalencias.sbPersistir(Equivalencia, p_strUsuarioLiberacao)
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Insert-only save with the same Chavereg stamping. Duplicate or other failures propagate
    ''' unchanged.
    ''' </summary>
    Public Sub sbInserir(p_objEntrada As basProduto, Optional p_strUsuarioLiberacao As String = "")
        Try
            p_objEntrada.Chavereg = fnHashMD5(p_objEntrada.Coditem.Trim & p_objEntrada.Dscitem.Trim & p_objEntrada.Qtditatu.ToString.Trim & p_objEntrada.Dtultvend.Trim & p_objEntrada.Dtinc.Trim & p_objEntrada.Unditem.Trim & p_objEntrada.Sittrib.Trim & p_objEntrada.Prcitem.ToString.Trim & p_objEntrada.Dtatu.Trim & p_objEntrada.Hratu.Trim)
            objRepositorio.fnInserir(p_objEntrada, p_strUsuarioLiberacao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Insert-only save that returns the code reported by the repository.
    ''' </summary>
    Public Function fnInserir(p_objEntrada As basProduto, Optional p_strUsuarioLiberacao As String = "") As String
        Try
            p_objEntrada.Chavereg = fnHashMD5(p_objEntrada.Coditem.Trim & p_objEntrada.Dscitem.Trim & p_objEntrada.Qtditatu.ToString.Trim & p_objEntrada.Dtultvend.Trim & p_objEntrada.Dtinc.Trim & p_objEntrada.Unditem.Trim & p_objEntrada.Sittrib.Trim & p_objEntrada.Prcitem.ToString.Trim & p_objEntrada.Dtatu.Trim & p_objEntrada.Hratu.Trim)
            fnInserir = objRepositorio.fnInserir(p_objEntrada, p_strUsuarioLiberacao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Update-only save with the same Chavereg stamping and no insert fallback.
    ''' </summary>
    Public Sub sbAlterar(p_objEntrada As basProduto, Optional p_strUsuarioLiberacao As String = "")
        Try
            p_objEntrada.Chavereg = fnHashMD5(p_objEntrada.Coditem.Trim & p_objEntrada.Dscitem.Trim & p_objEntrada.Qtditatu.ToString.Trim & p_objEntrada.Dtultvend.Trim & p_objEntrada.Dtinc.Trim & p_objEntrada.Unditem.Trim & p_objEntrada.Sittrib.Trim & p_objEntrada.Prcitem.ToString.Trim & p_objEntrada.Dtatu.Trim & p_objEntrada.Hratu.Trim)
            objRepositorio.sbAlterar(p_objEntrada, p_strUsuarioLiberacao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The existence check of a product in a location is left entirely to the repository.
    ''' </summary>
    Public Function fnProdutoExisteNaLocalidade(p_objEquivalencia As basEquivalencia, p_intIdlocalidade As Integer) As Boolean
        Try
            Return objRepositorio.fnProdutoExisteNaLocalidade(p_objEquivalencia, p_intIdlocalidade)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Whether the product is serialised in a location, as reported by the repository.
    ''' </summary>
    Public Function fnProdutoSerializa(p_objEquivalencia As basEquivalencia, p_intIdlocalidade As Integer) As Boolean
        Try
            Return objRepositorio.fnProdutoSerializa(p_objEquivalencia, p_intIdlocalidade)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Whether the serial number already exists in the location, as reported by the repository.
    ''' </summary>
    Public Function fnSerieExistenaLocalidade(p_objEquivalencia As basEquivalencia, p_intIdlocalidade As Integer, p_strSerie As String) As Boolean
        Try
            Return objRepositorio.fnSerieExistenaLocalidade(p_objEquivalencia, p_intIdlocalidade, p_strSerie)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Hands the serial, equivalence, location, item and order number to the repository to generate
    ''' its record.
    ''' </summary>
    Public Sub sbGerarTbDocLt(p_strSerie As String, p_basEquivalencia As basEquivalencia, p_intIDLocalidade As Integer, p_intItem As Integer, p_intNumPed As Integer)
        Try
            objRepositorio.sbGerarTbDocLt(p_strSerie, p_basEquivalencia, p_intIDLocalidade, p_intItem, p_intNumPed)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' True when the repository reports movement for the item. fnDeletarProdutoEmpresas uses this
    ''' to block deletion.
    ''' </summary>
    Public Function fnVerificaMovimentacao(p_intEmpresa As Integer, p_strCoditem As String) As Boolean
        Try
            Return objRepositorio.fnVerificaMovimentacao(p_intEmpresa, p_strCoditem)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The equivalence code is always left-padded to IN_TamanhoCodigo before the check; longer
    ''' codes pass through as they are.
    ''' </summary>
    Public Function fnVerificaMovimentacaoEquivalencia(p_intEmpresa As Integer, p_strCodEquiv As String) As Boolean
        Try
            Return objRepositorio.fnVerificaMovimentacaoEquivalencia(p_intEmpresa, p_strCodEquiv.PadLeft(Config.IN_TamanhoCodigo, "0"))
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same padding as fnVerificaMovimentacaoEquivalencia, with the type also passed on.
    ''' </summary>
    Public Function fnVerificaEquivalencia(p_intEmpresa As Integer, p_strCodEquiv As String, p_intTipo As Integer) As Boolean
        Try
            Return objRepositorio.fnVerificaEquivalencia(p_intEmpresa, p_strCodEquiv.PadLeft(Config.IN_TamanhoCodigo, "0"), p_intTipo)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Deletes one product in one company. No movement check happens here.
    ''' </summary>
    Public Sub sbExcluir(p_intEmpresa As Integer, p_strCoditem As String, Optional p_strUsuarioLiberacao As String = "")
        Try
            objRepositorio.sbExcluir(p_intEmpresa, p_strCoditem, p_strUsuarioLiberacao)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the neighbouring product in the given direction from the current code, then enriches
    ''' it. It returns Nothing when the repository finds none.
    ''' </summary>
    Public Function fnNavegar(p_intEmpresa As Integer, p_strCodigoAtual As String, p_enmDirecao As enm_gloDirecaoNavegacao) As basProdutoExtendido
        Try
            Dim objProdutoExtendido As basProdutoExtendido = Nothing
            Dim objProduto As basProduto = objRepositorio.fnNavegar(p_intEmpresa, p_strCodigoAtual, p_enmDirecao)

            ' Enrichment is skipped when the repository returns Nothing, which avoids calling
            ' fnMontaExtendido on a missing product.
            If Not objProduto Is Nothing Then
                objProdutoExtendido = fnMontaExtendido(objProduto)
            End If

            Return objProdutoExtendido
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Price types of the company, read through the price-type collaborator.
    ''' </summary>
    Public Function fnBuscaTipoPreco(p_intEmpresa As Integer) As List(Of basTipoPreco)
        Try
            Return objNegTipoPreco.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fills the product-level fields of every equivalence of the extended product and returns the
    ''' same instance.
    ''' </summary>
    Public Function fnCompletarCamposEquivalencia(p_objProduto As basProdutoExtendido) As basProdutoExtendido
        Try
            Dim objProdutoExtendido As basProdutoExtendido = p_objProduto
            For Each objEquivalencia As basEquivalencia In objProdutoExtendido.Equivalencias
                ' Assigning to the loop variable does not change the list. The changes take effect
                ' because the overload edits the equivalence object in place and returns that same
                ' instance.
                objEquivalencia = fnCompletarCamposEquivalencia(New basProduto(objProdutoExtendido), objEquivalencia)
            Next

            Return objProdutoExtendido
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Copies the product's company, code, description, groups, supplier and tax fields onto the
    ''' equivalence, mutating and returning it.
    ''' </summary>
    Public Function fnCompletarCamposEquivalencia(p_objProduto As basProduto, p_objEquivalencia As basEquivalencia) As basEquivalencia
        Try
            p_objEquivalencia.Empresa = p_objProduto.Empresa
            p_objEquivalencia.Coditem = p_objProduto.Coditem
            p_objEquivalencia.Dscitem = p_objProduto.Dscitem
            p_objEquivalencia.Grpitem = p_objProduto.Grpitem
            p_objEquivalencia.Grpitem2 = p_objProduto.Grpitem2
            p_objEquivalencia.Grpitem3 = p_objProduto.Grpitem3
            p_objEquivalencia.Grpitem4 = p_objProduto.Grpitem4
            p_objEquivalencia.Ultcforn = p_objProduto.Ultcforn
            p_objEquivalencia.Razfornec = p_objProduto.Razfornec
            ' Names differ across the two types: Codref takes the product's Codequiv, and
            ' Clasfiscal below takes Nbm.
            p_objEquivalencia.Codref = p_objProduto.Codequiv
            p_objEquivalencia.Ipi = p_objProduto.Ipi
            p_objEquivalencia.Clasfiscal = p_objProduto.Nbm
            p_objEquivalencia.Sittrib = p_objProduto.Sittrib
            p_objEquivalencia.Percisen = p_objProduto.Percisen
            p_objEquivalencia.Codicmss = p_objProduto.Codicmss
            p_objEquivalencia.Percomis = p_objProduto.Percomis
            p_objEquivalencia.Foto = p_objProduto.Foto
            p_objEquivalencia.Mensagem = p_objProduto.Mensagem
            p_objEquivalencia.Temautld = p_objProduto.Temautld
            p_objEquivalencia.Codreticms = p_objProduto.Codreticms
            ' Undger is filled from the equivalence's own Undpeso, not from the product.
            p_objEquivalencia.Undger = p_objEquivalencia.Undpeso

            Return p_objEquivalencia
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Recomputes each equivalence's Valor from the product price plus a percentage and saves it
    ''' right away, so a failure partway leaves earlier equivalences already saved.
    ''' </summary>
    Public Function fnAlterarPrecoEquivalencias(p_objProdutoCompleto As basProdutoExtendido) As basProdutoExtendido
        Try
            Dim objProdutoExtendido As basProdutoExtendido = p_objProdutoCompleto
            ' Price types are read for the shared Empresa, not for the product's company.
            Dim objTipoPrecos As List(Of basTipoPreco) = objNegTipoPreco.fnConsultaEmpresa(Empresa)
            For Each objEquivalencia As basEquivalencia In objProdutoExtendido.Equivalencias
                ' Find returns the first price type whose Tipo matches, or Nothing when none does.
                Dim objTipoPreco As basTipoPreco = objTipoPrecos.Find(Function(tipo As basTipoPreco) tipo.Tipo = objEquivalencia.Tipo)

                If objTipoPreco IsNot Nothing Then
                    ' A nonzero Percdesc takes priority. With Prcitem 10 and Percdesc 5, Valor is
                    ' 10 + 10 × 0.05 = 10.5, and a negative percentage lowers the price.
                    If objTipoPreco.Percdesc <> 0 Then
                        'Prioriza o percentual parametrizado
                        objEquivalencia.Valor = objProdutoExtendido.Prcitem + (objProdutoExtendido.Prcitem * (objTipoPreco.Percdesc / 100))
                    Else
                        'Caso não esteja parametro o preço será apresentado com o que esta cadastrado na equivalencia
                        objEquivalencia.Valor = objProdutoExtendido.Prcitem + (objProdutoExtendido.Prcitem * (objEquivalencia.Pervalor / 100))
                    End If
                Else
                    ' Without a matching price type, the equivalence's own Pervalor applies. With
                    ' Prcitem 10 and Pervalor -10, Valor is 9.
                    objEquivalencia.Valor = objProdutoExtendido.Prcitem + (objProdutoExtendido.Prcitem * (objEquivalencia.Pervalor / 100))
                End If

                ' Saved with the default empty release user, whatever user the calling operation
                ' had.
                objNegEquivalencias.sbPersistir(objEquivalencia)
            Next

            Return objProdutoExtendido
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies a product to each listed company. Existing copies get the shared descriptive fields
    ''' overwritten while keeping their stock and sales history; missing ones are cloned from the
    ''' source with that history reset.
    ''' </summary>
    Public Sub sbReplicarProdutoEmpresas(ByVal p_objProduto As basProdutoExtendido, p_intEmpresas As List(Of Integer), p_blnReplicarPreco As Boolean, p_blnReplicarDisponibilidade As Boolean, Optional p_srtUsuarioLiberacao As String = "")
        Try
            For Each empresa As Integer In p_intEmpresas
                'Caso já exista o produto na empresa vão ficar do lado de la as informações
                Dim ProdutoExtendido As basProdutoExtendido = fnConsultaItemExtendidoUnicoCodigo(empresa, p_objProduto.Coditem)
                ' Existing-product branch. The lookup applies the usual conditional zero-padding
                ' to the code.
                If Not ProdutoExtendido Is Nothing Then
                    ProdutoExtendido.Dscitem = p_objProduto.Dscitem
                    ProdutoExtendido.Grpitem = p_objProduto.Grpitem
                    ProdutoExtendido.Grpitem2 = p_objProduto.Grpitem2
                    ProdutoExtendido.Grpitem3 = p_objProduto.Grpitem3
                    ProdutoExtendido.Grpitem4 = p_objProduto.Grpitem4
                    ' Availability and price are copied only when their flags are set. Otherwise
                    ' the target company keeps its own values.
                    If p_blnReplicarDisponibilidade Then
                        ProdutoExtendido.Dispon = p_objProduto.Dispon
                    End If
                    ' The equivalence recalculation already saves each equivalence, and it happens
                    ' before the product itself is saved below.
                    If p_blnReplicarPreco Then
                        ProdutoExtendido.Prcitem = p_objProduto.Prcitem
                        ProdutoExtendido.Prcprom = p_objProduto.Prcprom
                        ProdutoExtendido.Dtiprom = p_objProduto.Dtiprom
                        ProdutoExtendido.Dtfprom = p_objProduto.Dtfprom
                        'Recalculando equivalencia
                        ProdutoExtendido = fnAlterarPrecoEquivalencias(ProdutoExtendido)
                    End If

                    ' Descriptive, tax and classification fields are always replicated, whatever
                    ' the two flags say.
                    ProdutoExtendido.Ultcforn = p_objProduto.Ultcforn
                    ProdutoExtendido.Razfornec = p_objProduto.Razfornec
                    ProdutoExtendido.Unditem = p_objProduto.Unditem
                    ProdutoExtendido.Embal = p_objProduto.Embal
                    ProdutoExtendido.Qtdembal = p_objProduto.Qtdembal
                    ProdutoExtendido.Clasabc = p_objProduto.Clasabc
                    ProdutoExtendido.Clasfiscal = p_objProduto.Clasfiscal
                    ProdutoExtendido.Loteecon = p_objProduto.Loteecon
                    ProdutoExtendido.Percomis = p_objProduto.Percomis
                    ProdutoExtendido.Perdesc = p_objProduto.Perdesc
                    ProdutoExtendido.Margvend = p_objProduto.Margvend
                    ProdutoExtendido.Giroideal = p_objProduto.Giroideal
                    ProdutoExtendido.Foto = p_objProduto.Foto
                    ProdutoExtendido.Mensagem = p_objProduto.Mensagem
                    ProdutoExtendido.Multvenda = p_objProduto.Multvenda
                    ProdutoExtendido.Gondola = p_objProduto.Gondola
                    ProdutoExtendido.Codequiv = p_objProduto.Codequiv
                    ProdutoExtendido.Prcitem2 = p_objProduto.Prcitem2
                    ProdutoExtendido.Prcitem3 = p_objProduto.Prcitem3
                    ProdutoExtendido.Clasabcvol = p_objProduto.Clasabcvol
                    ProdutoExtendido.Tpdist = p_objProduto.Tpdist
                    ProdutoExtendido.Sttr = p_objProduto.Sttr
                    ProdutoExtendido.Dtval = p_objProduto.Dtval
                    ProdutoExtendido.Dtatmat = p_objProduto.Dtatmat
                    ProdutoExtendido.Temautld = p_objProduto.Temautld
                    ProdutoExtendido.Codreticms = p_objProduto.Codreticms
                    ProdutoExtendido.Nbm = p_objProduto.Nbm
                    ' The update timestamp is the time of replication, not the source's Dtatu and
                    ' Hratu, so the Chavereg computed on save changes too.
                    ProdutoExtendido.Dtatu = fnConverterData(Now)
                    ProdutoExtendido.Hratu = fnConverterHora(Now)
                    ProdutoExtendido.Redicmsent = p_objProduto.Redicmsent
                    ProdutoExtendido.Natoper = p_objProduto.Natoper
                    ProdutoExtendido.Incluijuros = p_objProduto.Incluijuros
                    ProdutoExtendido.Ccusto = p_objProduto.Ccusto
                    ProdutoExtendido.Liberacao = p_objProduto.Liberacao
                    ProdutoExtendido.Flaggrp = p_objProduto.Flaggrp
                    ProdutoExtendido.Meta = p_objProduto.Meta
                    ProdutoExtendido.Codtabela = p_objProduto.Codtabela
                    ProdutoExtendido.Seqconv = p_objProduto.Seqconv
                    ProdutoExtendido.Prodsoft = p_objProduto.Prodsoft
                    ProdutoExtendido.Naturezaprod = p_objProduto.Naturezaprod
                    ProdutoExtendido.Codticket = p_objProduto.Codticket
                    ProdutoExtendido.Marca = p_objProduto.Marca
                    ProdutoExtendido.Observacao = p_objProduto.Observacao

                    ' Both status fields are set to "PENDENTE" in either branch, so every
                    ' replicated record carries that status.
                    ProdutoExtendido.StatusCalces = "PENDENTE"
                    ProdutoExtendido.StatusVertis = "PENDENTE"

                    ProdutoExtendido.CSTIPIENTRADA = p_objProduto.CSTIPIENTRADA
                    ProdutoExtendido.CSTIPISAIDA = p_objProduto.CSTIPISAIDA
                Else
                    ' New-product branch: the source is cloned, and the fields that follow give
                    ' the copy its own company and inclusion time.
                    ProdutoExtendido = p_objProduto.Clone
                    ProdutoExtendido.Empresa = empresa
                    ' Inclusion date and time are set to now instead of copying the source's.
                    ProdutoExtendido.Dtinc = fnConverterData(Now)
                    ProdutoExtendido.Hrinc = fnConverterHora(Now)
                    ProdutoExtendido.StatusCalces = "PENDENTE"
                    ProdutoExtendido.StatusVertis = "PENDENTE"
                    ' Last sale, stock quantities, purchase history and costs are reset to empty
                    ' or zero so the new company starts with no history.
                    ProdutoExtendido.Dtultvend = ""
                    ProdutoExtendido.Horaultvend = ""
                    ProdutoExtendido.Ultnfvend = ""
                    ProdutoExtendido.Valultvend = 0
                    ProdutoExtendido.Dtba = ""
                    ProdutoExtendido.Qtditant = 0
                    ProdutoExtendido.Qtditentr = 0
                    ProdutoExtendido.Qtditsaida = 0
                    ProdutoExtendido.Qtditatu = 0
                    ProdutoExtendido.Qtditbloq = 0
                    ProdutoExtendido.Qtditdan = 0
                    ProdutoExtendido.Ultcdata = ""
                    ProdutoExtendido.Ultcqtd = 0
                    ProdutoExtendido.Ultcvalor = 0
                    ProdutoExtendido.Custmed = 0
                    ProdutoExtendido.Custpadr = 0
                    ProdutoExtendido.Seqmat = 0
                    ProdutoExtendido.Numdoccomp = 0
                    ProdutoExtendido.Numdocvend = 0
                    ProdutoExtendido.Ultnfcomp = ""
                    ProdutoExtendido.Qtdultvend = 0
                    ProdutoExtendido.Percprc1 = 0
                End If
                ' Goes through the update-then-insert save, which also restamps and saves the
                ' product's equivalences under this company.
                fnPersistir(ProdutoExtendido, p_srtUsuarioLiberacao)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the product in every listed company, but only when none of them reports movement. It
    ''' returns whether the deletion happened.
    ''' </summary>
    Public Function fnDeletarProdutoEmpresas(ByVal p_strCodiem As String, p_intEmpresas As List(Of Integer), Optional p_srtUsuarioLiberacao As String = "") As Boolean
        Try
            Dim blnDeletado As Boolean = True

            ' A first pass only checks. For companies [1, 2, 3] with movement in 2, the loop stops
            ' at 2 and no company is deleted.
            For Each empresa As Integer In p_intEmpresas
                If fnVerificaMovimentacao(empresa, p_strCodiem) Then
                    blnDeletado = False
                    Exit For
                End If
            Next

            ' The exclusions run one company at a time. If one fails, the exception propagates and
            ' the companies before it are not restored here.
            If blnDeletado Then
                For Each empresa As Integer In p_intEmpresas
                    sbExcluir(empresa, p_strCodiem, p_srtUsuarioLiberacao)
                Next
            End If

            ' An empty company list returns True without deleting anything.
            Return blnDeletado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies an equivalence to each listed company where the product already exists, either
    ''' updating the matching equivalence there or cloning a new one.
    ''' </summary>
    Public Sub sbReplicarEquivalenciaEmpresas(p_objEquivalencia As basEquivalencia, p_intEmpresas As List(Of Integer), p_blnReplicarPreco As Boolean, p_blnReplicarDisponibilidade As Boolean, Optional p_srtUsuarioLiberacao As String = "")
        Try
            For Each empresa As Integer In p_intEmpresas
                ' Companies without the product are skipped, so no orphan equivalence is created.
                ' The product lookup pads the code conditionally.
                If fnConsulta01(empresa, p_objEquivalencia.Coditem).Count > 0 Then
                    'Caso já exista o produto na empresa vão ficar do lado de la as informações
                    Dim objEquivalencias As List(Of basEquivalencia) = objNegEquivalencias.fnConsulta01(empresa, p_objEquivalencia.Codequiv, p_objEquivalencia.Tipo, p_objEquivalencia.Coditem)
                    Dim ObjEquivalencia As basEquivalencia
                    ' The match is by code, type and item code, and only the first match is
                    ' updated.
                    If objEquivalencias.Count > 0 Then
                        ObjEquivalencia = objEquivalencias.First
                        ObjEquivalencia.Unditem = p_objEquivalencia.Unditem
                        ObjEquivalencia.Qtdund = p_objEquivalencia.Qtdund
                        ' Price and promotion fields are copied only when p_blnReplicarPreco is
                        ' set, and availability only with its own flag; every other field below is
                        ' always copied.
                        If p_blnReplicarPreco Then
                            ObjEquivalencia.Valor = p_objEquivalencia.Valor
                            ObjEquivalencia.Pervalor = p_objEquivalencia.Pervalor
                            ObjEquivalencia.Dtiprom = p_objEquivalencia.Dtiprom
                            ObjEquivalencia.Dtfprom = p_objEquivalencia.Dtfprom
                            ObjEquivalencia.Prcprom = p_objEquivalencia.Prcprom
                            ObjEquivalencia.Valreduzido = p_objEquivalencia.Valreduzido
                        End If
                        If p_blnReplicarDisponibilidade Then
                            ObjEquivalencia.Dispon = p_objEquivalencia.Dispon
                        End If
                        ObjEquivalencia.Nivel = p_objEquivalencia.Nivel
                        ObjEquivalencia.Sttr = p_objEquivalencia.Sttr
                        ObjEquivalencia.Dscitem = p_objEquivalencia.Dscitem
                        ObjEquivalencia.Grpitem = p_objEquivalencia.Grpitem
                        ObjEquivalencia.Grpitem2 = p_objEquivalencia.Grpitem2
                        ObjEquivalencia.Grpitem3 = p_objEquivalencia.Grpitem3
                        ObjEquivalencia.Grpitem4 = p_objEquivalencia.Grpitem4
                        ObjEquivalencia.Codref = p_objEquivalencia.Codref
                        ObjEquivalencia.Ipi = p_objEquivalencia.Ipi
                        ObjEquivalencia.Clasfiscal = p_objEquivalencia.Clasfiscal
                        ObjEquivalencia.Sittrib = p_objEquivalencia.Sittrib
                        ObjEquivalencia.Percisen = p_objEquivalencia.Percisen
                        ObjEquivalencia.Codicmss = p_objEquivalencia.Codicmss
                        ObjEquivalencia.Percomis = p_objEquivalencia.Percomis
                        ObjEquivalencia.Perdesc = p_objEquivalencia.Perdesc
                        ObjEquivalencia.Foto = p_objEquivalencia.Foto
                        ObjEquivalencia.Mensagem = p_objEquivalencia.Mensagem
                        ObjEquivalencia.Temautld = p_objEquivalencia.Temautld
                        ObjEquivalencia.Pesoliquido = p_objEquivalencia.Pesoliquido
                        ObjEquivalencia.Pesobruto = p_objEquivalencia.Pesobruto
                        ObjEquivalencia.Codreticms = p_objEquivalencia.Codreticms
                        ObjEquivalencia.Undpeso = p_objEquivalencia.Undpeso
                        ObjEquivalencia.Fatorconvger = p_objEquivalencia.Fatorconvger
                        ObjEquivalencia.Undger = p_objEquivalencia.Undger
                        ObjEquivalencia.Unidcompra = p_objEquivalencia.Unidcompra
                    Else
                        ' New equivalences are cloned from the source, and only the company is
                        ' changed.
                        ObjEquivalencia = p_objEquivalencia.Clone
                        ObjEquivalencia.Empresa = empresa
                    End If

                    ' The update or insert decision is delegated to the equivalence collaborator's
                    ' sbPersistir, with the release user passed through.
                    objNegEquivalencias.sbPersistir(ObjEquivalencia, p_srtUsuarioLiberacao)
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the equivalence in every listed company, but only when none of them reports movement
    ''' for it. It returns whether the deletion happened.
    ''' </summary>
    Public Function fnDeletarEquivalenciaEmpresas(ByVal p_strCodEquiv As String,
                                                  p_intTipo As Integer,
                                                  ByVal p_strCodItem As String,
                                                  p_intEmpresas As List(Of Integer),
                                                  Optional p_srtUsuarioLiberacao As String = "") As Boolean
        Try
            Dim blnDeletado As Boolean = True

            ' The movement check pads the code to IN_TamanhoCodigo, while the exclusion below
            ' receives the code as passed.
            For Each empresa As Integer In p_intEmpresas
                If fnVerificaMovimentacaoEquivalencia(empresa, p_strCodEquiv) Then
                    blnDeletado = False
                    Exit For
                End If
            Next

            ' Runs only when the whole list passed the check; an empty list returns True without
            ' deleting anything.
            If blnDeletado Then
                For Each empresa As Integer In p_intEmpresas
                    objNegEquivalencias.sbExcluir(empresa, p_strCodEquiv, p_intTipo, p_strCodItem, p_srtUsuarioLiberacao)
                Next
            End If

            Return blnDeletado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Supplier cost as computed by the repository. The flag chooses whether the last supplier is
    ''' considered, and the result is an Integer.
    ''' </summary>
    Public Function fnConsultaCustoFornecedor(p_intEmpresa As Integer, p_strCodigoMat As String, p_blnUltimoFornecedor As Boolean) As Integer
        Try
            Return objRepositorio.fnConsultaCustoFornecedor(p_intEmpresa, p_strCodigoMat, p_blnUltimoFornecedor)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Stock per branch for a product code. No company argument is involved.
    ''' </summary>
    Public Function fnConsultaEstoqueFilial(p_strCodigoProduto As String) As List(Of basEstoqueFilial)
        Try
            Return objRepositorio.fnConsultaEstoqueFilial(p_strCodigoProduto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The product's IPI value, read from the repository as a Double.
    ''' </summary>
    Public Function fnConsultaIPIProduto(p_intEmpresa As Integer, p_strCodigoProduto As String) As Double
        Try
            Return objRepositorio.fnConsultaIPIProduto(p_intEmpresa, p_strCodigoProduto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes the group code, flag, status and update timestamp strings to the repository, which
    ''' applies them to that group's products.
    ''' </summary>
    Public Sub sbAlterarFlagGrp(p_intEmpresa As Integer, p_strCodigoGrupo As String, p_strFlaggrp As String, p_intSttr As Integer, p_strDataAtu As String, p_strHoraAtu As String)
        Try
            objRepositorio.sbAlterarFlagGrp(p_intEmpresa, p_strCodigoGrupo, p_strFlaggrp, p_intSttr, p_strDataAtu, p_strHoraAtu)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' These properties hand out the instances this object owns. They stop being valid once Dispose
    ''' has run, and callers must not dispose them themselves.
    ''' </summary>
    Public ReadOnly Property NegocioUnidade() As negUnidade
        Get
            Return objnegUnidade
        End Get
    End Property

    Public ReadOnly Property NegocioGrupo() As NegGrupo
        Get
            Return objNegGrupos
        End Get
    End Property

    Public ReadOnly Property NegocioEquivalencia() As negEquivalencia
        Get
            Return objNegEquivalencias
        End Get
    End Property

    Public ReadOnly Property NegocioTipoPreco() As negTipoPreco
        Get
            Return objNegTipoPreco
        End Get
    End Property

End Class
