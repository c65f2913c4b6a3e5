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
                    resourceMan = New Global.System.Resources.ResourceManager("XmlNFe.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Abaixo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Abaixo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Acima() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Acima", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Acima_At() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Acima_At", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Adicionar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Adicionar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Baixo_At() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Baixo_At", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Borracha() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Borracha", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel_P() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel_P", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Documento_Cancelar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Documento_Cancelar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Documento_Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Documento_Ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Documento_Retorno() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Documento_Retorno", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Impressora() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Impressora", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok_P() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok_P", resourceCulture), Global.System.Drawing.Bitmap)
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

        Friend ReadOnly Property SelecionarTodos() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelecionarTodos", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tabelas() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tabelas", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Visualizar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Visualizar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property barcode() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("barcode", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notebook() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notebook", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property warning() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("warning", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
