''' <summary>
''' Reads card-administrator records and records which network (rede) each administrator belongs to.
''' It uses one Dados instance created in the constructor for every query, and that instance also
''' commits. Listing maps each row of TbAdministradoraCartao to a basAdministradoraCartao with
''' trimmed text fields. Linking inserts one row into TbAdministradoraCartao_rede and commits it
''' right away.
''' </summary>
Friend Class repAdministradoraCartao
    Implements IAdministradoraCartao

    Private lstBasAdministradora As List(Of basAdministradoraCartao)
    Private objDados As BancoDados.Dados

    ''' <summary>
    ''' Creates the list and the Dados connection object that the instance reuses for every later
    ''' call.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            lstBasAdministradora = New List(Of basAdministradoraCartao)
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds one object per returned row, in the order the query returns them. An empty table
    ''' yields the list with no rows added.
    ''' </summary>
    Private Function retornaListaAdministradoraCartao() As List(Of basAdministradoraCartao) Implements IAdministradoraCartao.retornaListaAdministradoraCartao
        Try
            Dim strSQL As String = "SELECT RAZSOCIAL, CODADM"
            strSQL += " FROM TbAdministradoraCartao"
            Dim rsTabela As DataSet = objDados.fnExecutaComando(strSQL)

            Dim objAdministradora As basAdministradoraCartao
            For x As Integer = 0 To rsTabela.Tables(0).Rows.Count - 1
                objAdministradora = New basAdministradoraCartao
                objAdministradora.RazaoSocial = (rsTabela.Tables(0).Rows(x).Item("RAZSOCIAL").ToString).Trim
                objAdministradora.CodigoAdministradora = (rsTabela.Tables(0).Rows(x).Item("CODADM").ToString).Trim
                ' Rows are appended to the list field owned by this instance, and that same list
                ' object is what the method returns.
                lstBasAdministradora.Add(objAdministradora)
            Next

            Return lstBasAdministradora
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The INSERT has no column list, so the values must follow the table's column order:
    ''' administrator code first, then network name.
    ''' </summary>
    Private Sub sbInsereRelacionamentoRedeAdministradora(ByVal strRede As String, ByVal strCodAdm As String) Implements IAdministradoraCartao.sbInsereRelacionamentoRedeAdministradora
        Try
            Dim strSQL As String = "INSERT INTO TbAdministradoraCartao_rede"
            strSQL += " VALUES ( "
            ' Val reads the leading number and ignores the rest, and CLng then rounds it. For
            ' example, "15abc" gives 15, "abc" gives 0, and "12.7" gives 13.
            strSQL += CLng(Val(strCodAdm)) & ","
            ' Doubles each single quote so the name stays inside the SQL literal. For example,
            ' O'Rede becomes 'O''Rede'.
            strSQL += " '" & Replace(strRede, "'", "''") & "') "
            objDados.sbExecutaComando(strSQL)
            ' Commits straight after the insert, so each link is saved on its own.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Turns the database exception into a plain Exception whose message is the code and
            ' the text, for example "42 - message".
            Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
