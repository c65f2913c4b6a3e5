Imports Configuracao

''' <summary>
''' Business layer of the sales orders (TBPEV): numbering, saving, conference and cancellation.
''' </summary>
Public Class negAtendimentoCliente

    Private objRepositorio As repAtendimentoCliente_SqlServer

    ''' <summary>
    ''' As in every business class: when no lock is active, the session's configuration is set to this company and
    ''' user and locked.
    ''' </summary>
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

    Public Function fnConsultaProximoCod(p_intEmpresa As Integer) As Integer
        Return objRepositorio.fnConsultaProximoCod(p_intEmpresa)
    End Function

    Public Sub sbInserir(p_objAtendimento As basAtendimentoCliente)
        objRepositorio.sbGravar(p_objAtendimento, True)
    End Sub

    Public Sub sbAlterar(p_objAtendimento As basAtendimentoCliente)
        objRepositorio.sbGravar(p_objAtendimento, False)
    End Sub

    ''' <summary>
    ''' Marks the order and its items as conferred (STSCONF 1).
    ''' </summary>
    Public Sub sbPedidoConferido(p_objAtendimento As basAtendimentoCliente)
        objRepositorio.sbAtualizar("Update TBPEV Set STSCONF = 1 Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", p_objAtendimento.Empresa, p_objAtendimento.Numped)
        objRepositorio.sbAtualizar("Update TBPEVIT Set STSCONF = 1 Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", p_objAtendimento.Empresa, p_objAtendimento.Numped)
    End Sub

    ''' <summary>
    ''' Cancels the order (STATUS 9) on the date p_strData (yyyyMMdd).
    ''' </summary>
    Public Sub sbCancelaAtendimento(p_intEmpresa As Integer, p_intNumped As Integer, p_strData As String)
        objRepositorio.sbAtualizar("Update TBPEV Set STATUS = '9', DTCANC = @VALOR Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", p_intEmpresa, p_intNumped, p_strData)
    End Sub

    ''' <summary>
    ''' Takes the conference off the order and its items (STSCONF 0).
    ''' </summary>
    Public Sub sbCancelaConferencia(p_intEmpresa As Integer, p_intNumped As Integer)
        objRepositorio.sbAtualizar("Update TBPEV Set STSCONF = 0 Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", p_intEmpresa, p_intNumped)
        objRepositorio.sbAtualizar("Update TBPEVIT Set STSCONF = 0 Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", p_intEmpresa, p_intNumped)
    End Sub

End Class
