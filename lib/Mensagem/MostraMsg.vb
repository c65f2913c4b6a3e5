''' <summary>
''' As mensagens do sistema sob o nome Mensagem: passam a sa_glo_Componentes.MostraMsg, que as mostra.
''' </summary>
Public Module MostraMsg

    Public Sub sbMsgOk(ByVal strMsg As String, ByVal strCriador As String, Optional ByVal img As ImagemMsg = ImagemMsg.Nenhuma)
        ' The image travels as its numeric value; ImagemMsg defines each member with the component
        ' enum's value, so every member maps to its namesake.
        sa_glo_Componentes.MostraMsg.sbMsgOk(strMsg, strCriador, CType(img, sa_glo_Componentes.ImagemMsg))
    End Sub

    Public Sub sbMsgErro(ByVal ex As Exception, ByVal strUsuario As String)
        sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
    End Sub

    Public Function sbMsgSimNao(ByVal msg As String, ByVal strCriador As String, ByVal img As ImagemMsg, Optional ByVal intBotaoPadrao As Integer = 0) As MsgBoxResult
        ' This overload passes an image; the one below takes only the default button and calls the
        ' component's overload that has no image.
        Return sa_glo_Componentes.MostraMsg.sbMsgSimNao(msg, strCriador, CType(img, sa_glo_Componentes.ImagemMsg), intBotaoPadrao)
    End Function

    Public Function sbMsgSimNao(ByVal msg As String, ByVal strCriador As String, ByVal intBotaoPadrao As Integer) As MsgBoxResult
        Return sa_glo_Componentes.MostraMsg.sbMsgSimNao(msg, strCriador, intBotaoPadrao)
    End Function

    ''' <summary>
    ''' The defaults −1, −1 and an empty message are forwarded as they are, leaving their meaning to
    ''' the component.
    ''' </summary>
    Public Sub sbIniciaMsgAguarde(Optional ByVal intX As Integer = -1, Optional ByVal intY As Integer = -1, Optional ByVal strMensagem As String = "")
        sa_glo_Componentes.MostraMsg.sbIniciaMsgAguarde(intX, intY, strMensagem)
    End Sub

    Public Sub sbFinalizaMsgAguarde()
        sa_glo_Componentes.MostraMsg.sbFinalizaMsgAguarde()
    End Sub

End Module
