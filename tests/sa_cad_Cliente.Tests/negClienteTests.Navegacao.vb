' Saves three clients in a row with the middle one cancelled, opens the maintenance screen on the
' first, sends F8 then F7 to it and records the client code shown after each key. The expected
' codes are the third client's and then the first's, so both moves must step over the cancelled
' client.
Imports Configuracao

Partial Public Class negClienteTests

    <Fact>
    Public Sub Proximo_e_anterior_da_manutencao_pulam_o_cliente_cancelado()
        ' Three clients in a row, the middle one cancelled (situation 2, as Ctrl+E leaves it).
        Dim objNegocio As New negCliente(1, "ADMIN")
        Dim objClientes As New List(Of basCliente)
        For Each strSituacao As String In {"0", "2", "0"}
            ' Count is taken before Add, which gives CNPJs 88111222000101, 88111222001101 and
            ' 88111222002101 and names NAVEGACAO 0 to 2.
            objClientes.Add(fnNovoCliente("8811122200" & objClientes.Count & "101", "NAVEGACAO " & objClientes.Count))
            objClientes.Last.Sitcli = strSituacao
            objNegocio.sbPersistir(objClientes.Last)
        Next
        Config.IN_CodEmpresa = 1

        ' On the first client's screen the user presses F8 (next), then F7 (previous).
        Dim lstCodigos As New List(Of String)
        Dim blnNavegou As Boolean = False
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If frmTela.GetType.Name <> "frmManutencao" Then frmTela.Close() : Continue For
                                         If blnNavegou Then Continue For
                                         blnNavegou = True
                                         Dim frmManutencao As Form = frmTela
                                         frmTela.BeginInvoke(Sub()
                                                                 For Each enmTecla As Keys In {Keys.F8, Keys.F7}
                                                                     ' OnKeyDown is protected, so it is called through
                                                                     ' reflection; the key reaches the form's handler
                                                                     ' without any control needing the focus.
                                                                     frmManutencao.GetType.GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmManutencao, {New KeyEventArgs(enmTecla)})
                                                                     lstCodigos.Add(frmManutencao.Controls.Find("txtCodigoCliente", True).First.Text)
                                                                 Next
                                                                 frmManutencao.Close()
                                                             End Sub)
                                     Next
                                 End Sub
        tmrTela.Start()
        objNegocio.sbChamarTelaManutencao(objClientes(0), New List(Of basClienteResumo), 0)
        tmrTela.Stop()

        ' F8 from client 0 lands on client 2, and F7 from there goes back to client 0.
        Assert.Equal({objClientes(2).Codcliente.ToString, objClientes(0).Codcliente.ToString}, lstCodigos.ToArray)
    End Sub

End Class
