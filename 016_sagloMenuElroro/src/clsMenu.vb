Imports sa_glo_FuncoesGlobais.Globais
''' <summary>
''' Node of a menu tree; each node owns its SubMenus list, points back to its parent through MenuPai
''' and carries the classes used by sbFiltrar, so most operations below are recursive walks down the
''' children or loops up the parents.
''' </summary>
Public Class clsMenu
    Dim lngId As Long
    ''' <summary>
    ''' Kept as text: the constructors assign the number 0, which VB converts to "0", and
    ''' sbAtualizaNumero later stores a dotted position such as "0.1.2".
    ''' </summary>
    Dim strNumero As String
    Dim strNome As String
    Dim strAtalho As String
    Dim strChamada As String
    Dim strNomeImagem As String
    Dim imgImagem As Image
    Dim strNomeImagemAlternativa As String
    Dim imgImagemAlternativa As Image
    Dim strCor As String
    Dim blnDuplo As Boolean
    ''' <summary>
    ''' Child menus; nodes built from XML get this node as their MenuPai, so upward walks such as
    ''' fnExibeCaminho and sbAtualizaNumero depend on the two links agreeing.
    ''' </summary>
    Dim objSubMenus As List(Of clsMenu)
    Dim objClasses As List(Of clsClasse)
    Dim objMenuPai As clsMenu
    ''' <summary>
    ''' Usage counter; it is written to and read from XML as QtdUsos and defaults to 0 when that
    ''' element is absent.
    ''' </summary>
    Dim intQtdUsos As Integer

    Public Property ID() As Long
        Get
            Return lngId
        End Get
        Set(value As Long)
            lngId = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only from outside; it changes only through sbAtualizaNumero or when a node is rebuilt
    ''' from XML.
    ''' </summary>
    Public ReadOnly Property Numero() As String
        Get
            Return strNumero
        End Get
    End Property
    Public Property Nome() As String
        Get
            Return strNome
        End Get
        Set(value As String)
            strNome = value
        End Set
    End Property
    Public Property Atalho() As String
        Get
            Return strAtalho
        End Get
        Set(value As String)
            strAtalho = value
        End Set
    End Property
    Public Property NomeImagem() As String
        Get
            Return strNomeImagem
        End Get
        Set(value As String)
            strNomeImagem = value
        End Set
    End Property
    Public Property Imagem() As Image
        Get
            Return imgImagem
        End Get
        Set(value As Image)
            imgImagem = value
        End Set
    End Property
    Public Property NomeImagemAlternativa() As String
        Get
            Return strNomeImagemAlternativa
        End Get
        Set(value As String)
            strNomeImagemAlternativa = value
        End Set
    End Property
    Public Property ImagemAlternativa() As Image
        Get
            Return imgImagemAlternativa
        End Get
        Set(value As Image)
            imgImagemAlternativa = value
        End Set
    End Property
    Public Property Cor() As String
        Get
            Return strCor
        End Get
        Set(value As String)
            strCor = value
        End Set
    End Property
    Public Property Duplo() As Boolean
        Get
            Return blnDuplo
        End Get
        Set(value As Boolean)
            blnDuplo = value
        End Set
    End Property
    Public Property Chamada() As String
        Get
            Return strChamada
        End Get
        Set(value As String)
            strChamada = value
        End Set
    End Property
    Public Property MenuPai() As clsMenu
        Get
            Return objMenuPai
        End Get
        Set(value As clsMenu)
            objMenuPai = value
        End Set
    End Property
    Public Property SubMenus() As List(Of clsMenu)
        Get
            Return objSubMenus
        End Get
        Set(value As List(Of clsMenu))
            objSubMenus = value
        End Set
    End Property
    Public Property Classes() As List(Of clsClasse)
        Get
            Return objClasses
        End Get
        Set(value As List(Of clsClasse))
            objClasses = value
        End Set
    End Property
    Public Property QtdUsos() As Integer
        Get
            Return intQtdUsos
        End Get
        Set(value As Integer)
            intQtdUsos = value
        End Set
    End Property
    Public Sub New()
        Try
            strNumero = 0
            strNome = ""
            strAtalho = ""
            strChamada = ""
            ' A blank node starts with the Vazio resource image, and NomeImagem is set to match so
            ' fnToXml writes a name that sbMontaPorXml can resolve again.
            imgImagem = My.Resources.Vazio
            strNomeImagem = "Vazio"
            imgImagemAlternativa = Nothing
            strNomeImagemAlternativa = ""
            ' Same default colour that sbMontaPorXml falls back to when the Cor element is empty
            ' or missing.
            strCor = "#FF0F62AC"
            blnDuplo = False
            objMenuPai = Nothing
            objSubMenus = New List(Of clsMenu)
            objClasses = New List(Of clsClasse)
            intQtdUsos = 0
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Only stores the parent reference; it does not add the new node to the parent's SubMenus, so
    ''' the caller must do that for searches and numbering to find it.
    ''' </summary>
    Public Sub New(ByRef p_objMenuPai As clsMenu)
        Try
            strNumero = 0
            strNome = ""
            strAtalho = ""
            strChamada = ""
            imgImagem = My.Resources.Vazio
            strNomeImagem = "Vazio"
            imgImagemAlternativa = Nothing
            strNomeImagemAlternativa = ""
            strCor = "#FF0F62AC"
            blnDuplo = False
            objMenuPai = p_objMenuPai
            objSubMenus = New List(Of clsMenu)
            objClasses = New List(Of clsClasse)
            intQtdUsos = 0
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' The XML constructors leave every field except MenuPai to sbMontaPorXml, which expects a
    ''' document whose root is a Menu element.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            objMenuPai = Nothing
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument, ByRef p_objMenuPai As clsMenu)
        Try
            objMenuPai = p_objMenuPai
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Serializes the node and, recursively, its whole subtree; image names are written instead of
    ''' images and MenuPai is left out, because sbMontaPorXml rebuilds the parent links and reloads
    ''' the images by name.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlRetorno As New XDocument(New XElement("Menu", ""))
            xmlRetorno.Elements("Menu").First.Add(New XElement("ID", lngId))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Numero", strNumero))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Nome", strNome.Trim))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Atalho", strAtalho.Trim))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Imagem", strNomeImagem))
            xmlRetorno.Elements("Menu").First.Add(New XElement("ImagemAlternativa", strNomeImagemAlternativa))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Cor", strCor.Trim))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Duplo", blnDuplo.ToString))
            xmlRetorno.Elements("Menu").First.Add(New XElement("Chamada", strChamada.Trim))
            xmlRetorno.Elements("Menu").First.Add(New XElement("QtdUsos", intQtdUsos))
            xmlRetorno.Elements("Menu").First.Add(New XElement("SubMenus", ""))
            For intCont = 0 To objSubMenus.Count - 1
                ' Adds the child's root Menu element, so nested menus appear as SubMenus/Menu,
                ' which is exactly the path sbMontaPorXml reads back.
                xmlRetorno.Elements("Menu").Elements("SubMenus").First.Add(objSubMenus(intCont).fnToXml.Elements)
            Next
            xmlRetorno.Elements("Menu").First.Add(New XElement("Classes", ""))
            For intCont = 0 To objClasses.Count - 1
                ' sbMontaPorXml reads these back only as Classes/Classe elements.
                xmlRetorno.Elements("Menu").Elements("Classes").First.Add(objClasses(intCont).fnToXml.Elements)
            Next
            Return xmlRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The VB Value extension returns the first matching element's text, or Nothing if
            ' there is none; fnToDbl's result is then narrowed to Long.
            lngId = fnToDbl(p_xmlEntrada.Elements("Menu").Elements("ID").Value)
            strNumero = p_xmlEntrada.Elements("Menu").Elements("Numero").Value
            strNome = p_xmlEntrada.Elements("Menu").Elements("Nome").Value
            strAtalho = p_xmlEntrada.Elements("Menu").Elements("Atalho").Value
            strChamada = p_xmlEntrada.Elements("Menu").Elements("Chamada").Value
            strCor = p_xmlEntrada.Elements("Menu").Elements("Cor").Value
            ' In VB a Nothing string compares equal to "", so both an empty and a missing Cor
            ' element get the default colour.
            If strCor = "" Then

                strCor = "#FF0F62AC"
            End If
            ' Coalesces a missing element to "" and compares case-insensitively, so "True" written
            ' by fnToXml and "TRUE" both give True, and anything else gives False.
            blnDuplo = IIf(If(p_xmlEntrada.Elements("Menu").Elements("Duplo").Value, "").Trim.ToUpper = "TRUE", True, False)
            objSubMenus = New List(Of clsMenu)
            ' The children must be built before the image lookup below, because the fallback image
            ' depends on whether this node has submenus.
            For intCont = 0 To p_xmlEntrada.Elements("Menu").Elements("SubMenus").Elements("Menu").Count - 1
                ' Passing Me sets each child's MenuPai, and each child repeats this process for
                ' its own subtree.
                objSubMenus.Add(New clsMenu(New XDocument(p_xmlEntrada.Elements("Menu").Elements("SubMenus").Elements("Menu").ElementAtOrDefault(intCont)), Me))
            Next
            objClasses = New List(Of clsClasse)
            For intCont = 0 To p_xmlEntrada.Elements("Menu").Elements("Classes").Elements("Classe").Count - 1
                objClasses.Add(New clsClasse(New XDocument(p_xmlEntrada.Elements("Menu").Elements("Classes").Elements("Classe").ElementAtOrDefault(intCont))))
            Next
            strNomeImagem = p_xmlEntrada.Elements("Menu").Elements("Imagem").Value
            ' The lookup order is the image source from negMenuElroro first, then a project
            ' resource with the same name; the result of GetObject is implicitly cast to Image.
            Try
                imgImagem = negMenuElroro.fnBuscaImagem(strNomeImagem)
                If imgImagem Is Nothing Then
                    imgImagem = My.Resources.ResourceManager.GetObject(strNomeImagem)
                End If

            Catch ex As Exception
                ' If either lookup throws, a node with children gets the Estrutura image and a
                ' leaf gets Vazio.
                If objSubMenus.Count > 0 Then
                    imgImagem = My.Resources.Estrutura
                Else
                    imgImagem = My.Resources.Vazio
                End If
            End Try
            ' The same fallback applies when both lookups return Nothing; for example, a node
            ' named "X" with two submenus and no image called "X" ends up with Estrutura.
            If imgImagem Is Nothing Then
                If objSubMenus.Count > 0 Then
                    imgImagem = My.Resources.Estrutura
                Else
                    imgImagem = My.Resources.Vazio
                End If
            End If
            ' A missing ImagemAlternativa element leaves an empty name and no image. A lookup that
            ' throws also clears the name, so fnToXml then writes it as empty.
            If p_xmlEntrada.Elements("Menu").Elements("ImagemAlternativa").Value IsNot Nothing Then
                strNomeImagemAlternativa = p_xmlEntrada.Elements("Menu").Elements("ImagemAlternativa").Value
                Try
                    imgImagemAlternativa = negMenuElroro.fnBuscaImagem(strNomeImagemAlternativa)
                    If imgImagemAlternativa Is Nothing Then
                        imgImagemAlternativa = My.Resources.ResourceManager.GetObject(strNomeImagemAlternativa)
                    End If

                Catch ex As Exception
                    strNomeImagemAlternativa = ""
                    imgImagemAlternativa = Nothing
                End Try
            Else
                strNomeImagemAlternativa = ""
                imgImagemAlternativa = Nothing
            End If

            ' A document without QtdUsos yields 0 instead of failing in fnToDbl.
            If p_xmlEntrada.Elements("Menu").Elements("QtdUsos").Value IsNot Nothing Then
                intQtdUsos = fnToDbl(p_xmlEntrada.Elements("Menu").Elements("QtdUsos").Value)
            Else
                intQtdUsos = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deep copy through an XML round trip: the clone has no MenuPai even when the original has
    ''' one, its images are reloaded by name, and any Imagem set directly without a matching
    ''' NomeImagem is not carried over.
    ''' </summary>
    Public Function Clone() As clsMenu
        Try
            Return New clsMenu(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Prunes only descendants, never this node: direct children for which the class and user check
    ''' returns True are removed first, so their subtrees are dropped without being visited, and the
    ''' survivors are then filtered recursively.
    ''' </summary>
    Public Sub sbFiltrar(p_strClasse As String, p_strUsuario As String)
        Try
            objSubMenus.RemoveAll(Function(Menu)
                                      ' VB And does not short-circuit, so both operands are
                                      ' evaluated; a child with no classes can never pass the
                                      ' check anyway, because FindAll finds nothing.
                                      Return Menu.fnVerificaClasseUsuario(p_strClasse, p_strUsuario) And Menu.Classes.Count > 0
                                  End Function)
            For Each Menu In objSubMenus
                Menu.sbFiltrar(p_strClasse, p_strUsuario)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when at least one of this node's classes has a Codigo equal to p_strClasse,
    ''' ignoring case and surrounding spaces, and also passes clsClasse.fnVerificaUsuario for the
    ''' user.
    ''' </summary>
    Public Function fnVerificaClasseUsuario(p_strClasse As String, p_strUsuario As String) As Boolean
        Try
            Dim blnRetorno As Boolean
            blnRetorno = False
            ' Because the lambda uses And, fnVerificaUsuario runs for every class, even those
            ' whose code does not match.
            If objClasses.FindAll(Function(Classe) Classe.Codigo.Trim.ToUpper = p_strClasse.Trim.ToUpper And Classe.fnVerificaUsuario(p_strUsuario)).Count > 0 Then
                blnRetorno = True
            End If
            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns matching nodes in pre-order, so a node comes before its descendants; the recursion
    ''' continues below nodes that did not match.
    ''' </summary>
    Public Function fnBuscaNome(p_strNome As String) As List(Of clsMenu)
        Try
            Dim objRetorno As New List(Of clsMenu)
            ' Case-insensitive substring test; an empty search text gives IndexOf 0, so every
            ' eligible node matches.
            If strNome.Trim.ToUpper.IndexOf(p_strNome.Trim.ToUpper) <> -1 Then
                ' Excludes the parentless top node and the direct children of a node named "ROOT".
                If objMenuPai IsNot Nothing AndAlso objMenuPai.Nome.Trim.ToUpper <> "ROOT" Then
                    objRetorno.Add(Me)
                End If

            End If
            For Each Menu In SubMenus
                objRetorno.AddRange(Menu.fnBuscaNome(p_strNome))
            Next
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnBuscaChamada(p_strChamada As String) As List(Of clsMenu)
        Try
            Dim objRetorno As New List(Of clsMenu)
            If strChamada.Trim.ToUpper.IndexOf(p_strChamada.Trim.ToUpper) <> -1 Then
                ' Stricter than fnBuscaNome: it also skips children of a parent with an empty
                ' Nome, which is the default for a new menu.
                If objMenuPai IsNot Nothing AndAlso (objMenuPai.Nome.Trim.ToUpper <> "ROOT" And objMenuPai.Nome.Trim.ToUpper <> "") Then
                    objRetorno.Add(Me)
                End If

            End If
            For Each Menu In SubMenus
                objRetorno.AddRange(Menu.fnBuscaChamada(p_strChamada))
            Next
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes the first direct child with the ID and stops there. Otherwise it recurses into every
    ''' child, so equal IDs in separate branches can each be removed. The removed node keeps its
    ''' MenuPai.
    ''' </summary>
    Public Sub sbRemoveMenu(p_lngId As Long)
        Try
            Dim objMenuRemove As clsMenu = Nothing
            For Each objMenu In SubMenus
                If objMenu.ID = p_lngId Then
                    objMenuRemove = objMenu
                    Exit For
                End If

            Next
            ' Removing after the loop keeps the list from being modified while it is being
            ' enumerated.
            If objMenuRemove IsNot Nothing Then
                objSubMenus.Remove(objMenuRemove)
            Else
                For Each objMenu In SubMenus
                    objMenu.sbRemoveMenu(p_lngId)
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the path by prepending names while walking upward; the parentless top node is left
    ''' out and the result ends with the separator. For R &gt; A &gt; B, calling this on B gives "A
    ''' / B / ", and on R gives "".
    ''' </summary>
    Public Function fnExibeCaminho() As String
        Try
            Dim strRetorno As String = ""
            Dim objMenu As clsMenu = Me
            While objMenu.MenuPai IsNot Nothing
                strRetorno = objMenu.Nome & " / " & strRetorno
                objMenu = objMenu.MenuPai
            End While
            Return strRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Recomputes only this node's Numero from its position among its siblings at each level;
    ''' descendants keep their old numbers until this is called on them.
    ''' </summary>
    Public Sub sbAtualizaNumero()
        Try
            Dim strNumero As String = ""
            Dim objMenu As clsMenu
            objMenu = Me
            If objMenu.MenuPai IsNot Nothing Then
                While objMenu.MenuPai IsNot Nothing
                    ' IndexOf finds the node in its parent's list. For B, the second child of A,
                    ' which is the first child of the top node, the text becomes "2." and then
                    ' "1.2.".
                    strNumero = (objMenu.MenuPai.SubMenus.IndexOf(objMenu) + 1) & "." & strNumero
                    objMenu = objMenu.MenuPai
                End While
            End If
            ' Prefixes the top level and drops the trailing dot: "0.1.2." becomes "0.1.2", and a
            ' node with no parent gets "0".
            strNumero = 0 & "." & strNumero
            strNumero = strNumero.Substring(0, strNumero.Length - 1)
            ' Me is needed because the local strNumero hides the field.
            Me.strNumero = strNumero

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the name of the highest ancestor that still has a parent, which is the branch just
    ''' below the top: for R &gt; A &gt; B this gives "A" from B, and "" from R itself.
    ''' </summary>
    Public Function fnExibeRaiz() As String
        Try
            Dim strRetorno As String = ""
            Dim objMenu As clsMenu = Me
            While objMenu.MenuPai IsNot Nothing
                strRetorno = objMenu.Nome
                objMenu = objMenu.MenuPai
            End While
            Return strRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Looks only at descendants, not this node, matching on Nome and Chamada (ignoring case and
    ''' surrounding spaces) while ignoring ID; each level's direct children are checked before
    ''' recursing into them.
    ''' </summary>
    Public Function Exists(p_objMenu As clsMenu) As Boolean
        Try
            Dim blnRetorno As Boolean
            blnRetorno = False
            If objSubMenus.Find(Function(menu) menu.Nome.Trim.ToUpper = p_objMenu.Nome.Trim.ToUpper And
                            menu.Chamada.Trim.ToUpper = p_objMenu.Chamada.Trim.ToUpper) IsNot Nothing Then

                blnRetorno = True
            Else
                For Each menu In objSubMenus
                    blnRetorno = menu.Exists(p_objMenu)
                    If blnRetorno Then
                        Exit For
                    End If
                Next
            End If
            Return blnRetorno

        Catch ex As Exception
            Throw ex
        End Try


    End Function
    ''' <summary>
    ''' Returns Nothing when no descendant has the ID; this node's own ID is never compared, and
    ''' direct children are searched before going deeper.
    ''' </summary>
    Public Function fnBuscaMenu(p_lngId As Long) As clsMenu
        Try
            Dim objRetorno As clsMenu = Nothing
            objRetorno = objSubMenus.Find(Function(menu) menu.ID = p_lngId)
            If objRetorno Is Nothing Then
                For Each objMenu In SubMenus

                    objRetorno = objMenu.fnBuscaMenu(p_lngId)
                    If objRetorno IsNot Nothing Then
                        Exit For
                    End If

                Next
            End If
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' A match needs the same ID plus the same Nome and Chamada, compared case-insensitively after
    ''' trimming.
    ''' </summary>
    Public Function fnBuscaMenu(p_objMenu As clsMenu) As clsMenu
        Try
            Dim objRetorno As clsMenu = Nothing
            objRetorno = objSubMenus.Find(Function(menu) menu.ID = p_objMenu.ID And menu.Nome.Trim.ToUpper = p_objMenu.Nome.Trim.ToUpper And
                        menu.Chamada.Trim.ToUpper = p_objMenu.Chamada.Trim.ToUpper)
            If objRetorno Is Nothing Then
                For Each objMenu In SubMenus

                    objRetorno = objMenu.fnBuscaMenu(p_objMenu)
                    If objRetorno IsNot Nothing Then
                        Exit For
                    End If

                Next
            End If
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the largest ID among this node and all its descendants. For IDs 3, 7 and 5 the
    ''' ascending sort puts 7 last. Sorting the flat copy does not reorder the tree.
    ''' </summary>
    Public Function fnUltimoId() As Long
        Try
            Dim lngRetorno As Long = 0
            Dim objMenus As List(Of clsMenu) = fnListaFlat()
            If objMenus.Count > 0 Then
                objMenus.Sort(Function(Menu1, menu2)
                                  Try
                                      Return Menu1.ID.CompareTo(menu2.ID)
                                  Catch ex As Exception
                                      Throw ex
                                  End Try
                              End Function)
                lngRetorno = objMenus.Last.ID

            End If
            Return lngRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Pre-order list that starts with this node, so it is never empty.
    ''' </summary>
    Public Function fnListaFlat() As List(Of clsMenu)
        Try
            Dim objRetorno As New List(Of clsMenu)
            objRetorno.Add(Me)
            For Each Menu In SubMenus
                objRetorno.AddRange(Menu.fnListaFlat)
            Next
            Return objRetorno


        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
