' Reads rows of the tbdoccf table from a MySQL server by inheriting the SQL Server repository and
' overriding only its two paged query methods. A public constructor must run first so that
' objDados holds a MySQL connection. Each query builds its SELECT text in Comando, runs it through
' objDados.fnExecutaComando and passes the result to fnMontaRetorno, which yields the Retorno list
' that is returned.
Imports BancoDados
Imports BancoDados.TiposGenericos

Friend Class repTBDOCCF_MySql
	Inherits repTBDOCCF_SqlServer

#Region "Construtores"

	''' <summary>
	''' Does not create objDados, so a derived class calling it must set up the connection before
	''' any query runs.
	''' </summary>
	Protected Sub New()
	End Sub

	''' <summary>
	''' Forwards the connection id to Dados together with the MySql type; the four-argument overload
	''' below omits the id.
	''' </summary>
	Public Sub New(p_strServidor As String, p_strBanco As String,
				   p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)

		Try

			objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.MySql, p_intIdConexao)

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)

		Try

			objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.MySql)

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

#End Region

#Region "Métodos públicos"

	''' <summary>
	''' Seleciona um número limitado de registros da tabela tbdoccf.
	''' </summary>
	''' <param name="p_intLimite">Número máximo de registros a serem retornados.</param>
	''' <returns>Listagem de objetos basTBDOCCF.</returns>
	Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basTBDOCCF)

		Try

			' This column list repeats the one in fnConsultaEmpresa, and fnMontaRetorno reads the
			' result of both, so keep the two lists in step.
			Comando = "Select" & vbNewLine
			Comando += " Empresa," & vbNewLine
			Comando += " NumPDV," & vbNewLine
			Comando += " DataAbert," & vbNewLine
			Comando += " NumCupom," & vbNewLine
			Comando += " NumParcela," & vbNewLine
			Comando += " SitParcela," & vbNewLine
			Comando += " CodTrans," & vbNewLine
			Comando += " TpPagRec," & vbNewLine
			Comando += " NCupomImp," & vbNewLine
			Comando += " TpDup," & vbNewLine
			Comando += " TpCodigo," & vbNewLine
			Comando += " Codigo," & vbNewLine
			Comando += " NumDup," & vbNewLine
			Comando += " DtEmiss," & vbNewLine
			Comando += " Valor," & vbNewLine
			Comando += " Seq," & vbNewLine
			Comando += " Status," & vbNewLine
			Comando += " StatusCnv," & vbNewLine
			Comando += " StatusDoc," & vbNewLine
			Comando += " DtInc," & vbNewLine
			Comando += " HrInc," & vbNewLine
			Comando += " DtAtu," & vbNewLine
			Comando += " HrAtu," & vbNewLine
			Comando += " StatusSel," & vbNewLine
			Comando += " IdTituloSub," & vbNewLine
			Comando += " SeqTrans," & vbNewLine
			Comando += " IdTitulo" & vbNewLine
			Comando += " From" & vbNewLine
			Comando += " tbdoccf" & vbNewLine
			' MySQL's LIMIT takes an offset and then a count. For example, p_intLimite = 50 ends
			' the text with "LIMIT 0, 50", giving at most 50 rows. With no ORDER BY, the server
			' decides which rows those are.
			Comando += " LIMIT 0, " & p_intLimite

			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch ex As ExcecaoBancoDados

			' A not-found result from the data layer becomes an empty list, so callers get zero
			' items instead of an exception.
			If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

				Retorno = New List(Of basTBDOCCF)

			Else
				' Any other database error is rethrown as a plain Exception whose message joins
				' the code and text with " - ", so callers can no longer catch it as
				' ExcecaoBancoDados.
				Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
			End If

		Catch ex As Exception

			Throw ex

		End Try

		Return Retorno

	End Function

	''' <summary>
	''' Seleciona um número limitado de registros da tabela tbdoccf.
	''' </summary>
	''' <param name="p_intEmpresa">Número da empresa.</param>
	''' <param name="p_intLimite">Número máximo de registros a serem retornados.</param>
	''' <returns>Listagem de objetos basTBDOCCF.</returns>
	Public Overrides Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basTBDOCCF)

		Try

			Comando = "Select" & vbNewLine
			Comando += " Empresa," & vbNewLine
			Comando += " NumPDV," & vbNewLine
			Comando += " DataAbert," & vbNewLine
			Comando += " NumCupom," & vbNewLine
			Comando += " NumParcela," & vbNewLine
			Comando += " SitParcela," & vbNewLine
			Comando += " CodTrans," & vbNewLine
			Comando += " TpPagRec," & vbNewLine
			Comando += " NCupomImp," & vbNewLine
			Comando += " TpDup," & vbNewLine
			Comando += " TpCodigo," & vbNewLine
			Comando += " Codigo," & vbNewLine
			Comando += " NumDup," & vbNewLine
			Comando += " DtEmiss," & vbNewLine
			Comando += " Valor," & vbNewLine
			Comando += " Seq," & vbNewLine
			Comando += " Status," & vbNewLine
			Comando += " StatusCnv," & vbNewLine
			Comando += " StatusDoc," & vbNewLine
			Comando += " DtInc," & vbNewLine
			Comando += " HrInc," & vbNewLine
			Comando += " DtAtu," & vbNewLine
			Comando += " HrAtu," & vbNewLine
			Comando += " StatusSel," & vbNewLine
			Comando += " IdTituloSub," & vbNewLine
			Comando += " SeqTrans," & vbNewLine
			Comando += " IdTitulo" & vbNewLine
			Comando += " From" & vbNewLine
			Comando += " tbdoccf" & vbNewLine
			' The company number goes straight into the text, so p_intEmpresa = 3 gives "Where
			' Empresa = 3". It must come before LIMIT, as MySQL requires.
			Comando += " Where Empresa = " & p_intEmpresa & vbNewLine
			Comando += " LIMIT 0, " & p_intLimite

			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch ex As ExcecaoBancoDados

			' Handled the same way as in fnConsultaTodos: not found yields an empty list, and
			' other codes become a plain Exception.
			If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

				Retorno = New List(Of basTBDOCCF)

			Else
				Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
			End If

		Catch ex As Exception

			Throw ex

		End Try

		Return Retorno

	End Function

#End Region

End Class
