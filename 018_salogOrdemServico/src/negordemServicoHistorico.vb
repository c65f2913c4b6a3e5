' Business logic for service-order history entries, passing queries and writes to a repository
' built by facordemServicoHistorico. The constructor must run first: when no lock is active it
' resets Config for the company and user and turns the lock on. It also keeps the user for
' stamping inserts. sbPersistir tries an update and falls back to sbInserir.
Imports sa_glo_FuncoesGlobais

Imports Configuracao

Public Class negordemServicoHistorico
#Region "Atributos"
	Dim objRepositorio As IordemServicoHistorico
	Dim strLockConfig As String
	Dim strUsuario As String
Dim strEmpresa As Integer
#End Region

#Region "Construtores"
	Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
		Try
		strLockConfig = ""
		If Not Config.LockAtivo Then
		Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
			strLockConfig = Config.fnAtivarLock()
		End If
strEmpresa = p_intEmpresa
		strUsuario = p_strUsuario
		objRepositorio = facordemServicoHistorico.fnConstruir()

		Catch ex As Exception

			Throw ex
		End Try
	End Sub
#End Region

#Region "Métodos Públicos"
	Public Function fnConsultaHistorico(p_intIDORDEMSERVICO As Integer) As List(Of basordemServicoHistorico)

		Try

			Return objRepositorio.fnConsultaHistorico(p_intIDORDEMSERVICO)

		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	Public Sub sbPersistir(p_objEntrada As basordemServicoHistorico)

		Try

			objRepositorio.sbAlterar(p_objEntrada)

		Catch ex As Exception
			' The insert runs only when the error message has at least three characters and starts
			' with "23"; any other failure, including a shorter message, is rethrown.
			If ex.Message.Length >= 3 Then
				If ex.Message.Substring(0, 2) = "23" Then
					Try
						sbInserir(p_objEntrada)
					Catch ex2 As Exception
						Throw ex2
					End Try
				Else
					Throw ex
				End If
			Else
				Throw ex
			End If
		End Try
	End Sub

	Public Sub sbInserir(p_objEntrada As basordemServicoHistorico)

		Try

			' Overwrites whatever the caller set: the constructor's user, the current date as
			' eight digits, and the 24-hour time as six digits, so 14:05:09 becomes "140509".
			p_objEntrada.Usuario = strUsuario
			p_objEntrada.Dtinc = Format(Now(), "yyyyMMdd")
			p_objEntrada.Hrinc = Format(Now(), "HHmmss")

			objRepositorio.sbInserir(p_objEntrada)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub

	Public Sub sbAlterar(p_objEntrada As basordemServicoHistorico)

		Try


			objRepositorio.sbAlterar(p_objEntrada)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub
#End Region


End Class
