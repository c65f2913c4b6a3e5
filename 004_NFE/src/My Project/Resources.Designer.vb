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
                    resourceMan = New Global.System.Resources.ResourceManager("NFE.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Atencao() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Atencao", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Desfazer() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Desfazer", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Enviar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Enviar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Erro() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Erro", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ok_p() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok_p", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sair() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sair", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Vazio() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Vazio", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
