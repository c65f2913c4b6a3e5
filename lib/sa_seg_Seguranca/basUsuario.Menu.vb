Imports sa_glo_MenuElroro

''' <summary>
''' The user's most used menus, a clsMenu of 016 whose entries count their uses. Read from the
''' stored XML the first time; with none stored, an empty root named ROOT.
''' </summary>
Partial Public Class basUsuario

    Private objMenusMaisUtilizados As clsMenu

    Public Property MenusMaisUtilizados As clsMenu
        Get
            If objMenusMaisUtilizados Is Nothing Then
                If strMenusMaisUtilizadosXml.Trim <> "" Then
                    objMenusMaisUtilizados = New clsMenu(XDocument.Parse(strMenusMaisUtilizadosXml))
                Else
                    objMenusMaisUtilizados = New clsMenu
                    objMenusMaisUtilizados.Nome = "ROOT"
                    objMenusMaisUtilizados.Chamada = "ROOT"
                End If
            End If
            Return objMenusMaisUtilizados
        End Get
        Set(value As clsMenu)
            objMenusMaisUtilizados = value
        End Set
    End Property

End Class
