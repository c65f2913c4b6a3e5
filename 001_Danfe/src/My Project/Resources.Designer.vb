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
                    resourceMan = New Global.System.Resources.ResourceManager("Danfe.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Abrir() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Abrir", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Avancar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Avancar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Final() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Final", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Impressora() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Impressora", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Inicio() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Inicio", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LOGO_CLUBE_FM_PB() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LOGO_CLUBE_FM_PB", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LOGO_RADIO_BRIVIDOR_CLUBE() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LOGO_RADIO_BRIVIDOR_CLUBE", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LOGO_RADIO_QUAVALIA() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LOGO_RADIO_QUAVALIA", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LogoDiarioDeDalraria() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoDiarioDeDalraria", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LogoGarneNo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoGarneNo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logo_Clube_FM() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo_Clube_FM", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logo_RadioBrividor() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo_RadioBrividor", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logo_TvQuavalia() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo_TvQuavalia", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logo_TvQuavalia2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo_TvQuavalia2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logo_ZENDARIA() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo_ZENDARIA", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pesquisar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pesquisar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Retornar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Retornar", resourceCulture), Global.System.Drawing.Bitmap)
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

        Friend ReadOnly Property Salvar1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Salvar1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SemValorFiscal() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SemValorFiscal", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TV_Clube_Paraiba() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TV_Clube_Paraiba", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TV_Clube_Paraiba_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TV_Clube_Paraiba_2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Visualizar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Visualizar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_Mais() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoom_Mais", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_Menos() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoom_Menos", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logoTVCLUBE() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logoTVCLUBE", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property photo_scenery() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("photo_scenery", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property view_1_1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("view_1_1", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
