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


    ''' <summary>
    ''' The company's order with its items (TBPEV, TBPEVIT), or Nothing when there is no such order. Each property is
    ''' read from the column of its name.
    ''' </summary>
    Public Function fnConsultaExtendidoUnico(p_intEmpresa As Integer, p_intNumped As Integer) As basAtendimentoClienteExtendido
        Dim objDados As New BancoDados.Dados
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMPED", p_intNumped}}
        Try
            Dim objPedido As basAtendimentoClienteExtendido = Nothing
            For Each objLinha As DataRow In objDados.fnExecutaComando("Select * From TBPEV Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", dicParametros).Tables(0).Rows
                objPedido = fnPreenche(New basAtendimentoClienteExtendido, objLinha)
            Next
            If objPedido Is Nothing Then Return Nothing
            Try
                For Each objLinha As DataRow In objDados.fnExecutaComando("Select * From TBPEVIT Where EMPRESA = @EMPRESA And NUMPED = @NUMPED Order By ITEM", dicParametros).Tables(0).Rows
                    objPedido.Item.Add(fnPreenche(New basAtendimentoClienteItem, objLinha))
                Next
            Catch exBanco As BancoDados.ExcecaoBancoDados
                If exBanco.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw
            End Try
            Return objPedido
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw
            Return Nothing
        End Try
    End Function

    Private Shared Function fnPreenche(Of T)(p_objDestino As T, p_objLinha As DataRow) As T
        For Each objPropriedade As Reflection.PropertyInfo In GetType(T).GetProperties.Where(Function(p) p.CanWrite)
            If p_objLinha.Table.Columns.Contains(objPropriedade.Name) AndAlso Not IsDBNull(p_objLinha(objPropriedade.Name)) AndAlso
               (objPropriedade.PropertyType Is GetType(String) OrElse objPropriedade.PropertyType.IsPrimitive) Then
                objPropriedade.SetValue(p_objDestino, Convert.ChangeType(If(objPropriedade.PropertyType Is GetType(String), p_objLinha(objPropriedade.Name).ToString.Trim, p_objLinha(objPropriedade.Name)), objPropriedade.PropertyType))
            End If
        Next
        Return p_objDestino
    End Function

End Class
