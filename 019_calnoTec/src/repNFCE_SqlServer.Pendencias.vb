' Reads NFC-e rows from SATBPDV_NFCE for one company, filtered by status and contingency flag.
' Both methods build SQL text in the class-level Comando field and run it through
' objDados.fnExecutaComando. They treat the RegistroNaoEncontrado database exception as "no rows"
' rather than as an error. fnConsultaPendencias maps the rows into basNFCE objects through
' fnMontaRetorno, while fnVerificaExisteNotasContingencia only reports whether any row matched.
' Any other database error is rethrown as a plain Exception whose message joins code and text.
Imports calnoTec.basNFCE

Partial Friend Class repNFCE_SqlServer
    Implements INFCE

    ''' <summary>
    ''' Returns full records of notes with STATUS 5, 6 or 12 that are either in contingency or at
    ''' STATUS 12, or an empty list when nothing matches.
    ''' </summary>
    Public Function fnConsultaPendencias(p_intEmpresa As Integer, p_intNumeropdv As Integer) As List(Of basNFCE) Implements INFCE.fnConsultaPendencias
        Try
            Comando = "Select" & vbNewLine
            Comando = Comando & " N.EMPRESA," & vbNewLine
            Comando = Comando & " N.ID," & vbNewLine
            Comando = Comando & " N.NUMEROPDV," & vbNewLine
            Comando = Comando & " N.TURNO," & vbNewLine

            Comando = Comando & " N.STATUS," & vbNewLine
            Comando = Comando & " N.TIPOMOVIMENTO," & vbNewLine
            Comando = Comando & " N.SEQDOC," & vbNewLine
            Comando = Comando & " N.SERIENFCE," & vbNewLine
            Comando = Comando & " N.NUMNFCE," & vbNewLine
            Comando = Comando & " N.CHAVENFCE," & vbNewLine

            ' MODELO comes from TBPNF.nfemiss. Because this is an inner join on company and
            ' TIPOMOVIMENTO = codigo, a note with no matching TBPNF row is left out.
            Comando = Comando & " P.nfemiss as MODELO," & vbNewLine
            Comando = Comando & " N.VENDEDOR," & vbNewLine
            Comando = Comando & " N.CLIENTE," & vbNewLine
            Comando = Comando & " N.DATA," & vbNewLine
            Comando = Comando & " N.HORA," & vbNewLine
            Comando = Comando & " N.DATAINICIO," & vbNewLine
            Comando = Comando & " N.HORAINICIO," & vbNewLine
            Comando = Comando & " N.VALORPRODUTOS," & vbNewLine
            Comando = Comando & " N.VALORDESCONTO," & vbNewLine
            Comando = Comando & " N.VALORACRESCIMO," & vbNewLine
            Comando = Comando & " N.VALORTOTAL," & vbNewLine
            Comando = Comando & " N.CARTAOFIDELIDADE," & vbNewLine
            Comando = Comando & " N.CARTAODESCONTO," & vbNewLine
            Comando = Comando & " N.ID_CAIXA," & vbNewLine
            Comando = Comando & " N.OPERADOR," & vbNewLine
            Comando = Comando & " N.STATUSVERTIS," & vbNewLine
            Comando = Comando & " N.STATUSCALCES," & vbNewLine
            Comando = Comando & " N.TIPO," & vbNewLine
            Comando = Comando & " N.CPFCNPJ," & vbNewLine
            Comando = Comando & " N.CONTINGENCIA," & vbNewLine
            ' isnull hands fnMontaRetorno 0 and an empty string instead of NULL for these two
            ' columns.
            Comando = Comando & " isnull(N.StatusTela, 0) as StatusTela," & vbNewLine
            Comando = Comando & " isnull(N.Mensagem, '') as Mensagem" & vbNewLine

            Comando = Comando & " From" & vbNewLine
            ' NOLOCK reads without shared locks, so rows from uncommitted transactions can appear.
            Comando = Comando & " SATBPDV_NFCE N WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " inner join TBPNF P WITH(NOLOCK) on" & vbNewLine
            Comando = Comando & " P.empresa = N.Empresa" & vbNewLine
            Comando = Comando & " and P.codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando = Comando & " Where" & vbNewLine
            Comando = Comando & " N.EMPRESA = " & p_intEmpresa & vbNewLine
            ' A PDV of 0 means every PDV of the company. For example, empresa 3 and PDV 0 leave
            ' only "N.EMPRESA = 3".
            If p_intNumeropdv <> 0 Then
                Comando = Comando & " And N.NUMEROPDV = " & p_intNumeropdv & vbNewLine
            End If


            ' With the next line: a STATUS 12 row qualifies whatever CONTINGENCIA holds, a STATUS
            ' 5 or 6 row only with CONTINGENCIA 'SIM', and any other status never. The leading
            ' spaces keep the appended clauses apart without vbNewLine.
            Comando = Comando & " And (N.CONTINGENCIA = 'SIM' or N.STATUS = 12)"
            Comando = Comando & " And N.STATUS in (5,6,12)"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch excecaoSQL As BancoDados.ExcecaoBancoDados
            Select Case excecaoSQL.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    Retorno = New List(Of basNFCE)
                Case Else
                    ' Callers receive a general Exception here, not ExcecaoBancoDados.
                    Throw New System.Exception(excecaoSQL.Codigo & " - " & excecaoSQL.Mensagem)
            End Select
        Catch excecao As Exception
            Throw excecao
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Unlike fnConsultaPendencias, the PDV filter is always applied, so 0 matches only rows whose
    ''' NUMEROPDV is 0. STATUS 12 is not counted unless its contingency flag and status also fit
    ''' 'SIM' and 5 or 6.
    ''' </summary>
    Public Function fnVerificaExisteNotasContingencia(p_intEmpresa As Integer, p_intNumeropdv As Integer) As Boolean Implements INFCE.fnVerificaExisteNotasContingencia
        Try
            Comando = "Select" & vbNewLine
            Comando = Comando & " ID " & vbNewLine

            Comando = Comando & " From" & vbNewLine
            Comando = Comando & " SATBPDV_NFCE WITH(NOLOCK)" & vbNewLine
            Comando = Comando & " Where" & vbNewLine
            Comando = Comando & " EMPRESA = " & p_intEmpresa & vbNewLine
            Comando = Comando & " And NUMEROPDV = " & p_intNumeropdv & vbNewLine


            Comando = Comando & " And CONTINGENCIA = 'SIM'"
            Comando = Comando & " And STATUS in (5,6)"
            ' The rows are discarded; existence is inferred from the call not raising
            ' RegistroNaoEncontrado.
            objDados.fnExecutaComando(Comando)
        Catch excecaoSQL As BancoDados.ExcecaoBancoDados
            Select Case excecaoSQL.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    Return False
                Case Else
                    Throw New System.Exception(excecaoSQL.Codigo & " - " & excecaoSQL.Mensagem)
            End Select
        Catch excecao As Exception
            Throw excecao
        End Try
        ' Reached only when the query raised no exception, meaning at least one row matched.
        Return True
    End Function
End Class
