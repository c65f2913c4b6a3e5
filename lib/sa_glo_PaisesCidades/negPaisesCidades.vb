''' <summary>
''' The countries, states and cities the address screens offer: Brazil (country code 1058) with
''' the states and cities of the IBGE table TBIBGE.
''' </summary>
Public Class negPaisesCidades

    Public Property Paises As New List(Of basPaisExtendida)

    ''' <summary>
    ''' Instances come only from fnCriarInstancia.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Function fnCriarInstancia(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As negPaisesCidades
        Try
            Dim objRetorno As New negPaisesCidades
            Dim objBrasil As New basPaisExtendida(1058, "BRASIL")
            Dim objDados As New BancoDados.Dados
            Try
                ' Rows come ordered by UF and then CIDADE, so states appear in UF order and each
                ' state's cities in name order.
                For Each drwCidade As DataRow In objDados.fnExecutaComando("Select UF, CODCIDADE, CIDADE From TBIBGE Order By UF, CIDADE").Tables(0).Rows
                    Dim strUf As String = drwCidade("UF").ToString.Trim.ToUpper
                    ' UF is trimmed and upper-cased, so "sp " and "SP" fall into the same state.
                    ' Each row searches the state list linearly.
                    Dim objEstado As basEstado = objBrasil.Estados.Find(Function(Estado) Estado.Sigla = strUf)
                    If objEstado Is Nothing Then
                        objEstado = New basEstado With {.Sigla = strUf}
                        objBrasil.Estados.Add(objEstado)
                    End If
                    objEstado.Cidades.Add(New basCidade With {.CodCIDADE = CInt(drwCidade("CODCIDADE")), .Nomecidade = drwCidade("CIDADE").ToString.Trim})
                Next
            Catch ex As BancoDados.ExcecaoBancoDados
                ' RegistroNaoEncontrado leaves Brazil with no states; any other database error
                ' propagates.
                If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw
            Finally
                objDados.sbFechaBanco()
            End Try
            ' Brazil is added even when it has no states, so Paises ends up holding exactly this
            ' one country.
            objRetorno.Paises.Add(objBrasil)
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
