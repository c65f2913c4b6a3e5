' Manages a company's point-of-sale terminals: it lists them, finds the free ones in the view
' SAVWPDV_PDVS_ATIVOS, claims one for this machine and writes its shift. A caller usually calls
' fnVerificaPDV or fnBuscaPDVSInativos to offer a terminal, then fnDefinePDV to take it, which
' reloads PdvSelecionado through fnConsulta01, and then sbAlterar to record the shift.
' fnBuscaPDVSInativos, fnDefinePDV and sbAlterar take the company from Config.Empresa, and the
' first two also take the operator from Config.Usuario. For this reason the configuration prepared
' in the constructor has to be in place before they run.
Imports BancoDados
Imports Configuracao
Imports sa_glo_FuncoesGlobais

''' <summary>
''' The point-of-sale terminals (SATBPDV_PDV, SATBPDV_PDV_LOG): which are free, which this machine takes, its shift.
''' </summary>
Public Class negPDV

    Private objDados As Dados
    ''' <summary>
    ''' Holds the value returned by Config.fnAtivarLock when this instance set up the configuration,
    ''' or the empty string when a lock was already active.
    ''' </summary>
    Private strLockConfig As String

    ''' <summary>The terminal this machine works on, once fnDefinePDV has taken it.</summary>
    Public Property PdvSelecionado As basPDV

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
            PdvSelecionado = New basPDV
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The company's terminals with the number (an empty list when there is none).</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intNumeroPDV As Integer) As List(Of basPDV)
        Dim lstRetorno As New List(Of basPDV)
        Try
            ' The subquery takes the latest SATBPDV_CAIXA DATA of the terminal and yields null
            ' when the terminal has no cash movement at all.
            For Each Registro As DataRow In objDados.fnExecutaComando("Select P.EMPRESA, P.NUMEROPDV, P.DESCRICAO, P.STATUS, P.ULTIMAATIVIDADE, P.MENSAGEM, P.OPERADOR, P.TURNO, P.STATUS_TURNO," &
                                                                       " (Select Max(C.DATA) From SATBPDV_CAIXA C Where C.EMPRESA = P.EMPRESA And C.NUMEROPDV = P.NUMEROPDV) As DATAMOVIMENTO" &
                                                                       " From SATBPDV_PDV P Where P.EMPRESA = @EMPRESA And P.NUMEROPDV = @NUMEROPDV",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMEROPDV", p_intNumeroPDV}}).Tables(0).Rows
                Dim objPDV As New basPDV With {.Empresa = CInt(Registro("EMPRESA")), .Numeropdv = CInt(Registro("NUMEROPDV")), .Descricao = Registro("DESCRICAO").ToString,
                                               .Status = Registro("STATUS").ToString, .Ultimaatividade = Registro("ULTIMAATIVIDADE").ToString, .Mensagem = Registro("MENSAGEM").ToString,
                                               .Operador = Registro("OPERADOR").ToString, .Turno = If(IsDBNull(Registro("TURNO")), 0, CInt(Registro("TURNO"))),
                                               .StatusTurno = Registro("STATUS_TURNO").ToString}
                ' When there is no cash movement, the last activity text becomes the last movement
                ' day.
                If IsDBNull(Registro("DATAMOVIMENTO")) OrElse Registro("DATAMOVIMENTO").ToString.Trim = "" Then
                    objPDV.DataUltimoMovimento = objPDV.Ultimaatividade
                Else
                    ' The first four characters are read as the year, the next two as the month
                    ' and the next two as the day. The Date is then turned back into text with
                    ' ToString. A value shorter than eight characters or not numeric throws here.
                    Dim strData As String = Registro("DATAMOVIMENTO").ToString.Trim
                    objPDV.DataUltimoMovimento = New Date(CInt(strData.Substring(0, 4)), CInt(strData.Substring(4, 2)), CInt(strData.Substring(6, 2))).ToString
                End If
                lstRetorno.Add(objPDV)
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>The company's terminals that are free (INATIVO in SAVWPDV_PDVS_ATIVOS), by number.</summary>
    Public Function fnBuscaPDVSInativos() As List(Of basPDVAtivo)
        Dim lstRetorno As New List(Of basPDVAtivo)
        Try
            ' Only INATIVO rows are returned, ordered by terminal number, and fnVerificaPDV counts
            ' its positions in that order.
            For Each Registro As DataRow In objDados.fnExecutaComando("Select EMPRESA, NUMEROPDV, STATUS, MAQUINA, USUARIO, TURNO From SAVWPDV_PDVS_ATIVOS" &
                                                                       " Where EMPRESA = @EMPRESA And STATUS = 'INATIVO' Order By NUMEROPDV",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", Config.Empresa}}).Tables(0).Rows
                lstRetorno.Add(New basPDVAtivo With {.Empresa = CInt(Registro("EMPRESA")), .Numeropdv = CInt(Registro("NUMEROPDV")), .Status = Registro("STATUS").ToString,
                                                     .Maquina = Registro("MAQUINA").ToString.Trim, .Usuario = Registro("USUARIO").ToString.Trim, .Turno = CInt(Registro("TURNO"))})
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>
    ''' The position (from 1) among the free terminals of the one this machine used last, so the screen can offer it
    ''' again; 0 when this machine used none of them.
    ''' </summary>
    Public Function fnVerificaPDV() As Integer
        Try
            Dim lstPDVS As List(Of basPDVAtivo) = fnBuscaPDVSInativos()
            ' FindIndex gives -1 when no free terminal was last used by this machine name
            ' (compared without regard to case), so adding 1 yields 0 for none. A match at index 2
            ' returns 3.
            Return lstPDVS.FindIndex(Function(objPDV) objPDV.Maquina.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase)) + 1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the terminal for this machine and user: False when another one is using it (ATIVO); else marks it ATIVO,
    ''' logs the machine in SATBPDV_PDV_LOG and keeps it in PdvSelecionado.
    ''' </summary>
    Public Function fnDefinePDV(ByVal p_intNumeroPDV As Integer) As Boolean
        Try
            Dim lstStatus As List(Of basPDVAtivo) = New List(Of basPDVAtivo)
            ' Reads the terminal's state and shift from the view, and only the first row is used
            ' below.
            For Each Registro As DataRow In objDados.fnExecutaComando("Select STATUS, TURNO From SAVWPDV_PDVS_ATIVOS Where EMPRESA = @EMPRESA And NUMEROPDV = @NUMEROPDV",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", Config.Empresa}, {"@NUMEROPDV", p_intNumeroPDV}}).Tables(0).Rows
                lstStatus.Add(New basPDVAtivo With {.Status = Registro("STATUS").ToString, .Turno = CInt(Registro("TURNO"))})
            Next
            ' A terminal that is already ATIVO is left untouched and the method returns False
            ' without writing anything.
            If lstStatus.First.Status = "ATIVO" Then Return False

            ' Marks the terminal as taken and stamps the operator; the shift logged next is the
            ' one read from the view before this update.
            objDados.sbExecutaComando("Update SATBPDV_PDV Set STATUS = 'ATIVO', ULTIMAATIVIDADE = GETDATE(), OPERADOR = @OPERADOR Where EMPRESA = @EMPRESA And NUMEROPDV = @NUMEROPDV",
                                      New Dictionary(Of String, Object) From {{"@OPERADOR", Config.Usuario}, {"@EMPRESA", Config.Empresa}, {"@NUMEROPDV", p_intNumeroPDV}})
            ' The log row records the machine, the user and the shift, with the local date as
            ' yyyyMMdd text and the time as HHmmss text.
            objDados.sbExecutaComando("Insert Into SATBPDV_PDV_LOG (EMPRESA, NUMEROPDV, TURNO, MAQUINA, USUARIO, DATA, HORA) Values (@EMPRESA, @NUMEROPDV, @TURNO, @MAQUINA, @USUARIO, @DATA, @HORA)",
                                      New Dictionary(Of String, Object) From {{"@EMPRESA", Config.Empresa}, {"@NUMEROPDV", p_intNumeroPDV}, {"@TURNO", lstStatus.First.Turno},
                                                                              {"@MAQUINA", Environment.MachineName}, {"@USUARIO", Config.Usuario},
                                                                              {"@DATA", Now.ToString("yyyyMMdd")}, {"@HORA", Now.ToString("HHmmss")}})
            ' One commit covers both the update and the log insert. PdvSelecionado is reloaded
            ' only after that commit, so it carries the new STATUS and OPERADOR.
            objDados.sbFazCommit()
            PdvSelecionado = fnConsulta01(Config.Empresa, p_intNumeroPDV).First
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>Writes the terminal's shift, its state and message, for the operator.</summary>
    Public Sub sbAlterar(ByVal p_objPDV As basPDV, ByVal p_strOperador As String, ByVal p_intNumeroPDV As Integer)
        Try
            ' Takes the shift, the shift state and the message from p_objPDV, but the terminal
            ' number and operator from the separate parameters; the company comes from
            ' Config.Empresa, not from p_objPDV.
            objDados.sbExecutaComando("Update SATBPDV_PDV Set TURNO = @TURNO, STATUS_TURNO = @STATUS_TURNO, MENSAGEM = @MENSAGEM, OPERADOR = @OPERADOR, ULTIMAATIVIDADE = GETDATE()" &
                                      " Where EMPRESA = @EMPRESA And NUMEROPDV = @NUMEROPDV",
                                      New Dictionary(Of String, Object) From {{"@TURNO", p_objPDV.Turno}, {"@STATUS_TURNO", p_objPDV.StatusTurno}, {"@MENSAGEM", p_objPDV.Mensagem},
                                                                              {"@OPERADOR", p_strOperador}, {"@EMPRESA", Config.Empresa}, {"@NUMEROPDV", p_intNumeroPDV}})
            ' Commits at once; PdvSelecionado is not refreshed here, so a caller that needs the
            ' new shift there must reload it through fnConsulta01.
            objDados.sbFazCommit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
