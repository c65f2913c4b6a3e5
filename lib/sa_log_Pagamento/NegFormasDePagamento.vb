' Reads the payment forms that a company has set up for a cash movement code from
' SATBPDV_FORMASDEPAGAMENTO and returns them as basFormasDePagamento objects. The constructor
' prepares the shared configuration and the data access object that fnConsulta01 then queries.
Imports BancoDados
Imports Configuracao

''' <summary>
''' The payment forms of the points of sale (SATBPDV_FORMASDEPAGAMENTO), by the code of the cash movement.
''' </summary>
Public Class NegFormasDePagamento

    Private objDados As Dados

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' The shared configuration is reset and locked only when no lock is active yet, so a
            ' session that is already configured keeps its company and user; the value returned by
            ' fnAtivarLock is not kept here.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The company's payment forms of the movement code (an empty list when there is none).</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intCodigoTransacao As Integer) As List(Of basFormasDePagamento)
        Dim lstRetorno As New List(Of basFormasDePagamento)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando("Select EMPRESA, CODIGOTRANSACAO, DESCRICAO, TPPAGREC From SATBPDV_FORMASDEPAGAMENTO" &
                                                                       " Where EMPRESA = @EMPRESA And CODIGOTRANSACAO = @CODIGOTRANSACAO",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@CODIGOTRANSACAO", p_intCodigoTransacao}}).Tables(0).Rows
                lstRetorno.Add(New basFormasDePagamento With {.Empresa = CInt(Registro("EMPRESA")), .Codigotransacao = CInt(Registro("CODIGOTRANSACAO")),
                                                              .Descricao = Registro("DESCRICAO").ToString.Trim, .Tppagrec = Registro("TPPAGREC").ToString.Trim})
            Next
        Catch exBanco As ExcecaoBancoDados
            ' The data layer reports an empty result as a not-found error, so that case falls
            ' through and the empty list is returned; every other database error is rethrown.
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

End Class
