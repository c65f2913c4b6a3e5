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
                    resourceMan = New Global.System.Resources.ResourceManager("sa_cad_fornecedor.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Avancar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Avancar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Borracha() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Borracha", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Duplicata() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Duplicata", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Enviar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Enviar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Final() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Final", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Inicio() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Inicio", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Maps() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Maps", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Plus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Plus", resourceCulture), Global.System.Drawing.Bitmap)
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

        Friend ReadOnly Property Sefaz_Busca() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sefaz_Busca", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property contents2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("contents2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
