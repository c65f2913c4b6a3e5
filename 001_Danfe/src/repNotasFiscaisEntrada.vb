' Fetches the signed NF-e XML of one company's documents whose DTESDOC date and note number fall
' inside the given ranges, and parses each one into an XDocument. fnConsultarNotas builds the SQL
' in the Comando field, runs it, and has fnMontaRetorno convert the rows. The result is kept in
' the Retorno field, which, like Comando, is overwritten on every call. No record found gives an
' empty list.
Imports System.Xml.Linq

Public Class repNotasFiscaisEntrada

    Private objDados As BancoDados.Dados
    Private Comando As String
    Private Retorno As List(Of XDocument)

    Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnConsultarNotas(p_intEmpresa As Integer, _
                                     p_strDataInicial As String, _
                                     p_strDataFinal As String, _
                                     p_strNotaInicial As String, _
                                     p_strNotaFinal As String) As List(Of XDocument)

        Comando = "SELECT"
        ' CAMPO_XML is converted to VARCHAR(MAX) so each row arrives as text that XDocument.Parse
        ' can read.
        Comando &= " CONVERT(VARCHAR(MAX),CAMPO_XML) AS 'CAMPO_XML'"
        Comando &= " FROM"
        Comando &= " ADATBFIS_XMLASSINADO AS TXML"
        Comando &= " INNER JOIN TBDOCNE AS NE ON TXML.CHAVENFE = NE.NumNFE"
        Comando &= " INNER JOIN TBDOC AS DOC ON NE.EMPRESA = DOC.EMPRESA AND NE.Seq = DOC.SEQ"
        Comando &= " WHERE"
        Comando &= " DOC.EMPRESA = " & p_intEmpresa
        ' Both ranges are always applied. An empty bound is compared as '', so empty limits
        ' restrict the result rather than disable the filter.
        Comando &= " AND DOC.DTESDOC BETWEEN '" & Replace(p_strDataInicial, "'", "''") & "' AND '" & Replace(p_strDataFinal, "'", "''") & "'"
        Comando &= " AND DOC.NUMNF BETWEEN '" & Replace(p_strNotaInicial, "'", "''") & "' AND '" & Replace(p_strNotaFinal, "'", "''") & "'"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado gives an empty list; any other database code is rethrown with
            ' its code and message.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of XDocument)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of XDocument)
        Try
            fnMontaRetorno = New List(Of XDocument)

            Dim objDocumento As XDocument
            For x As Integer = 0 To p_Entrada.Tables(0).Rows.Count - 1
                ' Documents keep the row order of the query, and one row whose XML does not parse
                ' makes the whole call throw.
                objDocumento = XDocument.Parse(p_Entrada.Tables(0).Rows(x).Item("CAMPO_XML").ToString.Trim)
                fnMontaRetorno.Add(objDocumento)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
