''' <summary>
''' Regra de negócio da tabela SATBFIN_REMESSA sobre o repositório IRemessa escolhido por facRemessa.
''' </summary>
Public Class negRemessa
    Private objRepositorio As IRemessa

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            objRepositorio = facRemessa.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Tenta alterar; quando a alteração não encontra o registro (mensagem começando por "23"),
    ''' inclui.
    ''' </summary>
    Sub sbPersistir(p_objEntrada As basRemessa)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 AndAlso ex.Message.Substring(0, 2) = "23" Then
                objRepositorio.sbInserir(p_objEntrada)
            Else
                Throw ex
            End If
        End Try
    End Sub
End Class
