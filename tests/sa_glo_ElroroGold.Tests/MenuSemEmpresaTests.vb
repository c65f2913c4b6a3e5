' Expects a company without a menu to get SITUACAO 23 and an empty DADOS element from
' fnConsulta01.
Imports sa_glo_MenuElroro

Partial Public Class negElroroGoldTests

    <Fact>
    Public Sub Consulta_do_menu_de_empresa_sem_menu_responde_inexistente()
        Dim xmlRetorno As XDocument = XDocument.Parse(New MenuElroro().fnConsulta01("1", "ADMIN", "2"))

        Assert.Equal("23", xmlRetorno.Root.Element("SITUACAO").Value)
        Assert.Empty(xmlRetorno.Root.Element("DADOS").Elements)
    End Sub

End Class
