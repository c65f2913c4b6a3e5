' Reads and writes the cash movements of the points of sale, where each row is one movement keyed
' by company, cash ID, terminal and SEQUENCIAL. Reads go through fnConsulta, which turns every row
' into a basCaixa with fnMontaCaixa, and the two balance queries then fold those movements in
' fnSaldos. Both writes take their parameters from fnParametros. fnPersistir chooses between
' fnInserir (a new ID), an update, or sbInserir when the update finds no row, and commits after
' each write. The constructor may take the shared configuration lock and Dispose gives it back
' only when this instance took it, which is why fnReceber opens this class in a Using block.
Imports BancoDados
Imports Configuracao

''' <summary>
''' The cash movements of the points of sale (SATBPDV_CAIXA): those of a note, the till's balance, supplies and withdrawals.
''' </summary>
Public Class negCAIXA
    Implements IDisposable

    ''' <summary>
    ''' Data access object behind every query and write of this instance; it is created last in the
    ''' constructor, after the configuration is prepared.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' Token returned by Config.fnAtivarLock when this instance took the lock; it stays empty when
    ''' the lock was already active, so Dispose then leaves that lock alone.
    ''' </summary>
    Private strLockConfig As String

    ''' <summary>
    ''' Column list shared by the select queries and the insert. The insert's Values list follows it
    ''' in the same order, so a column added here also needs its placeholder there, in the same
    ''' position, plus an entry in fnParametros and in fnMontaCaixa.
    ''' </summary>
    Private Const CONST_Campos As String = "EMPRESA, ID, NUMEROPDV, SEQUENCIAL, TURNO, DESCRICAO, CODIGOTRANSACAO, TIPOTRANSACAO, OPERACAO, VALORTRANSACAO, DATA, HORA, CODIGOADM, CODIGOPLANO, EMPRESADEVOLUCAO, NUMEROPDVDEVOLUCAO, NUMERODEVOLUCAO, REDECARTAO, TIPOTRANSACAOCARTAO, QTDPARCELAS, NSU, TIPOFINANCIAMENTO, BANCO, AGENCIA, CONTA, NUMEROCHEQUE, DATACHEQUE, ORDEMDEFRETE, OPERADOR, STATUSCALCES, STATUSVERTIS, CODAUTORIZACAO"

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' The configuration is reset for the company and user, and the lock taken, only when
            ' no lock is active yet; an instance built while another holds the lock reuses it and
            ' keeps an empty token.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps one row to a basCaixa by column name. A DBNull numeric column becomes 0 and a DBNull
    ''' text column becomes an empty string, so callers never see Nothing in these fields; DATA and
    ''' HORA are kept as text.
    ''' </summary>
    Private Function fnMontaCaixa(ByVal p_objRegistro As DataRow) As basCaixa
        Return New basCaixa With {
                                 .Empresa = CInt(If(IsDBNull(p_objRegistro("EMPRESA")), 0, p_objRegistro("EMPRESA"))),
                                 .Id = CInt(If(IsDBNull(p_objRegistro("ID")), 0, p_objRegistro("ID"))),
                                 .Numeropdv = CInt(If(IsDBNull(p_objRegistro("NUMEROPDV")), 0, p_objRegistro("NUMEROPDV"))),
                                 .Sequencial = CInt(If(IsDBNull(p_objRegistro("SEQUENCIAL")), 0, p_objRegistro("SEQUENCIAL"))),
                                 .Turno = CInt(If(IsDBNull(p_objRegistro("TURNO")), 0, p_objRegistro("TURNO"))),
                                 .Descricao = (If(IsDBNull(p_objRegistro("DESCRICAO")), "", p_objRegistro("DESCRICAO"))).ToString,
                                 .Codigotransacao = CInt(If(IsDBNull(p_objRegistro("CODIGOTRANSACAO")), 0, p_objRegistro("CODIGOTRANSACAO"))),
                                 .Tipotransacao = (If(IsDBNull(p_objRegistro("TIPOTRANSACAO")), "", p_objRegistro("TIPOTRANSACAO"))).ToString,
                                 .Operacao = (If(IsDBNull(p_objRegistro("OPERACAO")), "", p_objRegistro("OPERACAO"))).ToString,
                                 .Valortransacao = CDbl(If(IsDBNull(p_objRegistro("VALORTRANSACAO")), 0, p_objRegistro("VALORTRANSACAO"))),
                                 .Data = (If(IsDBNull(p_objRegistro("DATA")), "", p_objRegistro("DATA"))).ToString,
                                 .Hora = (If(IsDBNull(p_objRegistro("HORA")), "", p_objRegistro("HORA"))).ToString,
                                 .Codigoadm = (If(IsDBNull(p_objRegistro("CODIGOADM")), "", p_objRegistro("CODIGOADM"))).ToString,
                                 .Codigoplano = CInt(If(IsDBNull(p_objRegistro("CODIGOPLANO")), 0, p_objRegistro("CODIGOPLANO"))),
                                 .Empresadevolucao = CInt(If(IsDBNull(p_objRegistro("EMPRESADEVOLUCAO")), 0, p_objRegistro("EMPRESADEVOLUCAO"))),
                                 .Numeropdvdevolucao = CInt(If(IsDBNull(p_objRegistro("NUMEROPDVDEVOLUCAO")), 0, p_objRegistro("NUMEROPDVDEVOLUCAO"))),
                                 .Numerodevolucao = CInt(If(IsDBNull(p_objRegistro("NUMERODEVOLUCAO")), 0, p_objRegistro("NUMERODEVOLUCAO"))),
                                 .Redecartao = (If(IsDBNull(p_objRegistro("REDECARTAO")), "", p_objRegistro("REDECARTAO"))).ToString,
                                 .Tipotransacaocartao = (If(IsDBNull(p_objRegistro("TIPOTRANSACAOCARTAO")), "", p_objRegistro("TIPOTRANSACAOCARTAO"))).ToString,
                                 .Qtdparcelas = CInt(If(IsDBNull(p_objRegistro("QTDPARCELAS")), 0, p_objRegistro("QTDPARCELAS"))),
                                 .Nsu = (If(IsDBNull(p_objRegistro("NSU")), "", p_objRegistro("NSU"))).ToString,
                                 .Tipofinanciamento = (If(IsDBNull(p_objRegistro("TIPOFINANCIAMENTO")), "", p_objRegistro("TIPOFINANCIAMENTO"))).ToString,
                                 .Banco = (If(IsDBNull(p_objRegistro("BANCO")), "", p_objRegistro("BANCO"))).ToString,
                                 .Agencia = (If(IsDBNull(p_objRegistro("AGENCIA")), "", p_objRegistro("AGENCIA"))).ToString,
                                 .Conta = (If(IsDBNull(p_objRegistro("CONTA")), "", p_objRegistro("CONTA"))).ToString,
                                 .Numerocheque = (If(IsDBNull(p_objRegistro("NUMEROCHEQUE")), "", p_objRegistro("NUMEROCHEQUE"))).ToString,
                                 .Datacheque = (If(IsDBNull(p_objRegistro("DATACHEQUE")), "", p_objRegistro("DATACHEQUE"))).ToString,
                                 .Ordemdefrete = (If(IsDBNull(p_objRegistro("ORDEMDEFRETE")), "", p_objRegistro("ORDEMDEFRETE"))).ToString,
                                 .Operador = (If(IsDBNull(p_objRegistro("OPERADOR")), "", p_objRegistro("OPERADOR"))).ToString,
                                 .Statuscalces = (If(IsDBNull(p_objRegistro("STATUSCALCES")), "", p_objRegistro("STATUSCALCES"))).ToString,
                                 .Statusvertis = (If(IsDBNull(p_objRegistro("STATUSVERTIS")), "", p_objRegistro("STATUSVERTIS"))).ToString,
                                 .Codautorizacao = (If(IsDBNull(p_objRegistro("CODAUTORIZACAO")), "", p_objRegistro("CODAUTORIZACAO"))).ToString}
    End Function

    ''' <summary>
    ''' Runs a select and maps every row. A not-found database exception is treated as no rows and
    ''' gives an empty list, while any other database error reaches the caller.
    ''' </summary>
    Private Function fnConsulta(ByVal p_strComando As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basCaixa)
        Dim lstRetorno As New List(Of basCaixa)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando(p_strComando, p_dicParametros).Tables(0).Rows
                lstRetorno.Add(fnMontaCaixa(Registro))
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>The movements of one note's cash (ID) on the terminal, in their order (an empty list when there is none).</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer, ByVal p_intNumeroPDV As Integer) As List(Of basCaixa)
        ' Ordering by SEQUENCIAL returns the payments in the order fnReceber numbered them,
        ' starting at 1.
        Return fnConsulta("Select " & CONST_Campos & " From SATBPDV_CAIXA Where EMPRESA = @EMPRESA And ID = @ID And NUMEROPDV = @NUMEROPDV Order By SEQUENCIAL",
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@ID", p_intId}, {"@NUMEROPDV", p_intNumeroPDV}})
    End Function

    ''' <summary>
    ''' What the till holds on the day, by shift (up to the one given) and kind of movement: what came in ("D") less what
    ''' went out ("C"), a withdrawal (code "9" and the code it takes from) counting against its kind. Only kinds with
    ''' something left.
    ''' </summary>
    Public Function fnConsultaValorAtualCaixa(ByVal p_intEmpresa As Integer, ByVal p_intNumeroPDV As Integer, ByVal p_strData As String, ByVal p_intTurno As Integer) As List(Of basCaixa)
        Try
            ' TURNO <= @TURNO also brings in the earlier shifts of the day. Because fnSaldos keeps
            ' one balance per shift and code, a call for shift 2 returns separate rows for shifts
            ' 1 and 2 rather than one total. DATA is compared as text, so it must be in the same
            ' text format the movements were written in.
            Return fnSaldos(fnConsulta("Select " & CONST_Campos & " From SATBPDV_CAIXA Where EMPRESA = @EMPRESA And NUMEROPDV = @NUMEROPDV And DATA = @DATA And TURNO <= @TURNO Order By TURNO, ID, SEQUENCIAL",
                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMEROPDV", p_intNumeroPDV}, {"@DATA", p_strData}, {"@TURNO", p_intTurno}}))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>What the till held at the end of the day, in every shift (see fnConsultaValorAtualCaixa).</summary>
    Public Function fnConsultaValorAtualCaixaAnterior(ByVal p_intEmpresa As Integer, ByVal p_intNumeroPDV As Integer, ByVal p_strData As String) As List(Of basCaixa)
        Try
            ' Same query without the shift filter, so every shift of the day is balanced.
            Return fnSaldos(fnConsulta("Select " & CONST_Campos & " From SATBPDV_CAIXA Where EMPRESA = @EMPRESA And NUMEROPDV = @NUMEROPDV And DATA = @DATA Order By TURNO, ID, SEQUENCIAL",
                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMEROPDV", p_intNumeroPDV}, {"@DATA", p_strData}}))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Folds movements into balances keyed by shift and transaction code, in order of first
    ''' appearance. Example for shift 1: code 1 D 100, code 1 D 50 and code 901 C 30. Code 901
    ''' starts with 9 and code 1 exists in shift 1, so the 30 is booked against code 1, giving 100 +
    ''' 50 - 30 = 120.
    ''' </summary>
    Private Function fnSaldos(ByVal p_lstMovimentos As List(Of basCaixa)) As List(Of basCaixa)
        Dim lstSaldos As New List(Of basCaixa)
        Try
            For Each Movimento As basCaixa In p_lstMovimentos
                Dim intCodigo As Integer = Movimento.Codigotransacao
                Dim strCodigo As String = intCodigo.ToString
                Dim intTurno As Integer = Movimento.Turno
                ' A withdrawal is written under "9" and the code of the kind it takes from, in two digits at least (901).
                If Movimento.Operacao = "C" AndAlso strCodigo.Length > 1 AndAlso strCodigo.StartsWith("9") AndAlso
                   p_lstMovimentos.Exists(Function(Outro) Outro.Codigotransacao = CInt(strCodigo.Substring(1)) AndAlso Outro.Turno = intTurno) Then
                    intCodigo = CInt(strCodigo.Substring(1))
                End If
                ' One balance per shift and code pair; the same code in two shifts gives two
                ' balances.
                Dim objSaldo As basCaixa = lstSaldos.Find(Function(Saldo) Saldo.Turno = intTurno AndAlso Saldo.Codigotransacao = intCodigo)
                If objSaldo Is Nothing Then
                    ' The first movement of a group supplies the balance's other fields
                    ' (description, type, date and so on) through Clone; code and value are then
                    ' set for the group.
                    objSaldo = Movimento.Clone
                    objSaldo.Codigotransacao = intCodigo
                    objSaldo.Valortransacao = 0
                    lstSaldos.Add(objSaldo)
                End If
                ' C subtracts and any other operation adds, so a movement whose OPERACAO is
                ' neither D nor C counts as an entry.
                objSaldo.Valortransacao += If(Movimento.Operacao = "C", -Movimento.Valortransacao, Movimento.Valortransacao)
            Next
            ' Rounding to two decimals before the filter keeps floating-point remainders, such as
            ' 0.0000001, from showing as a positive balance.
            lstSaldos.ForEach(Sub(Saldo) Saldo.Valortransacao = Math.Round(Saldo.Valortransacao, 2))
            ' Zero and negative balances are dropped, so a kind that was fully withdrawn
            ' disappears from the result and a day with no movements gives an empty list.
            Return lstSaldos.FindAll(Function(Saldo) Saldo.Valortransacao > 0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>Writes a new cash (the next ID of the terminal) with this movement and gives back its ID.</summary>
    Public Function fnInserir(ByVal p_objCaixa As basCaixa) As Integer
        Try
            ' The next ID is the highest ID of this company and terminal plus one, or 1 when there
            ' is none (IDs 1 to 41 give 42). It is written into the caller's object, which is how
            ' fnReceber learns the ID to use for the later payments.
            p_objCaixa.Id = CInt(objDados.fnExecutaComando("Select IsNull(Max(ID), 0) + 1 As PROXIMO From SATBPDV_CAIXA Where EMPRESA = @EMPRESA And NUMEROPDV = @NUMEROPDV",
                                                            New Dictionary(Of String, Object) From {{"@EMPRESA", p_objCaixa.Empresa}, {"@NUMEROPDV", p_objCaixa.Numeropdv}}).Tables(0).Rows(0)("PROXIMO"))
            ' The SEQUENCIAL is whatever the caller set; the insert and the commit come only after
            ' the ID lookup.
            sbInserir(p_objCaixa)
            objDados.sbFazCommit()
            Return p_objCaixa.Id
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbInserir(ByVal p_objCaixa As basCaixa)
        ' A blank operator is filled with the first eight characters of the configured user before
        ' writing, and that value stays in the caller's object.
        If p_objCaixa.Operador.Trim = "" Then p_objCaixa.Operador = Left(Config.Usuario, 8)
        objDados.sbExecutaComando("Insert Into SATBPDV_CAIXA (" & CONST_Campos & ") Values (@EMPRESA, @ID, @NUMEROPDV, @SEQUENCIAL, @TURNO, @DESCRICAO, @CODIGOTRANSACAO, @TIPOTRANSACAO, @OPERACAO, @VALORTRANSACAO, @DATA, @HORA, @CODIGOADM, @CODIGOPLANO, @EMPRESADEVOLUCAO, @NUMEROPDVDEVOLUCAO, @NUMERODEVOLUCAO, @REDECARTAO, @TIPOTRANSACAOCARTAO, @QTDPARCELAS, @NSU, @TIPOFINANCIAMENTO, @BANCO, @AGENCIA, @CONTA, @NUMEROCHEQUE, @DATACHEQUE, @ORDEMDEFRETE, @OPERADOR, @STATUSCALCES, @STATUSVERTIS, @CODAUTORIZACAO)", fnParametros(p_objCaixa))
    End Sub

    ''' <summary>
    ''' One dictionary feeds both the insert and fnPersistir's update, so every key must match a
    ''' placeholder. The update uses EMPRESA, ID, NUMEROPDV and SEQUENCIAL in its Where clause and
    ''' the rest in Set.
    ''' </summary>
    Private Function fnParametros(ByVal p_objCaixa As basCaixa) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {{"@EMPRESA", p_objCaixa.Empresa}, {"@ID", p_objCaixa.Id}, {"@NUMEROPDV", p_objCaixa.Numeropdv}, {"@SEQUENCIAL", p_objCaixa.Sequencial}, {"@TURNO", p_objCaixa.Turno}, {"@DESCRICAO", p_objCaixa.Descricao}, {"@CODIGOTRANSACAO", p_objCaixa.Codigotransacao}, {"@TIPOTRANSACAO", p_objCaixa.Tipotransacao}, {"@OPERACAO", p_objCaixa.Operacao}, {"@VALORTRANSACAO", p_objCaixa.Valortransacao}, {"@DATA", p_objCaixa.Data}, {"@HORA", p_objCaixa.Hora}, {"@CODIGOADM", p_objCaixa.Codigoadm}, {"@CODIGOPLANO", p_objCaixa.Codigoplano}, {"@EMPRESADEVOLUCAO", p_objCaixa.Empresadevolucao}, {"@NUMEROPDVDEVOLUCAO", p_objCaixa.Numeropdvdevolucao}, {"@NUMERODEVOLUCAO", p_objCaixa.Numerodevolucao}, {"@REDECARTAO", p_objCaixa.Redecartao}, {"@TIPOTRANSACAOCARTAO", p_objCaixa.Tipotransacaocartao}, {"@QTDPARCELAS", p_objCaixa.Qtdparcelas}, {"@NSU", p_objCaixa.Nsu}, {"@TIPOFINANCIAMENTO", p_objCaixa.Tipofinanciamento}, {"@BANCO", p_objCaixa.Banco}, {"@AGENCIA", p_objCaixa.Agencia}, {"@CONTA", p_objCaixa.Conta}, {"@NUMEROCHEQUE", p_objCaixa.Numerocheque}, {"@DATACHEQUE", p_objCaixa.Datacheque}, {"@ORDEMDEFRETE", p_objCaixa.Ordemdefrete}, {"@OPERADOR", p_objCaixa.Operador}, {"@STATUSCALCES", p_objCaixa.Statuscalces}, {"@STATUSVERTIS", p_objCaixa.Statusvertis}, {"@CODAUTORIZACAO", p_objCaixa.Codautorizacao}}
    End Function

    ''' <summary>
    ''' Writes the movement: a movement with no cash yet (ID 0) opens a new one; else the movement of that cash and
    ''' order (SEQUENCIAL) is rewritten, or added when it isn't there.
    ''' </summary>
    Public Sub fnPersistir(ByVal p_objCaixa As basCaixa)
        Try
            ' ID 0 means the movement belongs to no cash yet. fnInserir assigns a new ID and
            ' commits by itself, so this method returns at once.
            If p_objCaixa.Id = 0 Then
                fnInserir(p_objCaixa)
                Exit Sub
            End If
            Try
                ' Rows are found by company, ID, terminal and SEQUENCIAL; this update never
                ' changes those key columns.
                objDados.sbExecutaComando("Update SATBPDV_CAIXA Set TURNO = @TURNO, DESCRICAO = @DESCRICAO, CODIGOTRANSACAO = @CODIGOTRANSACAO, TIPOTRANSACAO = @TIPOTRANSACAO, OPERACAO = @OPERACAO, VALORTRANSACAO = @VALORTRANSACAO, DATA = @DATA, HORA = @HORA, CODIGOADM = @CODIGOADM, CODIGOPLANO = @CODIGOPLANO, EMPRESADEVOLUCAO = @EMPRESADEVOLUCAO, NUMEROPDVDEVOLUCAO = @NUMEROPDVDEVOLUCAO, NUMERODEVOLUCAO = @NUMERODEVOLUCAO, REDECARTAO = @REDECARTAO, TIPOTRANSACAOCARTAO = @TIPOTRANSACAOCARTAO, QTDPARCELAS = @QTDPARCELAS, NSU = @NSU, TIPOFINANCIAMENTO = @TIPOFINANCIAMENTO, BANCO = @BANCO, AGENCIA = @AGENCIA, CONTA = @CONTA, NUMEROCHEQUE = @NUMEROCHEQUE, DATACHEQUE = @DATACHEQUE, ORDEMDEFRETE = @ORDEMDEFRETE, OPERADOR = @OPERADOR, STATUSCALCES = @STATUSCALCES, STATUSVERTIS = @STATUSVERTIS, CODAUTORIZACAO = @CODAUTORIZACAO" &
                                          " Where EMPRESA = @EMPRESA And ID = @ID And NUMEROPDV = @NUMEROPDV And SEQUENCIAL = @SEQUENCIAL", fnParametros(p_objCaixa))
            Catch exBanco As ExcecaoBancoDados
                ' When the update reports no row, the movement is inserted under its own ID and
                ' SEQUENCIAL. This is how fnReceber adds a second payment to the cash opened by
                ' the first: ID 42 with SEQUENCIAL 2 matches no row, so the row is inserted.
                If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
                sbInserir(p_objCaixa)
            End Try
            ' One commit covers whichever of the update or the insert ran.
            objDados.sbFazCommit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Deletes every movement of the cash.</summary>
    Public Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer, ByVal p_intNumeroPDV As Integer)
        Try
            ' Removes every SEQUENCIAL row of the cash at once.
            objDados.sbExecutaComando("Delete From SATBPDV_CAIXA Where EMPRESA = @EMPRESA And ID = @ID And NUMEROPDV = @NUMEROPDV",
                                      New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@ID", p_intId}, {"@NUMEROPDV", p_intNumeroPDV}})
            objDados.sbFazCommit()
        Catch exBanco As ExcecaoBancoDados
            ' When there is nothing to delete, the not-found exception is swallowed and no commit
            ' is made.
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases only the lock this instance took, then empties the token so a second Dispose
        ' does nothing.
        If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        strLockConfig = ""
    End Sub

End Class
