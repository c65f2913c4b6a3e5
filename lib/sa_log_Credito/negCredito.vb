Imports BancoDados
Imports Configuracao

''' <summary>
''' The receivable instalments of the documents (TBCRE): lookup by document, save, and the screen where the user
''' splits a total into instalments.
''' </summary>
Public Class negCredito

    Private objDados As Dados
    Private strLockConfig As String

    ''' <summary>
    ''' As in every business class: when no lock is active, the session's configuration is set to this company and
    ''' user and locked.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose()
        Try
            If objDados IsNot Nothing Then
                objDados.sbFechaBanco()
                objDados = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The instalments of the document, in instalment order (an empty list when it has none).
    ''' </summary>
    Public Function fnConsultaSEQ(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basCredito)
        Dim lstRetorno As New List(Of basCredito)
        Try
            Dim dtsCreditos As DataSet = objDados.fnExecutaComando("Select EMPRESA, NUMPED, NUMPARC, DATAPARC, VALPARC, TIPOPED, NUMDUP, SEQ, XMLCUPOM, STATUSVERTIS, SEQUENCIATRANS, CODTRANS" &
                                                                  " From TBCRE Where EMPRESA = @EMPRESA And SEQ = @SEQ Order By NUMPARC",
                                                                  New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@SEQ", p_intSeq}})
            For Each Registro As DataRow In dtsCreditos.Tables(0).Rows
                lstRetorno.Add(New basCredito With {.Empresa = Val(Registro("EMPRESA").ToString), .Numped = Val(Registro("NUMPED").ToString),
                                                    .Numparc = Val(Registro("NUMPARC").ToString), .Dataparc = Registro("DATAPARC").ToString,
                                                    .Valparc = Val(Registro("VALPARC").ToString.Replace(",", ".")), .Tipoped = Val(Registro("TIPOPED").ToString),
                                                    .Numdup = Registro("NUMDUP").ToString, .Seq = Val(Registro("SEQ").ToString),
                                                    .Xmlcupom = If(Registro("XMLCUPOM").ToString <> "", XDocument.Parse(Registro("XMLCUPOM").ToString), Nothing),
                                                    .Statusvertis = Registro("STATUSVERTIS").ToString, .Sequenciatrans = Val(Registro("SEQUENCIATRANS").ToString),
                                                    .Codtrans = Val(Registro("CODTRANS").ToString)})
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>
    ''' Saves the instalment: the row of its company, order, instalment number, document and transaction sequence is
    ''' replaced when it exists, and inserted when it does not.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objCredito As basCredito)
        Dim dicParametros As New Dictionary(Of String, Object) From {
            {"@EMPRESA", p_objCredito.Empresa}, {"@NUMPED", p_objCredito.Numped}, {"@NUMPARC", p_objCredito.Numparc},
            {"@DATAPARC", p_objCredito.Dataparc}, {"@VALPARC", p_objCredito.Valparc}, {"@TIPOPED", p_objCredito.Tipoped.ToString},
            {"@NUMDUP", p_objCredito.Numdup}, {"@SEQ", p_objCredito.Seq},
            {"@XMLCUPOM", If(p_objCredito.Xmlcupom Is Nothing, Nothing, p_objCredito.Xmlcupom.ToString)},
            {"@STATUSVERTIS", p_objCredito.Statusvertis}, {"@SEQUENCIATRANS", p_objCredito.Sequenciatrans}, {"@CODTRANS", p_objCredito.Codtrans}}
        Dim strChave As String = " Where EMPRESA = @EMPRESA And NUMPED = @NUMPED And NUMPARC = @NUMPARC And SEQ = @SEQ And SEQUENCIATRANS = @SEQUENCIATRANS"
        Try
            Dim blnExiste As Boolean = True
            Try
                objDados.fnExecutaComando("Select EMPRESA From TBCRE" & strChave, dicParametros)
            Catch exBanco As ExcecaoBancoDados
                If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
                blnExiste = False
            End Try
            If blnExiste Then
                objDados.sbExecutaComando("Update TBCRE Set DATAPARC = @DATAPARC, VALPARC = @VALPARC, TIPOPED = @TIPOPED, NUMDUP = @NUMDUP, XMLCUPOM = @XMLCUPOM," &
                                          " STATUSVERTIS = @STATUSVERTIS, CODTRANS = @CODTRANS" & strChave, dicParametros)
            Else
                objDados.sbExecutaComando("Insert Into TBCRE (EMPRESA, NUMPED, NUMPARC, DATAPARC, VALPARC, TIPOPED, NUMDUP, SEQ, XMLCUPOM, STATUSVERTIS, SEQUENCIATRANS, CODTRANS)" &
                                          " Values (@EMPRESA, @NUMPED, @NUMPARC, @DATAPARC, @VALPARC, @TIPOPED, @NUMDUP, @SEQ, @XMLCUPOM, @STATUSVERTIS, @SEQUENCIATRANS, @CODTRANS)", dicParametros)
            End If
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the instalment screen for a new total: one instalment of the whole value on the date. Returns the
    ''' instalments the user confirms, or Nothing when the screen is closed without confirming.
    ''' </summary>
    Public Shared Function fnAbreTela(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_dblValorTotal As Double, ByVal p_strData As String) As List(Of basCredito)
        Return fnAbreTela(p_intEmpresa, p_strUsuario, New List(Of basCredito) From {New basCredito With {.Empresa = p_intEmpresa, .Numparc = 1, .Valparc = p_dblValorTotal,
                                                                                                         .Dataparc = p_strData}}, p_dblValorTotal, p_strData)
    End Function

    ''' <summary>
    ''' Opens the instalment screen on the instalments given, for the user to change them.
    ''' </summary>
    Public Shared Function fnAbreTela(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_lstCreditos As List(Of basCredito), ByVal p_dblValorTotal As Double, ByVal p_strData As String) As List(Of basCredito)
        Using frmTela As New frmCredito(p_intEmpresa, p_lstCreditos, p_dblValorTotal)
            If frmTela.ShowDialog = DialogResult.OK Then Return frmTela.Creditos
        End Using
        Return Nothing
    End Function

End Class
