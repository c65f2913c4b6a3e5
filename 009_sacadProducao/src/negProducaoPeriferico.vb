' Business layer for basProducaoPeriferico records, keyed by company, lot, item and optionally
' peripheral, that passes each call to the repository made by facProducaoPeriferico. The
' constructor prepares the shared configuration lock when it is not active and then builds the
' repository, so no other member works before it has run. Besides plain queries, inserts, updates
' and deletes, it offers a pending-serials query per lot and sbPersistir, which falls back from
' update to insert. All failures are rethrown.
Imports Configuracao
Public Class negProducaoPeriferico
    Private objRepositorio As IProducaoPeriferico
    Private strLockConfig As String


    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' Same lock step as in negProducaoNaoDistribuidos. Only when no lock is active is the
            ' config for this company and user cleared and a lock activated, with its result
            ' stored in strLockConfig.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If

            objRepositorio = facProducaoPeriferico.fnConstruir

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer, ByVal p_intIDITEM As Integer) As List(Of basProducaoPeriferico)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE, p_intIDITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intIDLOTE As Integer, ByVal p_intIDITEM As Integer, ByVal p_intIDPERIFERICO As Integer) As List(Of basProducaoPeriferico)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intIDLOTE, p_intIDITEM, p_intIDPERIFERICO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaSeriesPendentes(p_intEmpresa As Integer, p_intIdlote As Integer) As List(Of basProducaoPeriferico)
        Try
            Return objRepositorio.fnConsultaSeriesPendentes(p_intEmpresa, p_intIdlote)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub sbDeletar(p_intEMPRESA As Integer, p_intIDLOTE As Integer, p_intIDITEM As Integer)
        Try
            objRepositorio.sbDeletar(p_intEMPRESA, p_intIDLOTE, p_intIDITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbDeletar(p_intEMPRESA As Integer, p_intIDLOTE As Integer, p_intIDITEM As Integer, p_intIDPERIFERICO As Integer)
        Try
            objRepositorio.sbDeletar(p_intEMPRESA, p_intIDLOTE, p_intIDITEM, p_intIDPERIFERICO)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Updates first. An exception whose message has at least three characters and starts with "23"
    ''' leads to an insert of the same record. Any other message, or a failure of the insert itself,
    ''' is rethrown.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basProducaoPeriferico)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exc As Exception
                        Throw exc
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Sub sbInserir(p_objEntrada As basProducaoPeriferico)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub sbAlterar(p_objEntrada As basProducaoPeriferico)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
