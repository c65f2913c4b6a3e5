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
                    resourceMan = New Global.System.Resources.ResourceManager("sa_cad_banco.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Borracha() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Borracha", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sair() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sair", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disk_blue() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disk_blue", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user1_mobilephone() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user1_mobilephone", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property view() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("view", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
