Option Strict On
Option Explicit On

Friend Class RepTbGrp_SqlServer
    Implements ITbGrp

#Region "Atributos"

    ''' <summary>
    ''' Created once in the constructor and used by every query, update and insert of this instance.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the SQL text being built; each public method starts it with a plain assignment, so
    ''' nothing from an earlier call is carried over.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Single result slot shared by all query methods and returned as-is at the end of each.
    ''' </summary>
    Private Retorno() As basTbGrp

#End Region

#Region "Métodos Construtores"

    ''' <summary>
    ''' Any failure creating BancoDados.Dados propagates out of New, so an instance is only obtained
    ''' when its data object was created.
    ''' </summary>
    Public Sub New()

        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Realiza a montagem final de uma coleção de retorno
    ''' </summary>
    ''' <param name="p_Entrada">Dados originais vindos do banco de dados</param>
    ''' <returns>Coleção com o resultado consultado</returns>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As basTbGrp()

        Dim lstRetornos As List(Of basTbGrp)

        Try
            lstRetornos = New List(Of basTbGrp)

            Dim objTbGrp As basTbGrp

            ' Reads only the first table of the DataSet. Zero rows leave the list empty, so an
            ' empty array rather than Nothing comes back. Each column is looked up by name, so a
            ' result missing any of the fourteen columns raises an error that is rethrown.
            For i = 0 To p_Entrada.Tables(0).Rows.Count - 1
                objTbGrp = New basTbGrp
                ' EMPRESA, TIPO and MPDOBEM fall back to 0 when the value is DBNull; otherwise the
                ' stored value is converted with CInt.
                objTbGrp.Empresa = CInt(IIf(Not IsDBNull(p_Entrada.Tables(0).Rows(i).Item("EMPRESA")), p_Entrada.Tables(0).Rows(i).Item("EMPRESA"), 0))
                objTbGrp.Tipo = CInt(IIf(Not IsDBNull(p_Entrada.Tables(0).Rows(i).Item("TIPO")), p_Entrada.Tables(0).Rows(i).Item("TIPO"), 0))
                ' Text columns use ToString, so a DBNull becomes an empty string rather than
                ' Nothing; a null FOTO, for example, gives Foto = "".
                objTbGrp.Codigo = p_Entrada.Tables(0).Rows(i).Item("CODIGO").ToString
                objTbGrp.Dscgrp = p_Entrada.Tables(0).Rows(i).Item("DSCGRP").ToString
                objTbGrp.Nivel = p_Entrada.Tables(0).Rows(i).Item("NIVEL").ToString
                objTbGrp.Foto = p_Entrada.Tables(0).Rows(i).Item("FOTO").ToString
                objTbGrp.Mensagem = p_Entrada.Tables(0).Rows(i).Item("MENSAGEM").ToString
                objTbGrp.Tpnivel = p_Entrada.Tables(0).Rows(i).Item("TPNIVEL").ToString
                ' STTR takes a different route: its text is compared with Nothing, which VB treats
                ' as the empty string. A DBNull or empty value therefore becomes "0" and then 0,
                ' while a non-numeric text such as "A" makes CInt throw.
                objTbGrp.Sttr = CInt(IIf(p_Entrada.Tables(0).Rows(i).Item("STTR").ToString <> Nothing, p_Entrada.Tables(0).Rows(i).Item("STTR").ToString, "0"))
                objTbGrp.Dtinc = p_Entrada.Tables(0).Rows(i).Item("DTINC").ToString
                objTbGrp.Hrinc = p_Entrada.Tables(0).Rows(i).Item("HRINC").ToString
                objTbGrp.Dtatu = p_Entrada.Tables(0).Rows(i).Item("DTATU").ToString
                objTbGrp.Hratu = p_Entrada.Tables(0).Rows(i).Item("HRATU").ToString
                objTbGrp.Mpdobem = CInt(IIf(Not IsDBNull(p_Entrada.Tables(0).Rows(i).Item("MPDOBEM")), p_Entrada.Tables(0).Rows(i).Item("MPDOBEM"), 0))
                lstRetornos.Add(objTbGrp.Clone)
            Next

        Catch ex As Exception
            Throw ex
        End Try

        ' The array is produced only after every row converted; a failure on any row aborts the
        ' call with no partial result.
        Return lstRetornos.ToArray

    End Function

    ''' <summary>
    ''' Prepara um texto para ser usado entre aspas simples no comando
    ''' </summary>
    ''' <param name="p_strValor">Texto original</param>
    ''' <returns>Texto com as aspas simples duplicadas</returns>
    Private Function fnTexto(ByVal p_strValor As String) As String

        ' Doubles every single quote so the value stays inside its quoted SQL literal; a'b becomes
        ' a''b, which SQL Server reads back as a'b.
        Return Replace(p_strValor, "'", "''")

    End Function

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Retorna os grupos cadastrados para a empresa
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As basTbGrp() Implements ITbGrp.fnConsulta01

        Try
            ' Cleared first because Retorno is a field: if the not-found branch below swallows the
            ' error, the caller gets this Nothing and not the rows of an earlier call.
            Retorno = Nothing

            Comando = "Select"
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " TIPO,"
            Comando = Comando & " CODIGO,"
            Comando = Comando & " DSCGRP,"
            Comando = Comando & " NIVEL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " TPNIVEL,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " MPDOBEM"
            Comando = Comando & " From"
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where"
            ' The integer goes in unquoted; for empresa 3 the command ends with "From TBGRP Where
            ' Empresa = 3".
            Comando = Comando & " Empresa = " & p_intEmpresa


            ' fnExecutaComando runs the SELECT, and its DataSet goes straight to fnMontaRetorno,
            ' which does all the column mapping.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found code is swallowed, so the method returns Nothing. Every other database
            ' code is rewrapped as a plain Exception whose message is "erro de banco de dados: "
            ' followed by the code and Mensagem.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("erro de banco de dados: " & CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Nothing when the lookup raised not-found, an empty array when the query returned no
        ' rows, otherwise one basTbGrp per row in the order the rows came back.
        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna os grupos da empresa de um tipo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intTipo As Integer) As basTbGrp() Implements ITbGrp.fnConsulta01

        Try
            Retorno = Nothing

            Comando = "Select"
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " TIPO,"
            Comando = Comando & " CODIGO,"
            Comando = Comando & " DSCGRP,"
            Comando = Comando & " NIVEL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " TPNIVEL,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " MPDOBEM"
            Comando = Comando & " From"
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            ' Adds the type filter; empresa 3 and tipo 2 produce "Where Empresa = 3 and Tipo = 2".
            ' The reset, error handling and return match the single-parameter overload.
            Comando = Comando & " and Tipo = " & p_intTipo

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("erro de banco de dados: " & CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna os grupos da empresa com o código informado
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                ByVal p_strCodigo As String) As basTbGrp() Implements ITbGrp.fnConsulta01

        Try
            Retorno = Nothing

            Comando = "Select"
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " TIPO,"
            Comando = Comando & " CODIGO,"
            Comando = Comando & " DSCGRP,"
            Comando = Comando & " NIVEL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " TPNIVEL,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " MPDOBEM"
            Comando = Comando & " From"
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            ' Codigo is compared as a quoted string after fnTexto; codigo 01 yields "And Codigo =
            ' '01'", so leading zeros are kept, unlike the numeric filters.
            Comando = Comando & " And Codigo = '" & fnTexto(p_strCodigo) & "'"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("erro de banco de dados: " & CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna os grupos da empresa com o tipo e o código informados
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                ByVal p_intTipo As Integer, _
                                ByVal p_strCodigo As String) As basTbGrp() Implements ITbGrp.fnConsulta01

        Try
            Retorno = Nothing

            Comando = "Select"
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " TIPO,"
            Comando = Comando & " CODIGO,"
            Comando = Comando & " DSCGRP,"
            Comando = Comando & " NIVEL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " TPNIVEL,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " MPDOBEM"
            Comando = Comando & " From"
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            Comando = Comando & " And Tipo = " & p_intTipo
            ' Empresa, Tipo and Codigo are the same three columns sbAlterar uses in its WHERE
            ' clause, so this overload finds the row an update with those values would change.
            Comando = Comando & " And Codigo = '" & fnTexto(p_strCodigo) & "'"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("erro de banco de dados: " & CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna os grupos da empresa com o tipo, o código e o tipo de nível informados
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intTipo As Integer, _
                                 ByVal p_strCodigo As String, _
                                 ByVal p_strTpnivel As String) As basTbGrp() Implements ITbGrp.fnConsulta01

        Try
            Retorno = Nothing

            Comando = "Select"
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " TIPO,"
            Comando = Comando & " CODIGO,"
            Comando = Comando & " DSCGRP,"
            Comando = Comando & " NIVEL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " TPNIVEL,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " MPDOBEM"
            Comando = Comando & " From"
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            Comando = Comando & " And Tipo = " & p_intTipo
            Comando = Comando & " And Codigo = '" & fnTexto(p_strCodigo) & "'"
            ' Adds TpNivel on top of the Empresa, Tipo and Codigo filters, so it can only return a
            ' subset of what the three-parameter overload returns for the same values.
            Comando = Comando & " And TpNivel = '" & fnTexto(p_strTpnivel) & "'"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("erro de banco de dados: " & CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Retorna os grupos da empresa com o tipo, a descrição e o tipo de nível informados
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa a ser procurada</param>
    ''' <returns>Grupos encontrados</returns>
    ''' <remarks>Se não houver ligações, retorna vazio</remarks>
    Public Function fnConsulta02(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intTipo As Integer, _
                                 ByVal p_strDscgrp As String, _
                                 ByVal p_strTpnivel As String) As basTbGrp() Implements ITbGrp.fnConsulta02

        Try
            Retorno = Nothing

            Comando = "Select"
            Comando = Comando & " EMPRESA,"
            Comando = Comando & " TIPO,"
            Comando = Comando & " CODIGO,"
            Comando = Comando & " DSCGRP,"
            Comando = Comando & " NIVEL,"
            Comando = Comando & " FOTO,"
            Comando = Comando & " MENSAGEM,"
            Comando = Comando & " TPNIVEL,"
            Comando = Comando & " STTR,"
            Comando = Comando & " DTINC,"
            Comando = Comando & " HRINC,"
            Comando = Comando & " DTATU,"
            Comando = Comando & " HRATU,"
            Comando = Comando & " MPDOBEM"
            Comando = Comando & " From"
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            Comando = Comando & " And Tipo = " & p_intTipo
            ' DscGrp is matched with equality, not LIKE, so a partial description finds nothing;
            ' both text values go through fnTexto before quoting.
            Comando = Comando & " And DscGrp = '" & fnTexto(p_strDscgrp) & "'"
            Comando = Comando & " And TpNivel = '" & fnTexto(p_strTpnivel) & "'"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("erro de banco de dados: " & CStr(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Altera um grupo existente
    ''' </summary>
    ''' <param name="p_TbGrp">Objeto contendo as alterações para o grupo</param>
    ''' <remarks>Se der qualquer falha, retorna excessão</remarks>
    Public Sub sbAlterar(ByVal p_TbGrp As basTbGrp) Implements ITbGrp.sbAlterar

        ' The UPDATE is built outside the Try, so an error while building it, such as a Nothing
        ' p_TbGrp, propagates directly without passing through the catch blocks.
        Comando = "Update TBGRP SET"
        ' EMPRESA, TIPO and CODIGO are set to the same values the WHERE clause searches by, so
        ' this method rewrites them unchanged and cannot move a group to a different key.
        Comando = Comando & " EMPRESA = " & p_TbGrp.Empresa & ","
        Comando = Comando & " TIPO = " & p_TbGrp.Tipo & ","
        Comando = Comando & " CODIGO = '" & fnTexto(p_TbGrp.Codigo) & "',"
        Comando = Comando & " DSCGRP = '" & fnTexto(p_TbGrp.Dscgrp) & "',"
        Comando = Comando & " NIVEL = '" & fnTexto(p_TbGrp.Nivel) & "',"
        Comando = Comando & " FOTO = '" & fnTexto(p_TbGrp.Foto) & "',"
        Comando = Comando & " MENSAGEM = '" & fnTexto(p_TbGrp.Mensagem) & "',"
        Comando = Comando & " TPNIVEL = '" & fnTexto(p_TbGrp.Tpnivel) & "',"
        ' STTR and MPDOBEM are integers and go in unquoted; all text columns, including the date
        ' and time strings, are quoted after fnTexto.
        Comando = Comando & " STTR = " & p_TbGrp.Sttr & ","
        Comando = Comando & " DTINC = '" & fnTexto(p_TbGrp.Dtinc) & "',"
        Comando = Comando & " HRINC = '" & fnTexto(p_TbGrp.Hrinc) & "',"
        Comando = Comando & " DTATU = '" & fnTexto(p_TbGrp.Dtatu) & "',"
        Comando = Comando & " HRATU = '" & fnTexto(p_TbGrp.Hratu) & "',"
        Comando = Comando & " MPDOBEM = " & p_TbGrp.Mpdobem & ","
        ' Drops the trailing comma left by the last SET item, so "MPDOBEM = 7," becomes "MPDOBEM =
        ' 7" and every SET line can keep the same form.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando = Comando & " Where"
        ' The row is located by the object's own Empresa, Tipo and Codigo; if no row has that key,
        ' the UPDATE matches nothing.
        Comando = Comando & " Empresa = " & p_TbGrp.Empresa
        Comando = Comando & " And Tipo = " & p_TbGrp.Tipo
        Comando = Comando & " And Codigo = '" & fnTexto(p_TbGrp.Codigo) & "'"

        Try
            ' The commit runs only after the command succeeds; if sbExecutaComando throws,
            ' sbFazCommit is skipped and the exception reaches the caller.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Insere um novo grupo
    ''' </summary>
    ''' <param name="p_TbGrp">Objeto contendo as informações para o grupo</param>
    ''' <remarks>Se der qualquer falha, retorna excessão</remarks>
    Public Sub sbInserir(ByVal p_TbGrp As basTbGrp) Implements ITbGrp.sbInserir

        ' The column list and the Values list must stay in the same order, fourteen entries each,
        ' so a new column has to be added in both places.
        Comando = "Insert Into TBGRP ("
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " TIPO,"
        Comando = Comando & " CODIGO,"
        Comando = Comando & " DSCGRP,"
        Comando = Comando & " NIVEL,"
        Comando = Comando & " FOTO,"
        Comando = Comando & " MENSAGEM,"
        Comando = Comando & " TPNIVEL,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " MPDOBEM,"
        ' Removes the comma after MPDOBEM and closes the column list, giving "... HRATU,
        ' MPDOBEM)".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando = Comando & " Values ("
        ' Values follow the same pattern as sbAlterar, with integers bare and text quoted through
        ' fnTexto; empresa 3, tipo 2 and codigo 01 start "Values (3,2,'01',".
        Comando = Comando & p_TbGrp.Empresa & ","
        Comando = Comando & p_TbGrp.Tipo & ","
        Comando = Comando & "'" & fnTexto(p_TbGrp.Codigo) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Dscgrp) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Nivel) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Foto) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Mensagem) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Tpnivel) & "',"
        Comando = Comando & p_TbGrp.Sttr & ","
        Comando = Comando & "'" & fnTexto(p_TbGrp.Dtinc) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Hrinc) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Dtatu) & "',"
        Comando = Comando & "'" & fnTexto(p_TbGrp.Hratu) & "',"
        Comando = Comando & p_TbGrp.Mpdobem & ","
        ' Applies the same trailing-comma trim to the Values list, so "...,7," ends as "...,7)".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            ' Executes and then commits, as in sbAlterar; any database error raised by
            ' sbExecutaComando skips the commit and reaches the caller.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
