''' <summary>
''' SQL Server repository of the stock localities (SATBEST_LOCALIDADE joined to its stock SATBEST_ESTOQUE for the
''' company) and of the quantities held at them (SATBEST_LOCALIDADE_MATERIAL).
''' </summary>
Friend Class repLocalidade_SqlServer

    Private objDados As BancoDados.Dados
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Through the connection of the id (shared with the caller's other objects of that id).</summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose()
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub sbBegin()
        objDados.sbFazBegin()
    End Sub

    Public Sub sbCommit()
        objDados.sbFazCommit()
    End Sub

    Public Sub sbRollBack()
        objDados.sbFazRollback()
    End Sub

    ''' <summary>
    ''' The company's localities matching the filter (ID or CODIGO; all when p_strFiltro is ""), in code order.
    ''' </summary>
    Public Function fnConsulta(p_intEmpresa As Integer, p_strFiltro As String, p_objValor As Object) As List(Of basLocalidade)
        Dim objRetorno As New List(Of basLocalidade)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            Comando = "Select L.ID, L.IDESTOQUE, L.CODIGO, L.DESCRICAO From SATBEST_LOCALIDADE L"
            Comando &= " Inner Join SATBEST_ESTOQUE E On E.ID = L.IDESTOQUE"
            Comando &= " Where E.EMPRESA = @EMPRESA"
            If p_strFiltro <> "" Then
                dicParametros.Add("@VALOR", p_objValor)
                Comando &= " And L." & p_strFiltro & " = @VALOR"
            End If
            Comando &= " Order By L.CODIGO"
            For Each drwRegistro As DataRow In objDados.fnExecutaComando(Comando, dicParametros).Tables(0).Rows
                objRetorno.Add(New basLocalidade(drwRegistro))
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

    ''' <summary>
    ''' Adds p_dblQuantidade (negative to take out) to the quantity of the code at the locality (TIPO 'MAT' for an
    ''' item code, 'LOTE' for a lot id); the row is created when the locality doesn't hold the code yet.
    ''' </summary>
    Public Sub sbAtualizarQuantidade(p_intIdLocalidade As Integer, p_strCodigo As String, p_strTipo As String, p_dblQuantidade As Double)
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@IDLOCALIDADE", p_intIdLocalidade)
        dicParametros.Add("@CODIGO", p_strCodigo)
        dicParametros.Add("@TIPO", p_strTipo)
        dicParametros.Add("@QUANTIDADE", p_dblQuantidade)
        Try
            Comando = "Update SATBEST_LOCALIDADE_MATERIAL Set QUANTIDADE = QUANTIDADE + @QUANTIDADE"
            Comando &= " Where IDLOCALIDADE = @IDLOCALIDADE And CODIGO = @CODIGO And TIPO = @TIPO"
            objDados.sbExecutaComando(Comando, dicParametros)
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
            Comando = "Insert Into SATBEST_LOCALIDADE_MATERIAL (IDLOCALIDADE, CODIGO, QUANTIDADE, TIPO)"
            Comando &= " Values (@IDLOCALIDADE, @CODIGO, @QUANTIDADE, @TIPO)"
            objDados.sbExecutaComando(Comando, dicParametros)
        End Try
    End Sub

    ''' <summary>
    ''' The id of the company's material lot (SATBGLD_MATLOTE) of the item with the series, and the lot number when
    ''' one is given; raises "23 - ..." when there is none.
    ''' </summary>
    Public Function fnConsultarIdLote(p_intEmpresa As Integer, p_strCodItem As String, p_strNumLote As String, p_strSerie As String) As String
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@CODITEM", p_strCodItem)
            dicParametros.Add("@SERIE", p_strSerie)
            Comando = "Select ID From SATBGLD_MATLOTE Where EMPRESA = @EMPRESA And CODITEM = @CODITEM And SERIE = @SERIE"
            If p_strNumLote <> "" Then
                dicParametros.Add("@NUMLOTE", p_strNumLote)
                Comando &= " And NUMLOTE = @NUMLOTE"
            End If
            Return CStr(objDados.fnExecutaComando(Comando, dicParametros).Tables(0).Rows(0)("ID"))
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(ex.Codigo) & " - " & If(ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado,
                                "Lote do item " & p_strCodItem & " série " & p_strSerie & " não cadastrado.", ex.Mensagem))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
