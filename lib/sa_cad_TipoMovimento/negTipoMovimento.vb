Imports BancoDados

''' <summary>
''' Movement types of a company (table TBPNF) and the screen where the user picks one.
''' </summary>
Public Class negTipoMovimento

    Private ReadOnly intEmpresa As Integer
    Private ReadOnly strUsuario As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
    End Sub

    ''' <summary>On a given server: the lookups still go through the configured connection.</summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Me.New(p_intEmpresa, p_strUsuario)
    End Sub

    ''' <summary>Each lookup opens and closes its own connection, so there is nothing to release.</summary>
    Public Sub Dispose()
    End Sub

    ''' <summary>
    ''' The company's movement types: entry types (FLGES other than "2") when p_blnEntrada, exit types
    ''' (FLGES "2") when p_blnSaida; all of them when both or neither are asked. Ordered by code.
    ''' </summary>
    Public Function fnConsultaCaptura(ByVal p_blnEntrada As Boolean, ByVal p_blnSaida As Boolean) As List(Of basTipoMovimento)
        Dim strFiltro As String = ""
        If p_blnEntrada And Not p_blnSaida Then strFiltro = " and isnull(FLGES,'') <> '2'"
        If p_blnSaida And Not p_blnEntrada Then strFiltro = " and FLGES = '2'"
        Return fnConsulta(strFiltro & " Order by CODIGO", New Dictionary(Of String, Object) From {{"@Empresa", intEmpresa}})
    End Function

    ''' <summary>
    ''' The company's movement types with the code (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String) As List(Of basTipoMovimento)
        Return fnConsulta(" and CODIGO = @Codigo", New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}, {"@Codigo", p_strCodigo.Trim}})
    End Function

    ''' <summary>
    ''' The company's movement type with the code and the CFOPs tied to it (active rows of SATBGLD_REL_TPMOV_CFOP) and its active observations (TBOBS), or
    ''' Nothing when there is no such type.
    ''' </summary>
    Public Function fnConsultaTipoMovimentoExtendido(ByVal p_intEmpresa As Integer, ByVal p_intTpmov As Integer) As basTipoMovimentoExtendido
        Dim objTipo As basTipoMovimento = fnConsulta01(p_intEmpresa, p_intTpmov.ToString).FirstOrDefault
        If objTipo Is Nothing Then Return Nothing
        Dim objRetorno As New basTipoMovimentoExtendido(objTipo)
        Dim objDados As New Dados()
        Try
            For Each objLinha As DataRow In objDados.fnExecutaComando("Select CFOP From SATBGLD_REL_TPMOV_CFOP Where EMPRESA = @Empresa And TPMOV = @Tpmov And IsNull(STATUS, 0) = 0",
                                                                       New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}, {"@Tpmov", p_intTpmov}}).Tables(0).Rows
                objRetorno.CFOP.Add(New basTipoMovimentoCFOP With {.Cfop = CInt(objLinha("CFOP"))})
            Next
        Catch ex As ExcecaoBancoDados
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw
        End Try
        Try
            For Each objLinha As DataRow In objDados.fnExecutaComando("Select OBS From TBOBS Where EMPRESA = @Empresa And TPMOV = @Tpmov And IsNull(STATUS, 0) = 0 Order By CODIGO",
                                                                       New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}, {"@Tpmov", p_intTpmov.ToString}}).Tables(0).Rows
                objRetorno.Observacoes.Add(New basTipoMovimentoObservacao With {.Obs = objLinha("OBS").ToString})
            Next
        Catch ex As ExcecaoBancoDados
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw
        Finally
            objDados.sbFechaBanco()
        End Try
        Return objRetorno
    End Function

    ''' <summary>
    ''' The company's return movement types (DEVOLUCAO "SIM") for returning an exit (a sale) when p_blnSaida: entry types,
    ''' the goods coming back in; for returning an entry (a purchase) otherwise: exit types (FLGES "2"). Ordered by code.
    ''' </summary>
    Public Function fnConsultaDevolucao(ByVal p_intEmpresa As Integer, ByVal p_blnSaida As Boolean) As List(Of basTipoMovimento)
        Return fnConsulta(" and DEVOLUCAO = 'SIM' and " & If(p_blnSaida, "isnull(FLGES,'') <> '2'", "FLGES = '2'") & " Order by CODIGO",
                          New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}})
    End Function

    ''' <summary>
    ''' Opens the picking screen over the company's return types (those returning an exit when p_blnSaida); returns the type chosen,
    ''' or Nothing when the user leaves without choosing.
    ''' </summary>
    Public Shared Function fnAbreTelaCapturaDevolucao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnSaida As Boolean) As basTipoMovimento
        Using frmTela As sa_glo_Componentes.frmCapturaLista = fnTelaCaptura(New negTipoMovimento(p_intEmpresa, p_strUsuario).fnConsultaDevolucao(p_intEmpresa, p_blnSaida))
            If frmTela.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return CType(frmTela.ItemSelecionado, basTipoMovimento)
        End Using
    End Function

    ''' <summary>The TBPNF rows of @Empresa that the rest of the WHERE clause (p_strFiltro) keeps.</summary>
    ''' <summary>The CFOPs tied to the company's movement type, as text; empty when there is none.</summary>
    Public Function fnConsultaCFOPRelacionados(ByVal p_intEmpresa As Integer, ByVal p_intTpmov As Integer) As List(Of String)
        Dim objTipo As basTipoMovimentoExtendido = fnConsultaTipoMovimentoExtendido(p_intEmpresa, p_intTpmov)
        If objTipo Is Nothing Then Return New List(Of String)
        Return objTipo.CFOP.Select(Function(c) c.Cfop.ToString).ToList
    End Function

    Private Function fnConsulta(ByVal p_strFiltro As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basTipoMovimento)
        Dim lstRetorno As New List(Of basTipoMovimento)
        Dim objDados As New Dados()
        Try
            Dim strComando As String = "Select CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM, IsNull(CODORIGEM, 0) As CODORIGEM From TBPNF Where EMPRESA = @Empresa" & p_strFiltro
            Dim dstConsulta As DataSet = objDados.fnExecutaComando(strComando, p_dicParametros)
            For Each objLinha As DataRow In dstConsulta.Tables(0).Rows
                lstRetorno.Add(New basTipoMovimento With {.Codigo = objLinha("CODIGO").ToString.Trim,
                                                          .Flges = objLinha("FLGES").ToString.Trim,
                                                          .Nfemiss = objLinha("NFEMISS").ToString.Trim,
                                                          .Tipodoc = objLinha("TIPODOC").ToString.Trim,
                                                          .Emite = objLinha("EMITE").ToString.Trim,
                                                          .Flgdup = objLinha("FLGDUP").ToString.Trim,
                                                          .Flgfc = objLinha("FLGFC").ToString.Trim,
                                                          .Recemiss = objLinha("RECEMISS").ToString.Trim,
                                                          .Tipopedido = objLinha("TIPOPEDIDO").ToString.Trim,
                                                          .Tpsercom = objLinha("TPSERCOM").ToString.Trim,
                                                          .Codorigem = objLinha("CODORIGEM").ToString.Trim})
            Next
        Catch ex As ExcecaoBancoDados
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw
        Finally
            objDados.sbFechaBanco()
        End Try
        Return lstRetorno
    End Function

    ''' <summary>
    ''' Opens the picking screen over the company's entry and/or exit types; returns the type chosen, or
    ''' Nothing when the user leaves without choosing.
    ''' </summary>
    Public Shared Function fnAbreTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String,
                                             ByVal p_blnEntrada As Boolean, ByVal p_blnSaida As Boolean) As basTipoMovimento
        Try
            Dim lstTipos As List(Of basTipoMovimento) = New negTipoMovimento(p_intEmpresa, p_strUsuario).fnConsultaCaptura(p_blnEntrada, p_blnSaida)
            Using frmTela As sa_glo_Componentes.frmCapturaLista = fnTelaCaptura(lstTipos)
                If frmTela.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return CType(frmTela.ItemSelecionado, basTipoMovimento)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The picking screen over the company's exit types (entry types when p_blnEntrada) of one kind: "Serviço" keeps the
    ''' service types (TPSERCOM "1"), any other kind the trade types ("2"). Nothing when the user leaves without choosing.
    ''' </summary>
    Public Shared Function fnAbreTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String,
                                             ByVal p_strTipo As String, ByVal p_blnEntrada As Boolean) As basTipoMovimento
        Dim strTpsercom As String = If(p_strTipo = "Serviço", "1", "2")
        Using frmTela As sa_glo_Componentes.frmCapturaLista = fnTelaCaptura(New negTipoMovimento(p_intEmpresa, p_strUsuario).fnConsultaCaptura(p_blnEntrada, Not p_blnEntrada).FindAll(Function(t) t.Tpsercom = strTpsercom))
            If frmTela.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return CType(frmTela.ItemSelecionado, basTipoMovimento)
        End Using
    End Function

    ''' <summary>The picking screen with several rows selectable; returns the types chosen, an empty list when the user leaves.</summary>
    Public Shared Function fnAbreTelaCapturaMultipla(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String,
                                                     ByVal p_blnEntrada As Boolean, ByVal p_blnSaida As Boolean) As List(Of basTipoMovimento)
        Try
            Dim lstTipos As List(Of basTipoMovimento) = New negTipoMovimento(p_intEmpresa, p_strUsuario).fnConsultaCaptura(p_blnEntrada, p_blnSaida)
            Using frmTela As sa_glo_Componentes.frmCapturaLista = fnTelaCaptura(lstTipos)
                frmTela.MultiplaSelecao = True
                If frmTela.ShowDialog() <> DialogResult.OK Then Return New List(Of basTipoMovimento)
                Return frmTela.ItensSelecionados.Cast(Of basTipoMovimento).ToList
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The columns of the screen where the user picks movement types (double click, Enter or OK).</summary>
    Friend Shared Function fnColunasCaptura() As DataGridViewColumn()
        Return {sa_glo_Componentes.frmCapturaLista.fnColuna("Código", "Codigo"), sa_glo_Componentes.frmCapturaLista.fnColuna("E/S", "Flges"),
                sa_glo_Componentes.frmCapturaLista.fnColuna("Modelo", "Nfemiss"), sa_glo_Componentes.frmCapturaLista.fnColuna("Tipo Doc.", "Tipodoc")}
    End Function

    Private Shared Function fnTelaCaptura(ByVal p_lstTipos As List(Of basTipoMovimento)) As sa_glo_Componentes.frmCapturaLista
        Return New sa_glo_Componentes.frmCapturaLista("Tipos de Movimento", p_lstTipos, fnColunasCaptura)
    End Function

End Class
