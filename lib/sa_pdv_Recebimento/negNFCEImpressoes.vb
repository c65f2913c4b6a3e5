' Reads the stored print slips of an NFC-e on a terminal so they can be printed again, one row per
' slip ordered by SEQUENCIAL. Each row becomes a basNFCEImpressoes, whose STATUS is cast to
' enm_StatusNFCEImpressao and whose DADOS XML becomes its list of lines.
Imports BancoDados
Imports Configuracao

''' <summary>
''' The slips kept for the NFC-e (SATBPDV_IMPRESSOES), so that they can be printed again.
''' </summary>
Public Class negNFCEImpressoes

    Private objDados As Dados
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' The configuration is reset and the lock taken only when none is active; the token is
            ' kept in strLockConfig.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The slips of the note, in their order (an empty list when there is none); DADOS holds one Linha a line.</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdNFCE As Integer, ByVal p_intNumeroPDV As Integer) As List(Of basNFCEImpressoes)
        Dim lstRetorno As New List(Of basNFCEImpressoes)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando("Select EMPRESA, ID_NFCE, NUMEROPDV, SEQUENCIAL, STATUS, TIPO, DADOS From SATBPDV_IMPRESSOES" &
                                                                       " Where EMPRESA = @EMPRESA And ID_NFCE = @ID_NFCE And NUMEROPDV = @NUMEROPDV Order By SEQUENCIAL",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@ID_NFCE", p_intIdNFCE}, {"@NUMEROPDV", p_intNumeroPDV}}).Tables(0).Rows
                ' STATUS is read as an integer and cast to the enum, so a stored number that
                ' matches no member still comes through as that number.
                Dim objImpressao As New basNFCEImpressoes With {.Empresa = CInt(Registro("EMPRESA")), .Id_nfce = CInt(Registro("ID_NFCE")), .Numeropdv = CInt(Registro("NUMEROPDV")),
                                                                .Sequencial = CInt(Registro("SEQUENCIAL")), .Status = CType(CInt(Registro("STATUS")), enm_StatusNFCEImpressao),
                                                                .Tipo = Registro("TIPO").ToString.Trim}
                ' Null or blank DADOS leaves Dados as the object built it. Otherwise the XML is
                ' parsed and each Linha child of the root gives one line, in document order: a
                ' root holding Linha a and Linha b gives [a, b]. Malformed XML raises an XML
                ' exception, which the database catch below does not handle.
                If Not IsDBNull(Registro("DADOS")) AndAlso Registro("DADOS").ToString.Trim <> "" Then
                    objImpressao.Dados = XDocument.Parse(Registro("DADOS").ToString).Root.Elements("Linha").Select(Function(Linha) Linha.Value).ToList
                End If
                lstRetorno.Add(objImpressao)
            Next
        Catch exBanco As ExcecaoBancoDados
            ' A not-found database exception yields the empty list; any other is rethrown.
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

End Class
