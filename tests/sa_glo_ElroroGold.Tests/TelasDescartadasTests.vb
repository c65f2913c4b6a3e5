Partial Public Class negElroroGoldTests

    ''' <summary>
    ''' A screen opened from the menu shows a message (Mono makes the screen its owner), and both are
    ''' closed: once the entry returns, the screen is disposed and owns nothing. Left undisposed, it
    ''' kept the message, whose finalizer laid the screen out at exit and ended the process (255).
    ''' </summary>
    <Fact>
    Public Sub Menu_descarta_a_tela_ao_fechar()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")

        For Each strEntrada As String In {"MNUCAD_BANCO", "MNU_CON_CEP"}
            Dim frmTela As Form = Nothing
            Dim intPasso As Integer = 0
            Dim tmrPassos As New Timer With {.Interval = 400}
            AddHandler tmrPassos.Tick, Sub()
                                           Dim frmTopo As Form = Application.OpenForms.Cast(Of Form).LastOrDefault
                                           If frmTopo Is Nothing Then Exit Sub
                                           intPasso += 1
                                           If intPasso = 1 Then
                                               frmTela = frmTopo
                                               frmTela.BeginInvoke(New Action(Sub() sa_glo_Componentes.MostraMsg.sbMsgOk("Mensagem da tela", strEntrada)))
                                           Else
                                               frmTopo.Close()
                                           End If
                                       End Sub
            tmrPassos.Start()
            Try
                objNegocio.sbChamaMenu(strEntrada)
            Finally
                tmrPassos.Dispose()
            End Try

            Assert.True(intPasso >= 3, strEntrada)
            Assert.True(frmTela.IsDisposed, strEntrada & ": " & frmTela.GetType.FullName)
            Assert.Empty(frmTela.OwnedForms)
        Next
    End Sub

End Class
