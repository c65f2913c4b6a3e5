''' <summary>
''' Postal code lookup over the address table SATBGLO_CEP. The answer is an XML text:
''' RETORNO with SITUACAO 00 and the address in DADOS, 23 when the code is not there, or 99 with
''' the error in MENSAGEM.
''' </summary>
Public Class CEP

    ''' <summary>
    ''' The code is matched by its digits only: every non-digit is dropped first, so "01310-100" is
    ''' queried as "01310100".
    ''' </summary>
    Public Function fnConsultaCEP(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strCEP As String) As String
        Dim objDados As BancoDados.Dados = Nothing
        Try
            objDados = New BancoDados.Dados
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@CEP", New String(p_strCEP.Where(Function(c) Char.IsDigit(c)).ToArray))
            ' An exception with code RegistroNaoEncontrado from the query gives SITUACAO 23. Any
            ' other failure, including an empty table that raises no such exception (Rows(0) then
            ' fails), gives 99.
            Dim drwCep As DataRow = objDados.fnExecutaComando("Select CEP, LOGRADOURO, BAIRRO, CIDADE, UF, CODCIDADE From SATBGLO_CEP Where CEP = @CEP", dicParametros).Tables(0).Rows(0)
            ' A NULL CODCIDADE becomes 0, so CodCidade always holds a number for basCEP's CInt.
            ' Only CEP is trimmed; the other fields are sent as stored.
            Return <RETORNO>
                       <SITUACAO>00</SITUACAO>
                       <DADOS>
                           <Cep><%= drwCep("CEP").ToString.Trim %></Cep>
                           <Logradouro><%= drwCep("LOGRADOURO").ToString %></Logradouro>
                           <Bairro><%= drwCep("BAIRRO").ToString %></Bairro>
                           <Cidade><%= drwCep("CIDADE").ToString %></Cidade>
                           <Uf><%= drwCep("UF").ToString %></Uf>
                           <CodCidade><%= If(IsDBNull(drwCep("CODCIDADE")), 0, CInt(drwCep("CODCIDADE"))) %></CodCidade>
                       </DADOS>
                       <MENSAGEM></MENSAGEM>
                   </RETORNO>.ToString
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            ' The message repeats the code as the caller passed it, not the digits-only form.
            Return <RETORNO><SITUACAO>23</SITUACAO><DADOS></DADOS><MENSAGEM>CEP <%= p_strCEP %> não encontrado.</MENSAGEM></RETORNO>.ToString
        Catch ex As Exception
            Return <RETORNO><SITUACAO>99</SITUACAO><DADOS></DADOS><MENSAGEM><%= ex.Message %></MENSAGEM></RETORNO>.ToString
        Finally
            ' On every path the connection is closed, but only when the Dados object was created.
            If objDados IsNot Nothing Then objDados.sbFechaBanco()
        End Try
    End Function

End Class
