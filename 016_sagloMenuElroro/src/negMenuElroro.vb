' Builds the menu shown to a user and keeps the stored menus in step with an encrypted menu file.
' The constructor activates the shared configuration lock and gets a repository. fnMontaMenu first
' merges any menu file found under the drive root into every stored record and deletes the file.
' It then reads the company's menu, seeding it from the default file when none exists, and filters
' it by the user's class and code and by company rules. Shared helpers resolve images from disk or
' embedded resources, list resource bitmap names and open the configuration form.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports Newtonsoft.Json
Imports System.Text
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Public Class negMenuElroro
    Private objRepositorio As IMenuElroro
    ''' <summary>
    ''' Receives the value returned by Config.fnAtivarLock; stays empty when a lock was already
    ''' active.
    ''' </summary>
    Private strLockConfig As String
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            ' Configuration is cleared and re-locked only when no lock is active, so a second
            ' instance keeps the existing Empresa and Usuario.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facMenuElroro.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Passed to both the TripleDES encrypt and decrypt helpers, so a file written by
    ''' sbSalvarMenuArquivo can be read back by fnCarregaMenuArquivo.
    ''' </summary>
    Private Const CONS_CHAVEARQUIVO As String = "Ev3ryD@yAndEveryN1gthIAlwaysDr3amThatYou4reByMyS1de"
    Private Shared strNomeAplicacao As String = "Menu Elroro"



    Public Function fnMontaMenu(p_strUsuario As String) As clsMenu
        Try
            Dim objResutlado As clsMenu

            ' Runs before the query so that a newly dropped menu file is merged into the stored
            ' records this call returns.
            Call Me.sbAtualizaMenuArquivo()

            Dim ctxrepoMenu As List(Of basMenuElroro) = Me.fnConsulta01(Config.Empresa)
            ' With no stored record, the default file is loaded and inserted; if the file is
            ' missing or unreadable the loader returns Nothing and the exception below is raised.
            If ctxrepoMenu.Count = 0 Then
                'Trazer o menu padrão
                'Esta operação só acontece na primeira vez
                ctxrepoMenu.Add(New basMenuElroro)

                ctxrepoMenu(0).Menu = fnCarregaMenuArquivo()
                ctxrepoMenu(0).Empresa = Config.Empresa


                If ctxrepoMenu(0).Menu Is Nothing Then
                    Throw New Exception("Nenhum menu encontrado.")
                End If


                Me.sbInserir(ctxrepoMenu(0))
            End If

            ' The user is looked up with a first argument of 1; a missing user aborts the build
            ' instead of returning an unfiltered menu.
            Dim objuser As sa_seg_Seguranca.basUsuario = New sa_seg_Seguranca.negUsuario(Config.Empresa, Config.Usuario).fnConsultaUnico(1, p_strUsuario)
            If objuser Is Nothing Then
                Throw New Exception("Usuário não encontrado(" & p_strUsuario.Trim & ").")
            End If
            ' Only the first record for the company is used, and it is filtered in place.
            objResutlado = ctxrepoMenu(0).Menu
            objResutlado.sbFiltrar(objuser.Clasusr, objuser.Codusr)

            'Caso sejam necessárias regras específicas, como mutiplo estoque
            Return Me.fnFiltraRegras(objResutlado)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function fnFiltraRegras(p_objMEnu As clsMenu) As clsMenu
        Try
            Dim objClsMenu As clsMenu = p_objMEnu


            Dim objNegEmp As New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmp.fnConsulta(Config.Empresa)
            objNegEmp.Dispose()

            ' The value is trimmed and upper-cased before comparing, so " sim " keeps entries 210
            ' and 251, while "NAO" or an empty value removes both.
            If objEmpresa.MultiploEstoque.Trim.ToUpper <> "SIM" Then
                objClsMenu.sbRemoveMenu(210)
                objClsMenu.sbRemoveMenu(251)
            End If

            ' Returns the same instance it received, now possibly with entries removed.
            Return objClsMenu
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Friend Function fnConsultaUnico(p_intEMPRESA As Integer) As basMenuElroro
        Try
            Dim returnVar As basMenuElroro = Nothing
            Dim ctxRepoMenu As List(Of basMenuElroro) = objRepositorio.fnConsulta01(p_intEMPRESA)

            ' An empty result gives Nothing rather than an exception.
            If ctxRepoMenu.Count > 0 Then
                returnVar = ctxRepoMenu.First
            End If

            Return returnVar
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Friend Function fnConsulta01(p_intEMPRESA As Integer) As List(Of basMenuElroro)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Friend Sub sbPersistir(p_objEntrada As basMenuElroro)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' Falls back to inserting only when the update fails with a message of at least three
            ' characters whose first two are "23"; any other failure, including a failed insert,
            ' propagates.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exIn As Exception
                        Throw exIn
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Function fnCarregaMenuArquivo(p_strCaminho As String) As clsMenu
        Try
            ' Presets the result to Nothing, so a missing file also yields Nothing.
            fnCarregaMenuArquivo = Nothing

            Dim strConteudo As String
            Dim strArquivo As String = p_strCaminho
            If File.Exists(strArquivo) Then
                'Abre o arquivo para leitura
                Dim objStreamReader As StreamReader = New StreamReader(strArquivo, True)
                strConteudo = objStreamReader.ReadToEnd()
                objStreamReader.Dispose()
                objStreamReader.Close()

                ' The file holds encrypted text; after decryption it must parse as XML. A wrong
                ' key, corrupt content or invalid XML all end in the Catch, which returns Nothing.
                strConteudo = Globais.fnDescriptografarTripleDES(strConteudo, CONS_CHAVEARQUIVO, Encoding.UTF8)
                Return New clsMenu(XDocument.Parse(strConteudo))
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub sbSalvarMenuArquivo(p_objClsMenu As clsMenu, p_strCaminho As String)
        Try
            Dim strConteudo As String
            Dim strArquivo As String = p_strCaminho

            ' The existing file is removed first, so the new content replaces it entirely.
            If File.Exists(strArquivo) Then
                File.Delete(strArquivo)
            End If

            strConteudo = p_objClsMenu.fnToXml().ToString

            strConteudo = Globais.fnCriptografarTripleDES(strConteudo, CONS_CHAVEARQUIVO, Encoding.UTF8)
            ' Written as UTF-8, the encoding the loader passes to the decrypt helper.
            Dim objStreamWriter As StreamWriter = New StreamWriter(strArquivo, False, Encoding.UTF8)
            objStreamWriter.WriteLine(strConteudo)
            objStreamWriter.Dispose()
            objStreamWriter.Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnCarregaMenuArquivo() As clsMenu
        Try
            fnCarregaMenuArquivo = Nothing
            Dim strArquivo As String = Path.GetPathRoot(Application.StartupPath) & "\Elroro\Config\Menu.mnu"

            fnCarregaMenuArquivo = Me.fnCarregaMenuArquivo(strArquivo)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Private Sub sbAtualizaMenuArquivo()
        Try

            Dim objClsMenuArquivo As clsMenu = Nothing
            Dim strArquivo As String = Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Menu.mnu"
            objClsMenuArquivo = Me.fnCarregaMenuArquivo(strArquivo)

            ' Nothing happens unless the file exists and decrypts and parses; a bad file is
            ' therefore left in place and ignored.
            If Not objClsMenuArquivo Is Nothing Then

                ' The query without a company argument feeds the loop; each record it returns is
                ' merged, stamped with the current date, time and user, and persisted.
                Dim objmenu = objRepositorio.fnConsulta01()
                If objmenu.Count > 0 Then
                    For iCount = 0 To objmenu.Count - 1
                        objmenu(iCount).Menu = fnMesclarMenus(objClsMenuArquivo, objmenu(iCount).Menu)
                        objmenu(iCount).Dataalteracao = Globais.fnConverterData(Now)
                        objmenu(iCount).Horaalteracao = Globais.fnConverterHora(Now)
                        objmenu(iCount).Usuarioalteracao = Config.Usuario
                        ' sbPersistir tries an update first and may fall back to an insert.
                        Me.sbPersistir(objmenu(iCount))
                    Next
                Else
                    'Nunca houve menu gravado. Carrega o menu padrão uma primeira vez
                    Dim itm As New basMenuElroro
                    itm.Empresa = Config.Empresa
                    itm.Dataalteracao = Globais.fnConverterData(Now)
                    itm.Horaalteracao = Globais.fnConverterHora(Now)
                    itm.Datacriacao = Globais.fnConverterData(Now)
                    itm.Horacriacao = Globais.fnConverterHora(Now)
                    itm.Usuarioalteracao = Config.Usuario
                    itm.Menu = objClsMenuArquivo
                    Me.sbPersistir(itm)
                End If


                ' Deleting the file after a successful merge means the same file is applied only
                ' once.
                File.Delete(strArquivo)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Function fnMesclarMenus(p_objMenu1 As clsMenu, p_objMenu2 As clsMenu) As clsMenu
        Try
            ' The structure comes from a copy of the file menu. Only the Classes
            ' of matching IDs are taken from the stored menu, and only when that entry has at
            ' least one class.
            Dim returnClsMenu As clsMenu = New clsMenu(XDocument.Parse(p_objMenu1.fnToXml().ToString))
            Dim list As List(Of clsMenu) = returnClsMenu.fnListaFlat
            For iCount As Integer = 0 To list.Count - 1
                Dim entrada As clsMenu = p_objMenu2.fnBuscaMenu(list(iCount).ID)
                If entrada IsNot Nothing Then
                    ' An empty class list in the stored entry is ignored, so a stored entry with
                    ' no classes keeps the file's classes.
                    If entrada.Classes.Count > 0 Then
                        list(iCount).Classes = entrada.Classes
                    End If
                End If
            Next
            Return returnClsMenu
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub sbSalvarMenuArquivo(p_objClsMenu As clsMenu)
        Try
            Dim strArquivo As String = Path.GetPathRoot(Application.StartupPath) & "\Elroro\Config\Menu.mnu"
            sbSalvarMenuArquivo(p_objClsMenu, strArquivo)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Friend Sub sbInserir(p_objEntrada As basMenuElroro)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Friend Sub sbAlterar(p_objEntrada As basMenuElroro)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Friend Shared Function fnBuscaImagem(p_strNome As String) As Image
        Try
            Dim objResult As Image = Nothing
            ' Looks for a PNG named after the argument in Elroro\Fotos under the root of the
            ' startup path's drive; no file gives Nothing.
            Dim strArquivo As String = Path.GetPathRoot(Application.StartupPath) & "Elroro\Fotos\" & p_strNome & ".png"
            If File.Exists(strArquivo) Then
                objResult = Image.FromFile(strArquivo)
            End If
            Return objResult
        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace.
            Throw
        End Try
    End Function
    Public Shared Function fnRetornaImagem(p_strNome As String) As Image
        Try
            Dim returnImg As Image = Nothing
            returnImg = negMenuElroro.fnBuscaImagem(p_strNome)

            ' A PNG in Elroro\Fotos overrides the embedded resource of the same name; if neither
            ' exists, Nothing is returned.
            If returnImg Is Nothing Then
                returnImg = CType(My.Resources.ResourceManager.GetObject(p_strNome), Image)
            End If
            Return returnImg
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Shared Function fnBuscaNomesImagens() As List(Of String)
        Try
            Dim returnvar As New List(Of String)
            Dim it As DictionaryEntry
            ' The resource set is read for the current culture, created if needed and allowed to
            ' fall back to parent cultures.
            For Each it In My.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, True, True)
                ' The type check is exact, so only entries whose value is exactly a Bitmap are
                ' listed.
                If it.Value.GetType Is GetType(Bitmap) Then
                    returnvar.Add(CStr(it.Key))
                End If
            Next
            Return returnvar
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared ReadOnly Property NomesImagens As List(Of String)
        Get
            ' The list is rebuilt on every read of the property.
            Return fnBuscaNomesImagens()
        End Get
    End Property

    Public Shared ReadOnly Property NomeAplicacao As String
        Get
            Return strNomeAplicacao
        End Get
    End Property
    Public Shared Sub sbTelaConfiguracaoMenu(p_intempresa As Integer, p_strUsuario As String)
        Try
            ' The form opens only when the security check for these two codes passes; otherwise
            ' the call does nothing.
            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(p_intempresa, p_strUsuario, "MENUADAPTA", "CFGMNU") Then
                Dim frm As New frmMenuElroro(p_intempresa, p_strUsuario)
                ' Modal display blocks until the form closes, after which it is disposed.
                frm.ShowDialog()
                frm.Dispose()
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

End Class
