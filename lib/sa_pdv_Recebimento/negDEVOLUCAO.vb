Imports BancoDados
Imports Configuracao

''' <summary>
''' The returns made at the points of sale (SATBPDV_DEVOLUCAO).
''' </summary>
Public Class negDEVOLUCAO

    Private objDados As Dados
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The returns of the company's NFC-e with the number (an empty list when there is none).</summary>
    Public Function fnConsultaNumeroNFCE(ByVal p_intEmpresa As Integer, ByVal p_intNumeroNFCE As Integer) As List(Of basDEVOLUCAO)
        Dim lstRetorno As New List(Of basDEVOLUCAO)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando("Select EMPRESA, NUMERODAV, NUMEROPDV, NUMERONFCE, IDNFCEDEVOLUCAO From SATBPDV_DEVOLUCAO" &
                                                                       " Where EMPRESA_NCFE = @EMPRESA And NUMERONFCE = @NUMERONFCE Order By NUMERODAV",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMERONFCE", p_intNumeroNFCE}}).Tables(0).Rows
                lstRetorno.Add(New basDEVOLUCAO With {.Empresa = CInt(Registro("EMPRESA")), .Numerodav = CInt(Registro("NUMERODAV")), .Numeropdv = CInt(Registro("NUMEROPDV")),
                                                      .Numeronfce = CInt(Registro("NUMERONFCE")), .IdNfceDevolucao = If(IsDBNull(Registro("IDNFCEDEVOLUCAO")), 0, CInt(Registro("IDNFCEDEVOLUCAO")))})
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

End Class
