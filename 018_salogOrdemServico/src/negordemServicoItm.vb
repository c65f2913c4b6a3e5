' Business logic for service-order items, passing queries, inserts, updates, quantity changes and
' deletions to a repository built by facordemServicoItm. The constructor resets and locks Config
' for the company and user only when no lock is active yet, and must run before any other member.
' fnConsultaProdServOs turns repository rows into basItensOS objects and drops rows without an
' item code.
Imports sa_glo_FuncoesGlobais

Imports Configuracao

Public Class negordemServicoItm
#Region "Atributos"
	Dim objRepositorio As IordemServicoItm
	Dim strLockConfig As String
#End Region

#Region "Construtores"
	Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
		Try
		strLockConfig = ""
		' When a lock is already active, Config is left untouched and strLockConfig stays empty.
		If Not Config.LockAtivo Then
		Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
			strLockConfig = Config.fnAtivarLock()
		End If

		objRepositorio = facordemServicoItm.fnConstruir()


		Catch ex As Exception

			Throw ex
		End Try
	End Sub
#End Region

#Region "Métodos Públicos"
	Public Function fnConsultaItemOs(p_intIDORDEMSERVICO As Integer) As List(Of basordemServicoItm)

		Try

			Return objRepositorio.fnConsultaItemOs(p_intIDORDEMSERVICO)

		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	Public Function fnConsultaItem(p_intIdordemservico As Integer) As List(Of basordemServicoItm)

		Try

			Return objRepositorio.fnConsultaItem(p_intIdordemservico)

		Catch ex As System.Exception
			Throw ex
		End Try
	End Function

	Public Sub sbPersistir(p_objEntrada As basordemServicoItm)

		Try

			objRepositorio.sbAlterar(p_objEntrada)

		Catch ex As Exception
			' Update first, then insert: the insert runs only when the update fails with a message
			' of three or more characters starting with "23". Unlike negordemServicoHistorico, the
			' entry goes straight to the repository with no user, date or time stamping.
			If ex.Message.Length >= 3 Then
				If ex.Message.Substring(0, 2) = "23" Then
					Try
						objRepositorio.sbInserir(p_objEntrada)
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

	Public Sub sbInserir(p_objEntrada As basordemServicoItm)

		Try


			objRepositorio.sbInserir(p_objEntrada)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub

	Public Sub sbAlterar(p_objEntrada As basordemServicoItm)

		Try


			objRepositorio.sbAlterar(p_objEntrada)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub

	Public Sub sbAtualizarQuantidade(p_intIDOrdemServico As Integer, p_strCodEquiv As String,
																 p_intQuantidade As Integer)
		Try
			objRepositorio.sbAtualizarQuantidade(p_intIDOrdemServico, p_strCodEquiv, p_intQuantidade)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Function fnConsultaProdServOs(p_intIDOrdemServico As Integer) As List(Of basItensOS)
		Try
			Dim objItens = objRepositorio.fnConsultaProdServOs(p_intIDOrdemServico)
			Dim objLista As New List(Of basItensOS)
			For Each objItem In objItens
				' Rows whose Coditem is empty or only whitespace are skipped, so the result can be
				' shorter than the repository list and may be empty.
				If objItem.Coditem.Trim <> "" Then
					objLista.Add(New basItensOS)
					objLista.Last.CodProduto = objItem.Coditem
					objLista.Last.Serie = objItem.Numeroserie
					objLista.Last.Descricao = objItem.Descricao
					' CInt rounds fractional quantities to the nearest integer, and halves go to
					' the even value: 2.5 becomes 2, 3.5 becomes 4.
					objLista.Last.Quantidade = CInt(objItem.Quantidade)
					objLista.Last.Utilizado = objItem.Utilizado
				End If
			Next

			Return objLista
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Sub sbExcluir(p_ordemServicoItm As basordemServicoItm)
		Try
			objRepositorio.sbExcluir(p_ordemServicoItm)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

#End Region

End Class
