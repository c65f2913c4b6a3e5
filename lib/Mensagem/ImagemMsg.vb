''' <summary>Imagem das mensagens, com os mesmos valores de sa_glo_Componentes.ImagemMsg.</summary>
Public Enum ImagemMsg
    Nenhuma = sa_glo_Componentes.ImagemMsg.Nenhuma
    Informacao = sa_glo_Componentes.ImagemMsg.Informacao
    Alerta = sa_glo_Componentes.ImagemMsg.Alerta
    Erro = sa_glo_Componentes.ImagemMsg.Erro
    Pergunta = sa_glo_Componentes.ImagemMsg.Pergunta
    Sucesso = sa_glo_Componentes.ImagemMsg.Sucesso
    Configuracao = sa_glo_Componentes.ImagemMsg.Configuracao
End Enum
