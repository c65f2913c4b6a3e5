''' <summary>
''' SQL Server repository of the seller register, table TBVEN.
''' </summary>
Friend Class repVendedor_SqlServer

    Private objDados As BancoDados.Dados
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose()
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The company's sellers with the code (every seller when no code is given), in code order; an empty list when none.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_lngCodvend As Long?) As List(Of basVendedor)
        Dim objRetorno As New List(Of basVendedor)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            Comando = "Select EMPRESA, CODVEND, NOME, DEPTO From TBVEN Where EMPRESA = @EMPRESA"
            If p_lngCodvend.HasValue Then
                dicParametros.Add("@CODVEND", p_lngCodvend)
                Comando &= " And CODVEND = @CODVEND"
            End If
            Comando &= " Order By CODVEND"
            For Each drwRegistro As DataRow In objDados.fnExecutaComando(Comando, dicParametros).Tables(0).Rows
                objRetorno.Add(New basVendedor(drwRegistro))
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

End Class
