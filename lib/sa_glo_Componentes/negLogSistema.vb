' Each public routine wraps its data in a DADOS element and hands it, with company, user, event
' code and record key, to sbGravar. sbGravar inserts one row into SATB_GLO_LOG_SISTEMA through its
' own Dados object, then commits. An inclusion writes only the DEPOIS group, an exclusion only
' ANTES, and an alteration writes both, ANTES first. The DATA and HORA columns come from the clock
' at insert time. Only the list-based alteration overload fills ROTINA; every other routine passes
' Nothing.
Imports BancoDados

''' <summary>
''' Log das inclusões, alterações, exclusões e liberações feitas pelos usuários: uma linha em
''' SATB_GLO_LOG_SISTEMA com o código do evento (SATB_GLO_LOG_CODIGOS), a chave do registro e os
''' dados em XML (&lt;DADOS&gt;&lt;ANTES&gt;/&lt;DEPOIS&gt; com um elemento por campo).
''' </summary>
Public Module negLogSistema

    Public Sub sbGravarLogInclusao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intCodigo As Integer,
                                   ByVal p_strChave As String, ByVal p_dtDepois As DataTable, Optional ByVal p_strUsuarioLiberacao As String = "")
        ' Only the DEPOIS group is written, built from the first row of p_dtDepois.
        sbGravar(p_intEmpresa, p_strUsuario, p_intCodigo, p_strChave, Nothing, <DADOS><%= fnCampos("DEPOIS", p_dtDepois) %></DADOS>, p_strUsuarioLiberacao)
    End Sub

    Public Sub sbGravarLogExclusao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intCodigo As Integer,
                                   ByVal p_strChave As String, ByVal p_dtAntes As DataTable, Optional ByVal p_strUsuarioLiberacao As String = "")
        sbGravar(p_intEmpresa, p_strUsuario, p_intCodigo, p_strChave, Nothing, <DADOS><%= fnCampos("ANTES", p_dtAntes) %></DADOS>, p_strUsuarioLiberacao)
    End Sub

    Public Sub sbGravarLogAlteracao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intCodigo As Integer,
                                    ByVal p_strChave As String, ByVal p_dtAntes As DataTable, ByVal p_dtDepois As DataTable,
                                    Optional ByVal p_strUsuarioLiberacao As String = "")
        ' Each table contributes only its first row, and each group keeps its own column order, so
        ' the two groups need not list the same fields.
        sbGravar(p_intEmpresa, p_strUsuario, p_intCodigo, p_strChave, Nothing,
                 <DADOS><%= fnCampos("ANTES", p_dtAntes) %><%= fnCampos("DEPOIS", p_dtDepois) %></DADOS>, p_strUsuarioLiberacao)
    End Sub

    Public Sub sbGravarLogAlteracao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intCodigo As Integer,
                                    ByVal p_strChave As String, ByVal p_strRotina As String,
                                    ByVal p_lstAntes As List(Of clsDadosAlteracao), ByVal p_lstDepois As List(Of clsDadosAlteracao),
                                    Optional ByVal p_strUsuarioLiberacao As String = "")
        ' Items become CAMPO elements in list order; unlike the DataTable overload there is no
        ' check for Nothing, so both lists must be supplied.
        sbGravar(p_intEmpresa, p_strUsuario, p_intCodigo, p_strChave, p_strRotina,
                 <DADOS><%= fnCampos("ANTES", p_lstAntes) %><%= fnCampos("DEPOIS", p_lstDepois) %></DADOS>, p_strUsuarioLiberacao)
    End Sub

    ''' <summary>Liberação dada por outro usuário (por exemplo um supervisor autorizando um desconto).</summary>
    Public Sub sbGravarLogLiberacao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intCodigo As Integer,
                                    ByVal p_strChave As String, ByVal p_strDescricao As String, ByVal p_strValor As String,
                                    ByVal p_strUsuarioLiberacao As String)
        ' Values embedded in the XML literal are escaped by LINQ to XML, so any text is stored
        ' safely inside DESCRICAO and VALOR.
        sbGravar(p_intEmpresa, p_strUsuario, p_intCodigo, p_strChave, Nothing,
                 <DADOS><DESCRICAO><%= p_strDescricao %></DESCRICAO><VALOR><%= p_strValor %></VALOR></DADOS>, p_strUsuarioLiberacao)
    End Sub

    ''' <summary>
    ''' A Nothing or empty table yields an empty group such as &lt;ANTES /&gt;. Otherwise each
    ''' column becomes &lt;CAMPO NOME="column"&gt;text&lt;/CAMPO&gt; taken from row 0 only. A DBNull
    ''' value gives empty text, and numbers are written in the current culture's format.
    ''' </summary>
    Private Function fnCampos(ByVal p_strGrupo As String, ByVal p_dtDados As DataTable) As XElement
        Dim xmlGrupo As New XElement(p_strGrupo)
        If p_dtDados IsNot Nothing AndAlso p_dtDados.Rows.Count > 0 Then
            For Each objColuna As DataColumn In p_dtDados.Columns
                xmlGrupo.Add(New XElement("CAMPO", New XAttribute("NOME", objColuna.ColumnName), p_dtDados.Rows(0)(objColuna).ToString))
            Next
        End If
        Return xmlGrupo
    End Function

    Private Function fnCampos(ByVal p_strGrupo As String, ByVal p_lstDados As List(Of clsDadosAlteracao)) As XElement
        ' A Nothing Valor becomes "", so the CAMPO element is still written, just with empty
        ' content.
        Return New XElement(p_strGrupo, From objDado In p_lstDados Select New XElement("CAMPO", New XAttribute("NOME", objDado.Campo), If(objDado.Valor, "")))
    End Function

    Private Sub sbGravar(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intCodigo As Integer, ByVal p_strChave As String,
                         ByVal p_strRotina As String, ByVal p_xmlDados As XElement, ByVal p_strUsuarioLiberacao As String)
        Dim objDados As New Dados
        Try
            ' DADOS is stored as one unindented line. HORA is HHmmss, so 14:05:09 is stored as
            ' "140509", matching the yyyyMMdd/HHmmss convention of the other date columns.
            objDados.sbExecutaComando("INSERT INTO SATB_GLO_LOG_SISTEMA (EMPRESA, CODIGO, ROTINA, CHAVE, DADOS, DATA, HORA, USUARIOLIBERACAO, USUARIO)" &
                                      " VALUES (@EMPRESA, @CODIGO, @ROTINA, @CHAVE, @DADOS, @DATA, @HORA, @USUARIOLIBERACAO, @USUARIO)",
                                      New Dictionary(Of String, Object) From {
                                          {"@EMPRESA", p_intEmpresa}, {"@CODIGO", p_intCodigo}, {"@ROTINA", p_strRotina},
                                          {"@CHAVE", p_strChave}, {"@DADOS", p_xmlDados.ToString(SaveOptions.DisableFormatting)},
                                          {"@DATA", Format(Now, "yyyyMMdd")}, {"@HORA", Format(Now, "HHmmss")},
                                          {"@USUARIOLIBERACAO", p_strUsuarioLiberacao}, {"@USUARIO", p_strUsuario}})
            ' The insert is kept only once sbFazCommit runs; any failure before that goes to the
            ' rollback.
            objDados.sbFazCommit()
        Catch ex As Exception
            objDados.sbFazRollback()
            ' The exception is rethrown, so a failed log write reaches the caller instead of being
            ' ignored.
            Throw ex
        Finally
            ' The connection is closed on every path, whether the insert succeeded or failed.
            objDados.sbFechaBanco()
        End Try
    End Sub

End Module
