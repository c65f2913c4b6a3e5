Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>Acesso aos recursos do projeto (My Project\Resources.resx).</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("sa_cad_Produto.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Adicionar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Adicionar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Boleto() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Boleto", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancelar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancelar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Captura() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Captura", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Copiar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copiar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Filtro() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Filtro", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Grafico() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Grafico", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Novo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Novo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Novo1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Novo1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pesquisar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pesquisar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Produto() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Produto", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sair() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sair", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Salvar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Salvar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Semfoto3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Semfoto3", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property about() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("about", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box_into() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box_into", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branch() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branch", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branch_element_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branch_element_new", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property businessman_find() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("businessman_find", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property businessman_preferences() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("businessman_preferences", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cashier() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cashier", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property currency_dollar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("currency_dollar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_pinned() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_pinned", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_text__2_() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_text__2_", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exchange() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("exchange", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_left() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_left", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_left2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_left2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_open", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_right() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_right", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_right2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_right2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property package() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("package", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property package_view() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("package_view", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property percent() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("percent", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property photo_scenery() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("photo_scenery", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scroll() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scroll", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property up_down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("up_down", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
