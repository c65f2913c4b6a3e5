''' <summary>
''' The purchase orders on SQL Server (TBPEC).
''' </summary>
Public Class repPec_SqlServer
    Implements IPec

    ''' <summary>
    ''' Key columns for sbAlterar: the update finds the TBPEC row by company and order number.
    ''' </summary>
    Private Shared ReadOnly Chave() As String = {"Empresa", "Numped"}

    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intNumped As Integer) As clsPec() Implements IPec.fnConsulta01
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}, {"@Numped", p_intNumped}}
        Return fnConsulta(Of clsPec)("SELECT * FROM TBPEC WHERE EMPRESA = @Empresa AND NUMPED = @Numped", dicParametros, clsPec.Colunas)
    End Function

    ''' <summary>The supplier's orders placed between the dates (yyyyMMdd) in one of the statuses ('2','3').</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strStatus As String, ByVal p_strCodfor As String) As clsPec() Implements IPec.fnConsulta01
        ' Passes empty order-number bounds, which turns off the number filter in the overload
        ' below.
        Return fnConsulta01(p_intEmpresa, p_strDataInicial, p_strDataFinal, "", "", p_strStatus, p_strCodfor)
    End Function

    ''' <summary>The same, between two order numbers when they are given.</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strNumpedInicial As String, ByVal p_strNumpedFinal As String, ByVal p_strStatus As String, ByVal p_strCodfor As String) As clsPec() Implements IPec.fnConsulta01
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}, {"@DataInicial", p_strDataInicial}, {"@DataFinal", p_strDataFinal}}
        Dim strSql As String = "SELECT * FROM TBPEC WHERE EMPRESA = @Empresa AND DATAPED BETWEEN @DataInicial AND @DataFinal"
        ' Splits the status list and strips spaces and single quotes, so "'2','3'" and "2, 3" both
        ' give the values 2 and 3, each sent as its own parameter @Status0, @Status1.
        Dim strStatus() As String = p_strStatus.Split(","c).Select(Function(s) s.Trim.Trim("'"c)).ToArray
        For intIndice As Integer = 0 To strStatus.Length - 1
            dicParametros.Add("@Status" & intIndice, strStatus(intIndice))
        Next
        ' The IN list is built from parameter names, never from the values; an empty p_strStatus
        ' still splits into one empty value, so the list always has at least one entry.
        strSql &= " AND STATUS IN (" & String.Join(", ", dicParametros.Keys.Where(Function(k) k.StartsWith("@Status"))) & ")"
        If p_strCodfor.Trim <> "" Then
            strSql &= " AND CODFOR = @Codfor"
            ' CInt throws on a non-numeric supplier code before any query runs.
            dicParametros.Add("@Codfor", CInt(p_strCodfor))
        End If
        If p_strNumpedInicial.Trim <> "" Then
            strSql &= " AND NUMPED BETWEEN @NumpedInicial AND @NumpedFinal"
            dicParametros.Add("@NumpedInicial", CInt(p_strNumpedInicial))
            ' With only a starting number the range narrows to that one order; e.g. start "15" and
            ' a blank end give NUMPED BETWEEN 15 AND 15.
            dicParametros.Add("@NumpedFinal", CInt(If(p_strNumpedFinal.Trim = "", p_strNumpedInicial, p_strNumpedFinal)))
        End If
        Return fnConsulta(Of clsPec)(strSql & " ORDER BY NUMPED", dicParametros, clsPec.Colunas)
    End Function

    ''' <summary>The company's order with the highest number, Nothing when it has none.</summary>
    Public Function fnConsultaUltimo(ByVal p_intEmpresa As Integer) As clsPec Implements IPec.fnConsultaUltimo
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@Empresa", p_intEmpresa}}
        Dim objPedidos() As clsPec = fnConsulta(Of clsPec)("SELECT TOP 1 * FROM TBPEC WHERE EMPRESA = @Empresa ORDER BY NUMPED DESC", dicParametros, clsPec.Colunas)
        ' A Nothing result is passed on; otherwise TOP 1 with descending NUMPED leaves the
        ' highest-numbered order as the first row.
        If objPedidos Is Nothing Then Return Nothing
        Return objPedidos(0)
    End Function

    Public Sub sbInserir(ByVal p_objPec As clsPec) Implements IPec.sbInserir
        repPedidoCompra.sbInserir("TBPEC", p_objPec, clsPec.Colunas)
    End Sub

    Public Sub sbAlterar(ByVal p_objPec As clsPec) Implements IPec.sbAlterar
        repPedidoCompra.sbAlterar("TBPEC", p_objPec, clsPec.Colunas, Chave)
    End Sub

End Class
