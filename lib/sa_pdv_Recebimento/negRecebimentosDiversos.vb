' Reads the miscellaneous receipts recorded by one NFC-e of a terminal, ordered by SEQUENCIAL, and
' maps each row into a basRecebimentosDiversos.
Imports BancoDados
Imports Configuracao

''' <summary>
''' The miscellaneous receipts taken at the points of sale (SATBPDV_RECEBIMENTOSDIVERSOS).
''' </summary>
Public Class negRecebimentosDiversos

    Private objDados As Dados
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' The configuration is reset and the lock taken only when none is active; an instance
            ' built while another holds the lock keeps an empty token.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The receipts recorded by the note, in their order (an empty list when there is none).</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdNFCE As Integer, ByVal p_intNumeroPDV As Integer) As List(Of basRecebimentosDiversos)
        Dim lstRetorno As New List(Of basRecebimentosDiversos)
        Try
            ' Rows are found by company, ID_NFCE and terminal together, so the same note ID on
            ' another terminal is not mixed in.
            For Each Registro As DataRow In objDados.fnExecutaComando("Select EMPRESA, NUMEROPDV, ID_NFCE, SEQUENCIAL, CODIGOTRANSACAO, TRANSACAO, NUMDOCUMENTO, VALOR, STATUS, DATA, HORA" &
                                                                       " From SATBPDV_RECEBIMENTOSDIVERSOS Where EMPRESA = @EMPRESA And ID_NFCE = @ID_NFCE And NUMEROPDV = @NUMEROPDV Order By SEQUENCIAL",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@ID_NFCE", p_intIdNFCE}, {"@NUMEROPDV", p_intNumeroPDV}}).Tables(0).Rows
                ' Every numeric column goes through CInt or CDbl without a null check, so a null
                ' there raises a conversion error. Text columns are trimmed, while DATA and HORA
                ' keep their stored text.
                lstRetorno.Add(New basRecebimentosDiversos With {.Empresa = CInt(Registro("EMPRESA")), .Numeropdv = CInt(Registro("NUMEROPDV")), .IdNfce = CInt(Registro("ID_NFCE")),
                                                                 .Sequencial = CInt(Registro("SEQUENCIAL")), .CodigoTransacao = CInt(Registro("CODIGOTRANSACAO")),
                                                                 .Transacao = Registro("TRANSACAO").ToString.Trim, .Numdocumento = Registro("NUMDOCUMENTO").ToString.Trim,
                                                                 .Valor = CDbl(Registro("VALOR")), .Status = Registro("STATUS").ToString.Trim,
                                                                 .Data = Registro("DATA").ToString, .Hora = Registro("HORA").ToString})
            Next
        Catch exBanco As ExcecaoBancoDados
            ' A not-found database exception yields the empty list; any other database error is
            ' rethrown to the caller.
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

End Class
