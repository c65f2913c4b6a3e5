''' <summary>Botão WPF das janelas de diálogo da frente de loja (019): o mesmo botão em bloco.</summary>
Public Class wpfBotao
    Inherits wpfBotaoBloco
End Class
