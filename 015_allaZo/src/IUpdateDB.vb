''' <summary>
''' Contract for one database update step: its version tag, run entry point, connection, inserts and
''' logging.
''' </summary>
Friend Interface IUpdateDB

    Sub sbExecutar()

    Function fnAbreConexaoIdentificada() As repPririLio

    Sub sbExecutarArquivosInsert(p_objConexao As repPririLio)

    Sub sbGravaLog(p_strDescricao As String, p_objExecao As Exception)

    ReadOnly Property Versao As String

End Interface
