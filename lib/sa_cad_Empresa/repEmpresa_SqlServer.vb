''' <summary>
''' SQL Server repository of the company register, table TBPAR (one row per EMPRESA).
''' </summary>
Friend Class repEmpresa_SqlServer

    ''' <summary>
    ''' Every query of this repository goes through this connection, and Dispose closes it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the last SQL text built; each query method overwrites it before running it.
    ''' </summary>
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Any error while closing is swallowed, so Dispose never raises.
    ''' </summary>
    Public Sub Dispose()
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every company, in code order. No row gives an empty list; any other database error is
    ''' raised as "code - message".
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basEmpresa)
        Try
            ' Selects every column so basEmpresa gets them all; it tolerates any column that is
            ' absent.
            Comando = "Select * From TBPAR Order By EMPRESA"
            Return fnMontaRetorno(Comando, New Dictionary(Of String, Object))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The companies whose codes are in the list, in code order.
    ''' </summary>
    Public Function fnConsultaLista(p_lstEmpresas As List(Of Integer)) As List(Of basEmpresa)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            Dim lstNomes As New List(Of String)

            ' Builds one parameter per code, named by position. For example, {3, 7} gives "EMPRESA
            ' In (@EMPRESA0, @EMPRESA1)" with 3 and 7 bound, so no code is pasted into the SQL
            ' text. A repeated code still matches its row once.
            For intIndice As Integer = 0 To p_lstEmpresas.Count - 1
                lstNomes.Add("@EMPRESA" & intIndice)
                dicParametros.Add("@EMPRESA" & intIndice, p_lstEmpresas(intIndice))
            Next
            ' An empty list returns before querying, since "In ()" is not valid SQL.
            If lstNomes.Count = 0 Then Return New List(Of basEmpresa)

            Comando = "Select * From TBPAR Where EMPRESA In (" & String.Join(", ", lstNomes) & ") Order By EMPRESA"
            Return fnMontaRetorno(Comando, dicParametros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' One company; when it isn't registered the error "23 - ..." is raised.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer) As basEmpresa
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            Comando = "Select * From TBPAR Where EMPRESA = @EMPRESA"
            ' Takes the first row, as the register holds one row per EMPRESA. A missing company
            ' arrives as a not-found exception from the data layer.
            Return New basEmpresa(objDados.fnExecutaComando(Comando, dicParametros).Tables(0).Rows(0))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Not-found becomes the code followed by a message naming the company, so company 9
            ' gives " - Empresa 9 não cadastrada." after the code.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - Empresa " & p_intEmpresa & " não cadastrada.")
            End If
            ' Any other database error keeps its code and the data layer's message.
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The name of the company's logo file (TBPARLT.LOGOTIPO), "" when it has none.
    ''' </summary>
    Public Function fnConsultaLogotipo(p_intEmpresa As Integer) As String
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            Comando = "Select LOGOTIPO From TBPARLT Where EMPRESA = @EMPRESA"
            ' A DBNull logo becomes "" through ToString, and surrounding spaces are trimmed.
            Return objDados.fnExecutaComando(Comando, dicParametros).Tables(0).Rows(0).Item("LOGOTIPO").ToString.Trim

        Catch ex As BancoDados.ExcecaoBancoDados
            ' A company without a TBPARLT row has no logo, so it gives "" rather than an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return ""
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Shared by fnConsultaTodos and fnConsultaLista. Not-found returns the rows collected so far,
    ''' which is empty, and any other database error is raised as "code - message".
    ''' </summary>
    Private Function fnMontaRetorno(p_strComando As String, p_dicParametros As Dictionary(Of String, Object)) As List(Of basEmpresa)
        Dim objRetorno As New List(Of basEmpresa)
        Try
            For Each drwRegistro As DataRow In objDados.fnExecutaComando(p_strComando, p_dicParametros).Tables(0).Rows
                objRetorno.Add(New basEmpresa(drwRegistro))
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

End Class
