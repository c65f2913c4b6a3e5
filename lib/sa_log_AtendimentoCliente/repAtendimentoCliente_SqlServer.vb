' Reads and writes the sales orders for negAtendimentoCliente and negAtendimentoClienteItem
' through one BancoDados.Dados object created with the repository. Every write goes through
' sbExecuta, which commits after its single statement, or rolls back and rethrows, so each call is
' its own transaction. Column names come from fixed arrays, and each value is read by reflection
' from the property of the same name, so the SQL text holds only column names and parameter
' markers.
Imports Configuracao

''' <summary>
''' SQL Server repository of the sales orders, tables TBPEV (header) and TBPEVIT (items). The values go as parameters.
''' </summary>
Friend Class repAtendimentoCliente_SqlServer

    ''' <summary>
    ''' Created in New and shared by every method of this repository.
    ''' </summary>
    Private objDados As BancoDados.Dados

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The company's next order number (1 when it has none).
    ''' </summary>
    Public Function fnConsultaProximoCod(p_intEmpresa As Integer) As Integer
        Try
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}
            ' Max over no rows still returns one row, holding NULL. A company's first order
            ' therefore gets 0 + 1 = 1, and one whose highest NUMPED is 7 gets 8.
            Dim objMaximo As Object = objDados.fnExecutaComando("Select Max(NUMPED) As NUMPED From TBPEV Where EMPRESA = @EMPRESA", dicParametros).Tables(0).Rows(0)("NUMPED")
            Return If(IsDBNull(objMaximo), 0, CInt(objMaximo)) + 1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the header (p_blnInserir True: a new row; False: the row with its EMPRESA and NUMPED) and commits.
    ''' </summary>
    Public Sub sbGravar(p_objAtendimento As basAtendimentoCliente, p_blnInserir As Boolean)
        ' EMPRESA and NUMPED identify the row, so they are kept out of this list. On insert they
        ' are put in front of it; on update they appear only in the WHERE.
        Dim lstColunas As String() = {"CODCLI", "NOMECLI", "CODVENDEDOR", "TPMOV", "NATOPER", "VALPED", "VALPRODUTO", "TOTITENS",
                                      "DATAPED", "HORAPED", "DTVAL", "DATASAI", "USUARIO", "RESFRETE", "TPTRANS", "STATUS", "OBS",
                                      "CODCIDADE", "SIMPLES", "CIDADE", "UF", "PAIS", "ENDERECO", "CEP", "BAIRRO"}
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            For Each strColuna As String In lstColunas.Concat({"EMPRESA", "NUMPED"})
                ' The property is found by the column name, ignoring case, so "CODCLI" finds
                ' Codcli. A column with no matching property makes GetProperty return Nothing, and
                ' the GetValue call on it fails.
                dicParametros.Add("@" & strColuna, GetType(basAtendimentoCliente).GetProperty(strColuna, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(p_objAtendimento))
            Next
            If p_blnInserir Then
                ' The leading "@" plus the ", @" separator puts a marker before each name. With
                ' only CODCLI listed, this gives "Insert Into TBPEV (EMPRESA, NUMPED, CODCLI)
                ' Values (@EMPRESA, @NUMPED, @CODCLI)".
                sbExecuta("Insert Into TBPEV (EMPRESA, NUMPED, " & String.Join(", ", lstColunas) & ") Values (@EMPRESA, @NUMPED, @" &
                          String.Join(", @", lstColunas) & ")", dicParametros)
            Else
                ' Each column becomes "COL = @COL", for example "CODCLI = @CODCLI, NOMECLI =
                ' @NOMECLI".
                sbExecuta("Update TBPEV Set " & String.Join(", ", lstColunas.Select(Function(c) c & " = @" & c)) &
                          " Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", dicParametros)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one item and commits.
    ''' </summary>
    Public Sub sbInserirItem(p_objItem As basAtendimentoClienteItem)
        ' An item is only ever inserted here, so its key columns EMPRESA, NUMPED and ITEM are part
        ' of the list itself.
        Dim lstColunas As String() = {"EMPRESA", "NUMPED", "ITEM", "CODMAT", "CODMAT2", "DSCMAT", "UNDMAT", "GRPMAT", "QTDMAT", "VALUNIT",
                                      "VALITEM", "VALDESC", "VALTOTAL", "PERCICMS", "SITTRIB", "CODSITTRIB", "NATOPER", "PRECOVENDA",
                                      "STATUS", "STSCONF", "OBSCONF"}
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            For Each strColuna As String In lstColunas
                dicParametros.Add("@" & strColuna, GetType(basAtendimentoClienteItem).GetProperty(strColuna, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(p_objItem))
            Next
            sbExecuta("Insert Into TBPEVIT (" & String.Join(", ", lstColunas) & ") Values (@" & String.Join(", @", lstColunas) & ")", dicParametros)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs an UPDATE/DELETE of the order p_intNumped of the company (values @EMPRESA and @NUMPED, plus p_objValor as
    ''' @VALOR when given) and commits; one that finds no row does nothing.
    ''' </summary>
    Public Sub sbAtualizar(p_strComando As String, p_intEmpresa As Integer, p_intNumped As Integer, Optional p_objValor As Object = Nothing)
        Try
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMPED", p_intNumped}}
            ' @VALOR is added only for a non-Nothing value. A command that uses @VALOR must
            ' therefore be given one.
            If p_objValor IsNot Nothing Then dicParametros.Add("@VALOR", p_objValor)
            sbExecuta(p_strComando, dicParametros)
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbExecuta(p_strComando As String, p_dicParametros As Dictionary(Of String, Object))
        Try
            objDados.sbExecutaComando(p_strComando, p_dicParametros)
            ' The commit follows each statement. The two updates of sbPedidoConferido are
            ' therefore committed separately, and the first one stays if the second fails.
            objDados.sbFazCommit()
        Catch ex As Exception
            ' Uncommitted work is undone before the exception goes back to the caller.
            objDados.sbFazRollback()
            Throw ex
        End Try
    End Sub

End Class
