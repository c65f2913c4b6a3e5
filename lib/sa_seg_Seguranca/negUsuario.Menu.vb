Imports sa_glo_MenuElroro

Partial Public Class negUsuario

    ''' <summary>
    ''' Stores the user's most used menus (the XML of the clsMenu) in TBSEG.MENUSMAISUTILIZADOS.
    ''' </summary>
    Public Sub sbAlteraMenusMaisUtilizados(p_intEmpresa As Integer, p_strCodusr As String, p_objMenus As clsMenu)
        Try
            objRepositorio.sbAlteraMenusMaisUtilizados(p_intEmpresa, p_strCodusr, p_objMenus.fnToXml().ToString)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
