''' <summary>
''' Implements IClienteCB with SQL text run through BancoDados.Dados: it reads, updates and inserts
''' rows of TBCLICB keyed by Empresa and CodCliente, and lists payment plans from TBPLA. Each public
''' method rebuilds the shared Comando string from scratch, then hands it to objDados. Query results
''' pass through fnMontaRetorno, which maps the first table of the returned DataSet into
''' basClienteCB objects. Writes execute and then commit. On reads a "record not found" database
''' exception becomes an empty list, while other database exceptions are rethrown as plain
''' Exceptions carrying the code and message.
''' </summary>
Friend Class repClienteCB_SqlServer
    Implements IClienteCB

    ''' <summary>
    ''' Single data-access helper created by the constructor and reused by every query and commit of
    ''' this instance.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text under construction; each method starts it with "=" so nothing from an earlier call
    ''' leaks in.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Result holder for fnConsulta01; fnConsultaPlanosPgto declares a local of the same name that
    ''' hides this field.
    ''' </summary>
    Private Retorno As List(Of basClienteCB)

    Public Sub New()
        Try
            ' Any failure creating the helper propagates, so the repository cannot be built
            ' without it.
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Integers are concatenated unquoted, e.g. empresa 1 and cliente 25 end the text with "Where
    ''' Empresa = 1 And CodCliente = 25".
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intCodcliente As Integer) As List(Of basClienteCB) Implements IClienteCB.fnConsulta01
        'Select
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODCLIENTE,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCIDADE"

        'From
        Comando += " From"
        Comando += " TBCLICB"

        '    Where
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And CodCliente = " & p_intCodcliente

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch excecao As BancoDados.ExcecaoBancoDados
            ' Not-found is turned into an empty list, so callers test Count instead of catching.
            If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basClienteCB)
            Else
                ' Message format here is "code - message", unlike the "code/message" used by the
                ' write methods.
                Throw New Exception(CInt(excecao.Codigo) & " - " & excecao.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Every column is rewritten, including the key columns, which are set to the same values used
    ''' in the Where clause.
    ''' </summary>
    Public Sub sbAlterar(p_ClienteCB As basClienteCB) Implements IClienteCB.sbAlterar
        'Update
        Comando = "Update TBCLICB SET"

        Comando += " EMPRESA = " & p_ClienteCB.Empresa & ","
        Comando += " CODCLIENTE = " & p_ClienteCB.Codcliente & ","
        ' Single quotes are doubled so text stays inside its literal, e.g. O'Brien is written as
        ' 'O''Brien'.
        Comando += " ENDERECO = '" & p_ClienteCB.Endereco.Replace("'", "''") & "',"
        Comando += " BAIRRO = '" & p_ClienteCB.Bairro.Replace("'", "''") & "',"
        Comando += " CIDADE = '" & p_ClienteCB.Cidade.Replace("'", "''") & "',"
        Comando += " UF = '" & p_ClienteCB.Uf.Replace("'", "''") & "',"
        Comando += " PAIS = '" & p_ClienteCB.Pais.Replace("'", "''") & "',"
        Comando += " CEP = '" & p_ClienteCB.Cep.Replace("'", "''") & "',"
        Comando += " CXAPOSTAL = '" & p_ClienteCB.Cxapostal.Replace("'", "''") & "',"
        ' Same quote doubling, done through the Visual Basic Replace function instead of
        ' String.Replace.
        Comando += " CODBCO = '" & Replace(p_ClienteCB.Codbco, "'", "''") & "',"
        Comando += " CODAGE = '" & Replace(p_ClienteCB.Codage, "'", "''") & "',"
        Comando += " CODCIDADE = " & p_ClienteCB.Codcidade & ","

        ' Drops the comma left after the last SET item so the Where clause follows valid syntax.
        Comando = Comando.Substring(0, Comando.Length - 1)

        Comando += " Where"
        Comando += " Empresa = " & p_ClienteCB.Empresa
        Comando += " And CodCliente = " & p_ClienteCB.Codcliente

        Try
            ' Commit runs only if the command succeeded; an exception skips it.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch excecao As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(excecao.Codigo) & "/" & excecao.Mensagem)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads only Tables(0) and yields one object per row in row order, so list index x always
    ''' matches row x.
    ''' </summary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basClienteCB)
        Dim x As Integer

        Try
            fnMontaRetorno = New List(Of basClienteCB)

            For x = 0 To p_Entrada.Tables(0).Rows.Count - 1
                fnMontaRetorno.Add(New basClienteCB())

                ' An empty text value, which is what a DBNull gives through ToString, becomes 0;
                ' otherwise the string is implicitly converted to the property's type.
                fnMontaRetorno.Item(x).Empresa = IIf(p_Entrada.Tables(0).Rows(x)("EMPRESA").ToString() <> "", p_Entrada.Tables(0).Rows(x)("EMPRESA").ToString(), 0)
                fnMontaRetorno.Item(x).Codcliente = IIf(p_Entrada.Tables(0).Rows(x)("CODCLIENTE").ToString() <> "", p_Entrada.Tables(0).Rows(x)("CODCLIENTE").ToString(), 0)
                ' Text columns are copied directly, so a null column arrives as an empty string.
                fnMontaRetorno.Item(x).Endereco = p_Entrada.Tables(0).Rows(x)("ENDERECO").ToString()
                fnMontaRetorno.Item(x).Bairro = p_Entrada.Tables(0).Rows(x)("BAIRRO").ToString()
                fnMontaRetorno.Item(x).Cidade = p_Entrada.Tables(0).Rows(x)("CIDADE").ToString()
                fnMontaRetorno.Item(x).Uf = p_Entrada.Tables(0).Rows(x)("UF").ToString()
                fnMontaRetorno.Item(x).Pais = p_Entrada.Tables(0).Rows(x)("PAIS").ToString()
                fnMontaRetorno.Item(x).Cep = p_Entrada.Tables(0).Rows(x)("CEP").ToString()
                fnMontaRetorno.Item(x).Cxapostal = p_Entrada.Tables(0).Rows(x)("CXAPOSTAL").ToString()
                fnMontaRetorno.Item(x).Codbco = p_Entrada.Tables(0).Rows(x)("CODBCO").ToString()
                fnMontaRetorno.Item(x).Codage = p_Entrada.Tables(0).Rows(x)("CODAGE").ToString()
                fnMontaRetorno.Item(x).Codcidade = IIf(p_Entrada.Tables(0).Rows(x)("CODCIDADE").ToString() <> "", p_Entrada.Tables(0).Rows(x)("CODCIDADE").ToString(), 0)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Column and value lists are each built with a trailing comma, then trimmed and closed, e.g.
    ''' ending "CODCIDADE) Values (1,25,'Rua A',...,3550)".
    ''' </summary>
    Public Sub sbInserir(p_ClienteCB As basClienteCB) Implements IClienteCB.sbInserir
        'Insert 
        Comando = "Insert Into TBCLICB ("

        Comando += " EMPRESA,"
        Comando += " CODCLIENTE,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCIDADE,"

        ' Removes the comma after CODCIDADE and closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando += " Values ("
        Comando += p_ClienteCB.Empresa & ","
        Comando += p_ClienteCB.Codcliente & ","
        Comando += "'" & p_ClienteCB.Endereco.Replace("'", "''") & "',"
        Comando += "'" & p_ClienteCB.Bairro.Replace("'", "''") & "',"
        Comando += "'" & p_ClienteCB.Cidade.Replace("'", "''") & "',"
        Comando += "'" & p_ClienteCB.Uf.Replace("'", "''") & "',"
        Comando += "'" & p_ClienteCB.Pais.Replace("'", "''") & "',"
        Comando += "'" & p_ClienteCB.Cep.Replace("'", "''") & "',"
        Comando += "'" & p_ClienteCB.Cxapostal.Replace("'", "''") & "',"
        Comando += "'" & Replace(p_ClienteCB.Codbco, "'", "''") & "',"
        Comando += "'" & Replace(p_ClienteCB.Codage, "'", "''") & "',"
        Comando += p_ClienteCB.Codcidade & ","

        ' Removes the comma after the last value and closes the Values list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch excecao As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(excecao.Codigo) & "/" & excecao.Mensagem)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the company's plans with non-negative codes, ordered by code, each formatted as
    ''' "code - description".
    ''' </summary>
    Public Function fnConsultaPlanosPgto(p_intEmpresa As Integer) As List(Of String) Implements IClienteCB.fnConsultaPlanosPgto
        Dim DsConsulta As DataSet
        Dim Retorno As List(Of String)
        Dim x As Integer

        'Select
        Comando = "Select"
        Comando += " Codigo, "
        Comando += " Descricao "

        Comando += " From"
        Comando += " TBPLA"

        '    Where
        Comando += " WHERE"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " AND CODIGO  >= 0"
        Comando += " ORDER BY EMPRESA ASC, CODIGO ASC"


        Try
            DsConsulta = objDados.fnExecutaComando(Comando)
            Retorno = New List(Of String)

            For x = 0 To DsConsulta.Tables(0).Rows.Count - 1
                ' Trimming before padding keeps spaces out of the width: code 7 with "A vista"
                ' gives "0007 - A vista"; codes longer than four digits are left whole.
                Retorno.Add(DsConsulta.Tables(0).Rows(x)("Codigo").ToString().Trim().PadLeft(4, "0"c) & " - " & DsConsulta.Tables(0).Rows(x)("Descricao").ToString().Trim())
            Next
        Catch excecao As BancoDados.ExcecaoBancoDados
            ' As in fnConsulta01, no rows found yields an empty list instead of an error.
            If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of String)
            Else
                Throw New Exception(CInt(excecao.Codigo) & " - " & excecao.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
End Class
