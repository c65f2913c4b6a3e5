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
                    resourceMan = New Global.System.Resources.ResourceManager("sa_cad_Producao.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Atualizar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Atualizar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancelar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancelar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancelar_p() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancelar_p", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cuidado() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cuidado", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Impressora() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Impressora", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok_p() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok_p", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pesquisar1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pesquisar1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PodutoAtencao_p() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PodutoAtencao_p", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ProdutoOK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ProdutoOK", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sair() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sair", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property boxAtencao_p() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("boxAtencao_p", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box_Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box_Ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box_add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box_add", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box_new", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box_next() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box_next", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box_out() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box_out", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branco() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branco", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_delete", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_delete1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_delete1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_edit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_edit", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property import1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("import1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_minus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_minus", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property navigate_plus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("navigate_plus", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
