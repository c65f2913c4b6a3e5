''' <summary>
''' Business-layer wrapper that obtains an IRelatorioMelhoresPorVenda repository from
''' facRelatorioMelhoresPorVenda.fnConstruir, using whichever constructor overload the caller picks.
''' It forwards listings, the code-and-supplier query and writes to that repository and rethrows any
''' error. Each resumo method runs the matching repository query and maps every record to a
''' basRelatorioMelhoresPorVendaResumo. sbPersistir tries an update first and falls back to an
''' insert when the update's error message starts with "23". The repository field is the shared
''' state: the constructor sets it, and Dispose releases and clears it, after which every query or
''' write fails.
''' </summary>
Public Class negRelatorioMelhoresPorCompra

    ''' <summary>
    ''' The single repository behind every method. Each constructor assigns it, and only Dispose
    ''' resets it to Nothing.
    ''' </summary>
    Private objRepositorio As IRelatorioMelhoresPorVenda
    ''' <summary>
    ''' Holds the connection id passed in, or 0 for overloads without one, since Nothing assigned to
    ''' an Int32 is its default.
    ''' </summary>
    Private intIdConexao As Int32

    ''' <summary>
    ''' Only SqlServer yields a repository. Any other database type leaves it Nothing, and every
    ''' later call then fails with NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_intIdConexao As Int32, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        ' A factory exception propagates out of the constructor, so no instance is created when
        ' building the repository fails.
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_strServidor, p_strBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir(p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New()
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioMelhoresPorVenda.fnConstruir()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes and clears the repository, so repeated calls are harmless. Exceptions from the
    ''' repository's Dispose are swallowed and leave the field set, which lets a later Dispose call
    ''' retry.
    ''' </summary>
    Public Sub Dispose()

        Try
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Function fnConsultaTodos() As List(Of basRelatorioMelhoresPorVenda)
        Try
            ' Hands back the repository's list object directly.
            fnConsultaTodos = objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function fnConsultaTodos(ByVal p_intLimite As Int32) As List(Of basRelatorioMelhoresPorVenda)
        Try
            ' No validation of the limit is done here; the value goes to the repository as it is.
            fnConsultaTodos = objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Projects the full listing one to one into basRelatorioMelhoresPorVendaResumo, preserving
    ''' order. For example, 5 records give 5 resumos, and none gives an empty list.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basRelatorioMelhoresPorVendaResumo)
        Try
            Dim RelatoriosMelhoresPorVenda As New List(Of basRelatorioMelhoresPorVendaResumo)

            RelatoriosMelhoresPorVenda = (From RelatorioMelhoresPorVenda In objRepositorio.fnConsultaTodos() Select New basRelatorioMelhoresPorVendaResumo(RelatorioMelhoresPorVenda)).ToList()

            Return RelatoriosMelhoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' The same projection as the overload above, over the limited listing.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Int32) As List(Of basRelatorioMelhoresPorVendaResumo)
        Try
            Dim RelatoriosMelhoresPorVenda As New List(Of basRelatorioMelhoresPorVendaResumo)

            RelatoriosMelhoresPorVenda = (From RelatorioMelhoresPorVenda In objRepositorio.fnConsultaTodos(p_intLimite) Select New basRelatorioMelhoresPorVendaResumo(RelatorioMelhoresPorVenda)).ToList()

            Return RelatoriosMelhoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Both filters are passed through by position with no checks, so an empty or Nothing supplier
    ''' reaches the repository unchanged.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intCODIGO As Int32, ByVal p_strFORNECEDOR As String) As List(Of basRelatorioMelhoresPorVenda)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intCODIGO, p_strFORNECEDOR)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same repository query as fnConsulta01 and maps each returned record to a resumo.
    ''' The filtering is therefore done by the repository, not in memory.
    ''' </summary>
    Public Function fnConsultaResumo01(ByVal p_intCODIGO As Int32, ByVal p_strFORNECEDOR As String) As List(Of basRelatorioMelhoresPorVendaResumo)
        Try
            Dim RelatoriosMelhoresPorVenda As New List(Of basRelatorioMelhoresPorVendaResumo)

            RelatoriosMelhoresPorVenda = (From RelatorioMelhoresPorVenda In objRepositorio.fnConsulta01(p_intCODIGO, p_strFORNECEDOR) Select New basRelatorioMelhoresPorVendaResumo(RelatorioMelhoresPorVenda)).ToList()

            Return RelatoriosMelhoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Update first. Only an update exception whose message has 3 or more characters and begins
    ''' with "23" triggers an insert of the same object. Any other update error, such as a message
    ''' starting "40", is rethrown.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basRelatorioMelhoresPorVenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' Substring(0, 2) needs at least 2 characters. This check requires 3, so a 2-character
            ' "23" message is rethrown instead of inserting.
            If ex.Message.Length >= 3 Then
                If (ex.Message.Substring(0, 2) = "23") Then
                    Try
                        ' An insert failure surfaces instead of the original update exception.
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exi As Exception
                        Throw (exi)
                    End Try
                Else
                    Throw (ex)
                End If
            Else
                Throw (ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts without trying an update first, so an insert error goes straight back to the caller.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basRelatorioMelhoresPorVenda)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates without the insert fallback that sbPersistir adds.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basRelatorioMelhoresPorVenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

End Class
