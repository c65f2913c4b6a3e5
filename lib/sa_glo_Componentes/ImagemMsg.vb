''' <summary>
''' Imagem exibida ao lado do texto das mensagens (MostraMsg) e no botão da mensagem.
''' </summary>
Public Enum ImagemMsg
    Nenhuma = 0
    Informacao = 1
    Alerta = 2
    Erro = 3
    Pergunta = 4
    Sucesso = 5
    Cancelar = 6
    Sair = 7
    Adicionar = 8
    Configuracao = 9
    Ajuda = 10
    Anexo = 11
    Documento = 12
    Excluir = 13
End Enum
