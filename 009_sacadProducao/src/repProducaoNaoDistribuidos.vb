' Reads and writes rows of SATBCAD_PRODUCAO_NAODISTRIBUIDOS on SQL Server by building SQL text
' from the arguments and handing it to a BancoDados Dados object. The three query overloads differ
' only in their Where filters, and all of them pass the returned DataSet through fnMontaRetorno to
' get typed objects. Inserts, updates and deletes execute the command and then commit on the same
' Dados instance. The command text and the last query result live in instance fields that every
' method overwrites, so calls on one instance must not overlap. The MySql and Oracle classes only
' throw when constructed.
Imports BancoDados

#Region " SqlServer "
Friend Class repProducaoNaoDistribuidos_SqlServer
    Implements IProducaoNaoDistribuidos

    ''' <summary>
    ''' Created once in the constructor and reused by every method; each write commits through this
    ''' same object right after executing.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' A field rather than a local: every method starts it with a plain assignment, so text left by
    ''' the previous call is discarded.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the result of the most recent query until the next query replaces it.
    ''' </summary>
    Private Retorno As List(Of basProducaoNaoDistribuidos)

    Public Sub New()
        ' If Dados cannot be created the exception propagates and no repository instance exists.
        Try
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region " Metodos de Consultas "
    ''' <summary>
    ''' Filters by all three integer keys, which are concatenated as digits; for example 1, 5, 2
    ''' gives "Where Empresa = 1 And IdLote = 5 And IdPeriferico = 2".
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, ByVal p_intIdperiferico As Integer) As List(Of basProducaoNaoDistribuidos) Implements IProducaoNaoDistribuidos.fnConsulta01

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIALIZA"
        Comando += " From"
        Comando += " SATBCAD_PRODUCAO_NAODISTRIBUIDOS"

        Comando += " Where"

        Comando += " Empresa = " & p_intEmpresa
        Comando += " And IdLote = " & p_intIdlote
        Comando += " And IdPeriferico = " & p_intIdperiferico

        Try

            ' fnMontaRetorno turns the first table of the DataSet into one object per row.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados
            ' RegistroNaoEncontrado means the query found no rows. It becomes an empty list so callers
            ' never receive Nothing. Any other database code is rethrown as "code - message".
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoNaoDistribuidos)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Leaves out the device filter, so this returns every device row of the batch.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) As List(Of basProducaoNaoDistribuidos) Implements IProducaoNaoDistribuidos.fnConsulta01

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIALIZA"
        Comando += " From"
        Comando += " SATBCAD_PRODUCAO_NAODISTRIBUIDOS"

        Comando += " Where"

        Comando += " Empresa = " & p_intEmpresa
        Comando += " And IdLote = " & p_intIdlote

        Try

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados
            ' Same no-rows rule as the three-key overload: an empty list instead of an error.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoNaoDistribuidos)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Selected over the batch overload when the second argument is typed String, even if its text
    ''' looks numeric.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodmat As String) As List(Of basProducaoNaoDistribuidos) Implements IProducaoNaoDistribuidos.fnConsulta01

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIALIZA"
        Comando += " From"
        Comando += " SATBCAD_PRODUCAO_NAODISTRIBUIDOS"

        Comando += " Where"

        Comando += " Empresa = " & p_intEmpresa
        ' Each quote is doubled so the value stays inside the literal; for example AB'1 becomes
        ' 'AB''1'.
        Comando += " And CodMat = '" & Replace(p_strCodmat, "'", "''") & "'"

        Try

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProducaoNaoDistribuidos)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

#End Region

#Region " Metodos de Manutenções "
    ''' <summary>
    ''' SET also writes the three key columns with the same values used in the Where clause, so the
    ''' matched row keeps its keys.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_ProducaoNaoDistribuidos As basProducaoNaoDistribuidos) Implements IProducaoNaoDistribuidos.sbAlterar

        Comando = "Update SATBCAD_PRODUCAO_NAODISTRIBUIDOS SET"

        Comando += " EMPRESA = " & p_ProducaoNaoDistribuidos.Empresa & ","
        Comando += " IDLOTE = " & p_ProducaoNaoDistribuidos.Idlote & ","
        Comando += " IDPERIFERICO = " & p_ProducaoNaoDistribuidos.Idperiferico & ","
        Comando += " CODMAT = '" & Replace(p_ProducaoNaoDistribuidos.Codmat, "'", "''") & "',"
        Comando += " DESCRICAO = '" & Replace(p_ProducaoNaoDistribuidos.Descricao, "'", "''") & "',"
        Comando += " SERIALIZA = '" & Replace(p_ProducaoNaoDistribuidos.Serializa, "'", "''") & "',"

        ' Removes the comma left after the last SET item; "SERIALIZA = 'S'," becomes "SERIALIZA =
        ' 'S'" before " Where" is appended.
        Comando = Comando.Substring(0, Comando.Length - 1)

        Comando += " Where"

        Comando += " Empresa = " & p_ProducaoNaoDistribuidos.Empresa
        Comando += " And IdLote = " & p_ProducaoNaoDistribuidos.Idlote
        Comando += " And IdPeriferico = " & p_ProducaoNaoDistribuidos.Idperiferico

        Try
            ' The commit runs only when execution did not throw.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            ' Unlike the queries, this does not treat RegistroNaoEncontrado specially. Every database
            ' code surfaces as "code/message".
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Columns and values are listed in the same order, so each value lands in the matching column.
    ''' </summary>
    Public Sub sbInserir(ByVal p_ProducaoNaoDistribuidos As basProducaoNaoDistribuidos) Implements IProducaoNaoDistribuidos.sbInserir

        Comando = "Insert Into SATBCAD_PRODUCAO_NAODISTRIBUIDOS ("
        Comando += " EMPRESA,"
        Comando += " IDLOTE,"
        Comando += " IDPERIFERICO,"
        Comando += " CODMAT,"
        Comando += " DESCRICAO,"
        Comando += " SERIALIZA,"

        ' Drops the comma after SERIALIZA and closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Comando += " Values ("
        Comando += p_ProducaoNaoDistribuidos.Empresa & ","
        Comando += p_ProducaoNaoDistribuidos.Idlote & ","
        Comando += p_ProducaoNaoDistribuidos.Idperiferico & ","
        Comando += "'" & Replace(p_ProducaoNaoDistribuidos.Codmat, "'", "''") & "',"
        Comando += "'" & Replace(p_ProducaoNaoDistribuidos.Descricao, "'", "''") & "',"
        Comando += "'" & Replace(p_ProducaoNaoDistribuidos.Serializa, "'", "''") & "',"

        ' Same trimming for the values, giving for example "Values (1,5,2,'M1','Desc','S')".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            ' Writes use "/" between code and message, while the queries use " - ".
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes every device of the batch. When RegistroNaoEncontrado is raised, nothing is deleted, the
    ''' commit is not reached and the call returns quietly.
    ''' </summary>
    Public Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) Implements IProducaoNaoDistribuidos.sbDeletar
        Try

            ' T-SQL allows Delete without From, so this form is accepted by SQL Server.
            Comando = "Delete SATBCAD_PRODUCAO_NAODISTRIBUIDOS"
            Comando += " Where"
            Comando += " Empresa = " & p_intEmpresa
            Comando += " And IdLote = " & p_intIdlote

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes a single device of the batch, with the same quiet handling of RegistroNaoEncontrado
    ''' as the two-key overload.
    ''' </summary>
    Public Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, ByVal p_intIdperiferico As Integer) Implements IProducaoNaoDistribuidos.sbDeletar
        Try

            Comando = "Delete SATBCAD_PRODUCAO_NAODISTRIBUIDOS"
            Comando += " Where"
            Comando += " Empresa = " & p_intEmpresa
            Comando += " And IdLote = " & p_intIdlote
            Comando += " And IdPeriferico = " & p_intIdperiferico

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Metodos de Retorno "

    ''' <summary>
    ''' Reads only Tables(0). Each row adds one new object before filling it, so index dr always
    ''' points at the object just added.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basProducaoNaoDistribuidos)
        Try

            Dim dr As Integer
            Dim Dados As New List(Of basProducaoNaoDistribuidos)

            For dr = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Dados.Add(New basProducaoNaoDistribuidos)
                ' A NULL column gives "" through ToString, which becomes 0; "12" becomes 12. Text
                ' that is not numeric makes CInt throw.
                Dados(dr).Empresa = CInt(IIf(p_Entrada.Tables(0).Rows(dr)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(dr)("EMPRESA").ToString, 0))
                Dados(dr).Idlote = CInt(IIf(p_Entrada.Tables(0).Rows(dr)("IDLOTE").ToString <> "", p_Entrada.Tables(0).Rows(dr)("IDLOTE").ToString, 0))
                Dados(dr).Idperiferico = CInt(IIf(p_Entrada.Tables(0).Rows(dr)("IDPERIFERICO").ToString <> "", p_Entrada.Tables(0).Rows(dr)("IDPERIFERICO").ToString, 0))
                ' Text columns are copied as they are, so NULL becomes an empty string.
                Dados(dr).Codmat = p_Entrada.Tables(0).Rows(dr)("CODMAT").ToString
                Dados(dr).Descricao = p_Entrada.Tables(0).Rows(dr)("DESCRICAO").ToString
                Dados(dr).Serializa = p_Entrada.Tables(0).Rows(dr)("SERIALIZA").ToString
            Next

            Return Dados

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
#End Region

#Region " MySql "
''' <summary>
''' Construction throws, so no MySql repository for this table can exist.
''' </summary>
Friend Class repProducaoNaoDistribuidos_MySql

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class

#End Region

#Region " Oracle "
''' <summary>
''' Construction throws, so no Oracle repository for this table can exist.
''' </summary>
Friend Class repProducaoNaoDistribuidos_Oracle

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class

#End Region
