' SQL Server implementation of ICRE for table TBCRE. It reads rows by company and sequence or by
' company and order, and it updates or inserts one basCRE at a time. Each method builds a plain
' SQL string in the shared Comando field and hands it to the Dados connection held in objDados.
' For reads, the returned DataSet is mapped through fnMontaRetorno into basCRE objects. Writes
' commit right after execution and roll back on a database error. Dispose closes the connection,
' and Conexao exposes the same Dados instance.
Imports System.Data.SqlClient
Imports BancoDados

''' <summary>
''' Classe de serviços ao banco de dados (SQL Server)
''' </summary>
''' <remarks>
''' Camada:             Repositório
''' Tabela(s) acessada(s):  TBCRE
''' Banco de Dados:         SQL Server
''' Criação:                23/01/2024 10:29:37
''' Observação:             Não há.
''' </remarks>
Friend Class repCRE_SqlServer
	Implements ICRE
#Region "Atributos"

	''' <summary>
	''' Connection and command runner used by every method; it is created by a constructor and
	''' closed by Dispose.
	''' </summary>
	Private objDados As Dados
	''' <summary>
	''' Rebuilt from scratch at the start of each query or write, so it only ever holds the last
	''' command.
	''' </summary>
	Private Comando As String
	''' <summary>
	''' Reassigned by each query and returned from it.
	''' </summary>
	Private Retorno As List(Of basCRE)

#End Region

#Region "Construtores"

	''' <summary>
	''' Relies on the connection settings that Dados obtains by itself.
	''' </summary>
	Public Sub New()

		Try

			objDados = New Dados()

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Construtor padrão.
	''' </summary>
	''' <param name="p_strServidor">Nome do servidor SQL Server.</param>
	''' <param name="p_strBanco">Nome do banco de dados SQL Server.</param>
	Public Sub New(
		ByVal p_strServidor As String,
		ByVal p_strBanco As String,
		ByVal p_strUsuario As String,
		ByVal p_strSenha As String,
		ByVal p_intTipoBanco As Dados.enmTipoBanco,
		ByVal p_intIdConexao As Int32
		)

		Try

			' The database type comes before the connection id in this argument order.
			objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

#End Region

#Region "Métodos"


	''' <summary>
	''' Any error while closing is swallowed, so Dispose does not throw.
	''' </summary>
	Public Sub Dispose() Implements ICRE.Dispose

		Try

			objDados.sbFechaBanco()

		Catch ex As Exception
			'-- Sem tratamento
		End Try

	End Sub

	''' <summary>
	''' Returns every row for the company and sequence, ordered by SEQUENCIATRANS ascending and,
	''' within each, by NUMPARC descending; for example, parcels 1 and 2 under SEQUENCIATRANS 3 come
	''' back as 2, then 1.
	''' </summary>
	Public Function fnConsultaSeq(
		ByVal p_intEmpresa As Int32,
		ByVal p_intSeq As Int32
		) As List(Of basCRE) Implements ICRE.fnConsultaSeq

		'Monta comando
		Comando = "Select"
		Comando += " EMPRESA,"
		Comando += " NUMPED,"
		Comando += " NUMPARC,"
		Comando += " DATAPARC,"
		Comando += " VALPARC,"
		Comando += " TIPOPED,"
		Comando += " NUMDUP,"
		Comando += " SEQ,"
		Comando += " XMLCUPOM,"
		Comando += " STATUSVERTIS,"
		Comando += " SEQUENCIATRANS,"
		Comando += " CODTRANS"
		Comando += " From"
		Comando += " TBCRE"
		Comando += " Where"
		' Integers are concatenated directly, so they need no quoting.
		Comando += " Empresa = " & p_intEmpresa
		Comando += " And SEQ = " & p_intSeq
		Comando += " Order By SEQUENCIATRANS Asc, NUMPARC Desc"

		Try

			'Executa comando
			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch exBanco As ExcecaoBancoDados
			' A not-found result becomes an empty list rather than an error, so callers can test
			' for Count = 0. Any other database error is rethrown as a plain Exception carrying
			' the code and message.
			If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

				Retorno = New List(Of basCRE)

			Else
				Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
			End If

		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function

	''' <summary>
	''' Filters on company and order number only, so all parcels and order types of that order come
	''' back, in no set order.
	''' </summary>
	Public Function fnConsulta01(
		ByVal p_intEmpresa As Int32,
		ByVal p_intNumped As Int32
		) As List(Of basCRE) Implements ICRE.fnConsulta01

		'Monta comando
		Comando = "Select"
		Comando += " EMPRESA,"
		Comando += " NUMPED,"
		Comando += " NUMPARC,"
		Comando += " DATAPARC,"
		Comando += " VALPARC,"
		Comando += " TIPOPED,"
		Comando += " NUMDUP,"
		Comando += " SEQ,"
		Comando += " XMLCUPOM,"
		Comando += " STATUSVERTIS,"
		Comando += " SEQUENCIATRANS,"
		Comando += " CODTRANS"
		Comando += " From"
		Comando += " TBCRE"
		Comando += " Where"
		Comando += " Empresa = " & p_intEmpresa
		Comando += " And NumPed = " & p_intNumped

		Try

			'Executa comando
			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch exBanco As ExcecaoBancoDados
			If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

				Retorno = New List(Of basCRE)

			Else
				Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
			End If

		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function

	Public Function fnConsulta01(
		ByVal p_intEmpresa As Int32,
		ByVal p_intNumped As Int32,
		ByVal p_intNumparc As Int32,
		ByVal p_strTipoped As String
		) As List(Of basCRE) Implements ICRE.fnConsulta01

		'Monta comando
		Comando = "Select"
		Comando += " EMPRESA,"
		Comando += " NUMPED,"
		Comando += " NUMPARC,"
		Comando += " DATAPARC,"
		Comando += " VALPARC,"
		Comando += " TIPOPED,"
		Comando += " NUMDUP,"
		Comando += " SEQ,"
		Comando += " XMLCUPOM,"
		Comando += " STATUSVERTIS,"
		Comando += " SEQUENCIATRANS,"
		Comando += " CODTRANS"
		Comando += " From"
		Comando += " TBCRE"
		Comando += " Where"
		Comando += " Empresa = " & p_intEmpresa
		Comando += " And NumPed = " & p_intNumped
		Comando += " And NumParc = " & p_intNumparc
		' Single quotes are doubled so that a value such as O'X stays one string literal, 'O''X'.
		Comando += " And TipoPed = '" & Replace(p_strTipoped, "'", "''") & "'"

		Try

			'Executa comando
			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch exBanco As ExcecaoBancoDados
			If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

				Retorno = New List(Of basCRE)

			Else
				Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
			End If

		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function

	''' <summary>
	''' Altera uma entidade no banco de dados
	''' </summary>
	''' <param name="p_CRE">Entidade a ser alterada</param>
	Public Sub sbAlterar(
		ByVal p_CRE As basCRE
		) Implements ICRE.sbAlterar

		'Monta comando
		Comando = "Update TBCRE SET"
		' ToString follows the current culture; replacing the comma turns a value such as 1234,56
		' into 1234.56, which SQL reads as a decimal.
		Comando += " EMPRESA = " & p_CRE.Empresa.ToString.Replace(",", ".") & ","
		Comando += " NUMPED = " & p_CRE.Numped.ToString.Replace(",", ".") & ","
		Comando += " NUMPARC = " & p_CRE.Numparc.ToString.Replace(",", ".") & ","
		Comando += " DATAPARC = '" & Replace(p_CRE.Dataparc, "'", "''") & "',"
		Comando += " VALPARC = " & p_CRE.Valparc.ToString.Replace(",", ".") & ","
		Comando += " TIPOPED = '" & Replace(p_CRE.Tipoped, "'", "''") & "',"
		Comando += " NUMDUP = '" & Replace(p_CRE.Numdup, "'", "''") & "',"
		Comando += " SEQ = " & p_CRE.Seq.ToString.Replace(",", ".") & ","
		' The cupom is serialised through fnToXml and stored as quoted text.
		Comando += " XMLCUPOM = '" & Replace(p_CRE.Xmlcupom.fnToXml.ToString, "'", "''") & "',"
		Comando += " STATUSVERTIS = '" & Replace(p_CRE.Statusvertis, "'", "''") & "',"
		Comando += " SEQUENCIATRANS = " & p_CRE.SequenciaTrans.ToString.Replace(",", ".") & ","
		Comando += " CODTRANS = " & p_CRE.CodTrans.ToString.Replace(",", ".") & ","
		' Drops the trailing comma left by the last SET item.
		Comando = Comando.Substring(0, Comando.Length - 1)
		Comando += " Where"
		' The key columns also appear in the SET list with the same values, so the matched row
		' keeps its key and only the other columns change.
		Comando += " Empresa = " & p_CRE.Empresa
		Comando += " And NumPed = " & p_CRE.Numped
		Comando += " And NUMPARC = " & p_CRE.Numparc
		Comando += " And SEQUENCIATRANS = " & p_CRE.SequenciaTrans
		Comando += " And SEQ = " & p_CRE.Seq

		Try

			'Executa comando
			objDados.sbExecutaComando(Comando)
			' The commit follows each single statement, so every call is its own transaction.
			objDados.sbFazCommit()

		Catch exBanco As ExcecaoBancoDados
			' A failed rollback is ignored, so the original database error is the one reported.
			Try
				objDados.sbFazRollback()
			Catch ex As Exception
				'Sem tratamento de erro
			End Try
			Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Inseri uma entidade no banco de dados
	''' </summary>
	''' <param name="p_CRE">Entidade a ser inserida</param>
	Public Sub sbInserir(
		ByVal p_CRE As basCRE
		) Implements ICRE.sbInserir

		'Monta comando
		Comando = "Insert Into TBCRE ("
		Comando += " EMPRESA,"
		Comando += " NUMPED,"
		Comando += " NUMPARC,"
		Comando += " DATAPARC,"
		Comando += " VALPARC,"
		Comando += " TIPOPED,"
		Comando += " NUMDUP,"
		Comando += " SEQ,"
		Comando += " XMLCUPOM,"
		Comando += " STATUSVERTIS,"
		Comando += " SEQUENCIATRANS,"
		Comando += " CODTRANS,"
		' Replaces the trailing comma with the parenthesis that closes the column list; the value
		' list below is closed the same way.
		Comando = Comando.Substring(0, Comando.Length - 1) & ")"
		Comando += " Values ("
		Comando += p_CRE.Empresa.ToString.Replace(",", ".") & ","
		Comando += p_CRE.Numped.ToString.Replace(",", ".") & ","
		Comando += p_CRE.Numparc.ToString.Replace(",", ".") & ","
		' Values must keep the order of the column list above, since the insert is positional.
		Comando += "'" & Replace(p_CRE.Dataparc, "'", "''") & "',"
		Comando += p_CRE.Valparc.ToString.Replace(",", ".") & ","
		Comando += "'" & Replace(p_CRE.Tipoped, "'", "''") & "',"
		Comando += "'" & Replace(p_CRE.Numdup, "'", "''") & "',"
		Comando += p_CRE.Seq.ToString.Replace(",", ".") & ","
		Comando += "'" & Replace(p_CRE.Xmlcupom.fnToXml.ToString, "'", "''") & "',"
		Comando += "'" & Replace(p_CRE.Statusvertis, "'", "''") & "',"
		Comando += p_CRE.SequenciaTrans.ToString.Replace(",", ".") & ","
		Comando += p_CRE.CodTrans.ToString.Replace(",", ".") & ","
		Comando = Comando.Substring(0, Comando.Length - 1) & ")"

		Try

			'Executa comando
			objDados.sbExecutaComando(Comando)
			objDados.sbFazCommit()

		Catch exBanco As ExcecaoBancoDados
			Try
				objDados.sbFazRollback()
			Catch ex As Exception
				'Sem tratamento de erro
			End Try
			Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	''' <summary>
	''' Função privada que recebe a estrutura de retorno do SQL Server e retorna uma coleção do objeto basCRE
	''' </summary>
	Private Function fnMontaRetorno(
		ByVal p_Entrada As DataSet
		) As List(Of basCRE)

		Dim intIndice As Int32
		' This local Retorno shadows the field, so mapping leaves the field alone; the calling
		' query assigns the result.
		Dim Retorno As List(Of basCRE)

		Try

			Retorno = New List(Of basCRE)

			' Only the first table is read; with zero rows the loop does not run and an empty list
			' is returned.
			For intIndice = 0 To p_Entrada.Tables(0).Rows.Count - 1
				Retorno.Add(New basCRE)
				' Empty column text, as from DBNull, maps to 0; otherwise the text is converted to
				' the property type on assignment, so "15" becomes 15.
				Retorno(intIndice).Empresa = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("EMPRESA").ToString, 0)
				Retorno(intIndice).Numped = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("NUMPED").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("NUMPED").ToString, 0)
				Retorno(intIndice).Numparc = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("NUMPARC").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("NUMPARC").ToString, 0)
				' Text columns are copied in string form, so a null becomes an empty string.
				Retorno(intIndice).Dataparc = p_Entrada.Tables(0).Rows(intIndice).Item("DATAPARC").ToString
				Retorno(intIndice).Valparc = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("VALPARC").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("VALPARC").ToString, 0)
				Retorno(intIndice).Tipoped = p_Entrada.Tables(0).Rows(intIndice).Item("TIPOPED").ToString
				Retorno(intIndice).Numdup = p_Entrada.Tables(0).Rows(intIndice).Item("NUMDUP").ToString
				Retorno(intIndice).Seq = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("SEQ").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("SEQ").ToString, 0)
				' Empty or unparseable XML yields an empty basXmlCupom, so a row read here never
				' has Xmlcupom set to Nothing and can be passed back to sbAlterar.
				If p_Entrada.Tables(0).Rows(intIndice).Item("XMLCUPOM").ToString <> "" Then
					Try
						Retorno(intIndice).Xmlcupom = New basXmlCupom(XDocument.Parse(p_Entrada.Tables(0).Rows(intIndice).Item("XMLCUPOM").ToString))
					Catch ex As Exception
						Retorno(intIndice).Xmlcupom = New basXmlCupom
					End Try
				Else
					Retorno(intIndice).Xmlcupom = New basXmlCupom
				End If
				Retorno(intIndice).Statusvertis = p_Entrada.Tables(0).Rows(intIndice).Item("STATUSVERTIS").ToString
				Retorno(intIndice).SequenciaTrans = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("SEQUENCIATRANS").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("SEQUENCIATRANS").ToString, 0)
				Retorno(intIndice).CodTrans = IIf(p_Entrada.Tables(0).Rows(intIndice).Item("CODTRANS").ToString <> "", p_Entrada.Tables(0).Rows(intIndice).Item("CODTRANS").ToString, 0)
			Next

		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function

#End Region

#Region "Propriedades"

	''' <summary>
	''' Returns the repository's own Dados instance, the one that Dispose closes.
	''' </summary>
	Public ReadOnly Property Conexao As Dados Implements ICRE.Conexao
		Get
			Return objDados
		End Get
	End Property

#End Region

End Class
