' Reads and writes the returns of the points of sale, one row per return numbered by NUMERODAV.
' fnConsultaNumeroNFCE maps rows with its own short column list, while the other queries go
' through fnConsulta with the full CONST_Campos and a filter text. fnParametros builds the
' parameters of both writes, and each write commits at once. NUMERODAV is left out of the insert;
' fnIncrementarNumDav reads the number the next return will take, and sbAlterar finds a return by
' that number alone.
Imports BancoDados
Imports Configuracao

''' <summary>
''' The returns made at the points of sale (SATBPDV_DEVOLUCAO).
''' </summary>
Public Class negDEVOLUCAO

    ''' <summary>
    ''' Data access object used by every query and write of this instance.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' Lock token from Config.fnAtivarLock; it stays empty when the lock was already active when
    ''' this instance was built.
    ''' </summary>
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' The configuration is reset and the lock taken only when no lock is active yet.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The returns of the company's NFC-e with the number (an empty list when there is none).</summary>
    Public Function fnConsultaNumeroNFCE(ByVal p_intEmpresa As Integer, ByVal p_intNumeroNFCE As Integer) As List(Of basDEVOLUCAO)
        Dim lstRetorno As New List(Of basDEVOLUCAO)
        Try
            ' The filter is on EMPRESA_NCFE, the company of the NFC-e, not on EMPRESA, so returns
            ' recorded under another company for this company's note are included. Only five
            ' columns are read, so the other fields of each basDEVOLUCAO keep their defaults.
            For Each Registro As DataRow In objDados.fnExecutaComando("Select EMPRESA, NUMERODAV, NUMEROPDV, NUMERONFCE, IDNFCEDEVOLUCAO From SATBPDV_DEVOLUCAO" &
                                                                       " Where EMPRESA_NCFE = @EMPRESA And NUMERONFCE = @NUMERONFCE Order By NUMERODAV",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMERONFCE", p_intNumeroNFCE}}).Tables(0).Rows
                ' EMPRESA, NUMERODAV, NUMEROPDV and NUMERONFCE go through CInt without a null
                ' check; a null IDNFCEDEVOLUCAO becomes 0.
                lstRetorno.Add(New basDEVOLUCAO With {.Empresa = CInt(Registro("EMPRESA")), .Numerodav = CInt(Registro("NUMERODAV")), .Numeropdv = CInt(Registro("NUMEROPDV")),
                                                      .Numeronfce = CInt(Registro("NUMERONFCE")), .IdNfceDevolucao = If(IsDBNull(Registro("IDNFCEDEVOLUCAO")), 0, CInt(Registro("IDNFCEDEVOLUCAO")))})
            Next
        Catch exBanco As ExcecaoBancoDados
            ' No rows ends as an empty list; any other database error reaches the caller.
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>
    ''' Full column list used by fnConsulta; fnConsultaNumeroNFCE does not use it.
    ''' </summary>
    Private Const CONST_Campos As String = "EMPRESA, NUMERODAV, NUMEROPDV, NUMERONFCE, IDNFCEDEVOLUCAO, EMPRESA_NCFE, NUMEROPDV_NFCE, SERIENFCE, NFCEVINCULADO, VALOR, STATUS, DATA, HORA, OPERADOR, STATUSCALCES, STATUSVERTIS"

    ''' <summary>
    ''' p_strFiltro is pasted right after the table name, so it must begin with a space, as in "
    ''' Where ...", and an empty filter reads the whole table. The dictionary must hold every
    ''' placeholder the filter names.
    ''' </summary>
    Private Function fnConsulta(ByVal p_strFiltro As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basDEVOLUCAO)
        Dim lstRetorno As New List(Of basDEVOLUCAO)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando("Select " & CONST_Campos & " From SATBPDV_DEVOLUCAO" & p_strFiltro & " Order By NUMERODAV", p_dicParametros).Tables(0).Rows
                ' The nullable numbers (IDNFCEDEVOLUCAO, NUMEROPDV_NFCE, NFCEVINCULADO, VALOR)
                ' become 0 when null. Text columns are read with ToString and most are trimmed,
                ' while DATA and HORA are kept untrimmed.
                lstRetorno.Add(New basDEVOLUCAO With {.Empresa = CInt(Registro("EMPRESA")), .Numerodav = CInt(Registro("NUMERODAV")), .Numeropdv = CInt(Registro("NUMEROPDV")),
                                                      .Numeronfce = CInt(Registro("NUMERONFCE")), .IdNfceDevolucao = If(IsDBNull(Registro("IDNFCEDEVOLUCAO")), 0, CInt(Registro("IDNFCEDEVOLUCAO"))),
                                                      .Empresa_ncfe = CInt(Registro("EMPRESA_NCFE")), .Numeropdv_nfce = If(IsDBNull(Registro("NUMEROPDV_NFCE")), 0, CInt(Registro("NUMEROPDV_NFCE"))),
                                                      .Serienfce = Registro("SERIENFCE").ToString.Trim, .NfceVinculado = If(IsDBNull(Registro("NFCEVINCULADO")), 0, CInt(Registro("NFCEVINCULADO"))),
                                                      .Valor = If(IsDBNull(Registro("VALOR")), 0, CDbl(Registro("VALOR"))), .Status = Registro("STATUS").ToString.Trim,
                                                      .Data = Registro("DATA").ToString, .Hora = Registro("HORA").ToString, .Operador = Registro("OPERADOR").ToString.Trim,
                                                      .Statuscalces = Registro("STATUSCALCES").ToString.Trim, .Statusvertis = Registro("STATUSVERTIS").ToString.Trim})
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>Every return of every company.</summary>
    Public Function fnConsultaTodos() As List(Of basDEVOLUCAO)
        Return fnConsulta("", New Dictionary(Of String, Object))
    End Function

    ''' <summary>The returns recorded by the company's return note (IDNFCEDEVOLUCAO).</summary>
    Public Function fnConsultaIdNfceDevolucao(ByVal p_intEmpresa As Integer, ByVal p_intIdNfceDevolucao As Integer) As List(Of basDEVOLUCAO)
        Return fnConsulta(" Where EMPRESA = @EMPRESA And IDNFCEDEVOLUCAO = @IDNFCEDEVOLUCAO",
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@IDNFCEDEVOLUCAO", p_intIdNfceDevolucao}})
    End Function

    ''' <summary>The number (NUMERODAV) the next return will take.</summary>
    Public Function fnIncrementarNumDav() As Integer
        ' The maximum is taken over the whole table, not per company or terminal, and 1 comes back
        ' when the table is empty (a highest number of 57 gives 58).
        Return CInt(objDados.fnExecutaComando("Select IsNull(Max(NUMERODAV), 0) + 1 As PROXIMO From SATBPDV_DEVOLUCAO", New Dictionary(Of String, Object)).Tables(0).Rows(0)("PROXIMO"))
    End Function

    Private Function fnParametros(ByVal p_objDevolucao As basDEVOLUCAO) As Dictionary(Of String, Object)
        With p_objDevolucao
            Return New Dictionary(Of String, Object) From {{"@EMPRESA", .Empresa}, {"@NUMERODAV", .Numerodav}, {"@NUMEROPDV", .Numeropdv}, {"@NUMERONFCE", .Numeronfce},
                                                           {"@IDNFCEDEVOLUCAO", .IdNfceDevolucao}, {"@EMPRESA_NCFE", .Empresa_ncfe}, {"@NUMEROPDV_NFCE", .Numeropdv_nfce},
                                                           {"@SERIENFCE", .Serienfce}, {"@NFCEVINCULADO", .NfceVinculado}, {"@VALOR", .Valor}, {"@STATUS", .Status},
                                                           {"@DATA", .Data}, {"@HORA", .Hora}, {"@OPERADOR", .Operador}, {"@STATUSCALCES", .Statuscalces}, {"@STATUSVERTIS", .Statusvertis}}
        End With
    End Function

    ''' <summary>Writes a new return; NUMERODAV is numbered by the table.</summary>
    Public Sub sbInserir(ByVal p_objDevolucao As basDEVOLUCAO)
        Try
            ' The object's Numerodav is not read by this insert and is not filled in afterwards,
            ' so the caller does not learn the number the row received from this call.
            objDados.sbExecutaComando("Insert Into SATBPDV_DEVOLUCAO (EMPRESA, NUMEROPDV, NUMERONFCE, IDNFCEDEVOLUCAO, EMPRESA_NCFE, NUMEROPDV_NFCE, SERIENFCE, NFCEVINCULADO, VALOR, STATUS, DATA, HORA, OPERADOR, STATUSCALCES, STATUSVERTIS)" &
                                      " Values (@EMPRESA, @NUMEROPDV, @NUMERONFCE, @IDNFCEDEVOLUCAO, @EMPRESA_NCFE, @NUMEROPDV_NFCE, @SERIENFCE, @NFCEVINCULADO, @VALOR, @STATUS, @DATA, @HORA, @OPERADOR, @STATUSCALCES, @STATUSVERTIS)",
                                      fnParametros(p_objDevolucao))
            objDados.sbFazCommit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Rewrites the return with its number (NUMERODAV).</summary>
    Public Sub sbAlterar(ByVal p_objDevolucao As basDEVOLUCAO)
        Try
            ' The Where clause is on NUMERODAV alone, so every other column, EMPRESA included, is
            ' rewritten from the object; the object's number must be that of the return to change.
            objDados.sbExecutaComando("Update SATBPDV_DEVOLUCAO Set EMPRESA = @EMPRESA, NUMEROPDV = @NUMEROPDV, NUMERONFCE = @NUMERONFCE, IDNFCEDEVOLUCAO = @IDNFCEDEVOLUCAO, EMPRESA_NCFE = @EMPRESA_NCFE," &
                                      " NUMEROPDV_NFCE = @NUMEROPDV_NFCE, SERIENFCE = @SERIENFCE, NFCEVINCULADO = @NFCEVINCULADO, VALOR = @VALOR, STATUS = @STATUS, DATA = @DATA, HORA = @HORA," &
                                      " OPERADOR = @OPERADOR, STATUSCALCES = @STATUSCALCES, STATUSVERTIS = @STATUSVERTIS Where NUMERODAV = @NUMERODAV",
                                      fnParametros(p_objDevolucao))
            ' Committed at once, as the insert is.
            objDados.sbFazCommit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
