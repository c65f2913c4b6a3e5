''' <summary>
''' Lists card administrators and links a card network to an administrator code.
''' </summary>
Interface IAdministradoraCartao

    'RETORNA OS BADRAO E RELES DE CARTAO
    Function retornaListaAdministradoraCartao() As List(Of basAdministradoraCartao)

    'SALVAR DADOS DO RELACIONAMENTO REDE ADMINISTRADORA
    Sub sbInsereRelacionamentoRedeAdministradora(strRede As String, strCodAdm As String)

End Interface
