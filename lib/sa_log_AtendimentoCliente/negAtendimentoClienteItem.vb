Imports Configuracao

''' <summary>
''' Business layer of the items of a sales order (TBPEVIT).
''' </summary>
Public Class negAtendimentoClienteItem

    Private objRepositorio As repAtendimentoCliente_SqlServer

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                Config.fnAtivarLock()
            End If
            objRepositorio = New repAtendimentoCliente_SqlServer
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbInserir(p_objItem As basAtendimentoClienteItem)
        objRepositorio.sbInserirItem(p_objItem)
    End Sub

    ''' <summary>
    ''' Deletes every item of the order.
    ''' </summary>
    Public Sub sbDeletarItensDoDocumento(p_objAtendimento As basAtendimentoCliente)
        objRepositorio.sbAtualizar("Delete From TBPEVIT Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", p_objAtendimento.Empresa, p_objAtendimento.Numped)
    End Sub

End Class
