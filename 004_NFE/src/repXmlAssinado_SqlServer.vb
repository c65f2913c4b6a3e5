' Reads and writes rows of ADATBFIS_XMLASSINADO, each holding a key, a lot number, an XML
' document, a user, a date and a time. The constructor opens a BancoDados.Dados connection and
' Dispose closes it. Queries build SQL text in Comando and run it with fnExecutaComando. The
' returned DataSet goes to fnMontaRetorno, which maps each row to a basXmlAssinado and parses the
' XML column through fnVerificaXml. Writes build an Insert or Update, run it with sbExecutaComando
' and commit at once; text values have single quotes doubled before being placed between quotes.
Option Strict On
Option Explicit On
Option Infer Off

Imports BancoDados
Imports System.Xml.Linq
Imports System.Collections.Generic

Class repXmlAssinado_SqlServer
	Implements IXmlAssinado

	''' <summary>
	''' Created in the constructor; every query and write goes through it, and Dispose closes it.
	''' </summary>
	Dim objDados As BancoDados.Dados
	''' <summary>
	''' Comando and Retorno are instance state rewritten by each call, so one instance serves one
	''' call at a time.
	''' </summary>
	Dim Comando As String
	Dim Retorno As List(Of basXmlAssinado)

	Public Sub New()

		Try
			objDados = New BancoDados.Dados()
		Catch ex As Exception
			Throw ex
		End Try
	
	End Sub
	Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
	
		Try
			' The database type is fixed to SqlServer here; the server, database, user, password
			' and connection id are passed through as given.
			objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
		Catch ex As Exception
			Throw ex
		End Try
	
	End Sub
	Public Sub Dispose() Implements IXmlAssinado.Dispose

		Try
			' Any error while closing is swallowed, so Dispose does not throw from here.
			objDados.sbFechaBanco()
		Catch ex As Exception
		
		End Try
	
	End Sub
	Public Function fnConsultaTodos() As List(Of basXmlAssinado) Implements IXmlAssinado.fnConsultaTodos

		Try

			Comando = "Select" & vbCrLf
			Comando &= " CHAVENFE," & vbCrLf
			Comando &= " NLOTE," & vbCrLf
			Comando &= " CAMPO_XML," & vbCrLf
			Comando &= " USUARIO," & vbCrLf
			Comando &= " DTINC," & vbCrLf
			Comando &= " HRINC" & vbCrLf
			Comando &= " From" & vbCrLf
			Comando &= " ADATBFIS_XMLASSINADO"

			' fnMontaRetorno reads only the first table of the returned DataSet.
			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch ex As BancoDados.ExcecaoBancoDados
			' The data layer reports an empty result as RegistroNaoEncontrado. That becomes an empty list,
			' so callers never get Nothing; other codes are rethrown as "code - message".
			If (ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado) Then
				Retorno = New List(Of basXmlAssinado)
			Else
				Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
			End If
		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function
	Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basXmlAssinado) Implements IXmlAssinado.fnConsultaTodos

		Try

			' The limit goes straight into Top; 50 gives "Select Top 50". With no Order By, SQL
			' Server decides which rows come back.
			Comando = "Select Top " & p_intLimite & vbCrLf
			Comando &= " CHAVENFE," & vbCrLf
			Comando &= " NLOTE," & vbCrLf
			Comando &= " CAMPO_XML," & vbCrLf
			Comando &= " USUARIO," & vbCrLf
			Comando &= " DTINC," & vbCrLf
			Comando &= " HRINC" & vbCrLf
			Comando &= " From" & vbCrLf
			Comando &= " ADATBFIS_XMLASSINADO"

			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch ex As BancoDados.ExcecaoBancoDados
			If (ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado) Then
				Retorno = New List(Of basXmlAssinado)
			Else
				Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
			End If
		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function
	Public Function fnConsulta01(p_strChavenfe As String) As List(Of basXmlAssinado) Implements IXmlAssinado.fnConsulta01

		Try

			Comando = "Select" & vbCrLf
			Comando &= " CHAVENFE," & vbCrLf
			Comando &= " NLOTE," & vbCrLf
			Comando &= " CAMPO_XML," & vbCrLf
			Comando &= " USUARIO," & vbCrLf
			Comando &= " DTINC," & vbCrLf
			Comando &= " HRINC" & vbCrLf
			Comando &= " From" & vbCrLf
			Comando &= " ADATBFIS_XMLASSINADO" & vbCrLf
			Comando &= " Where" & vbCrLf
			' Quotes in the key are doubled, so a key O'X is sent as 'O''X'.
			Comando &= " CHAVENFE = '" & Replace(p_strChavenfe, "'", "''") & "'" & vbCrLf

			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch ex As BancoDados.ExcecaoBancoDados
			If (ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado) Then
				Retorno = New List(Of basXmlAssinado)
			Else
				Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
			End If
		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function
	Public Function fnConsulta01(p_strChavenfe As String, p_dblNlote As Double) As List(Of basXmlAssinado) Implements IXmlAssinado.fnConsulta01

		Try

			Comando = "Select" & vbCrLf
			Comando &= " CHAVENFE," & vbCrLf
			Comando &= " NLOTE," & vbCrLf
			Comando &= " CAMPO_XML," & vbCrLf
			Comando &= " USUARIO," & vbCrLf
			Comando &= " DTINC," & vbCrLf
			Comando &= " HRINC" & vbCrLf
			Comando &= " From" & vbCrLf
			Comando &= " ADATBFIS_XMLASSINADO" & vbCrLf
			Comando &= " Where" & vbCrLf
			Comando &= " CHAVENFE = '" & Replace(p_strChavenfe, "'", "''") & "'" & vbCrLf
			' The lot number is written unquoted as CStr text; 15 gives "And NLOTE = 15".
			Comando &= " And NLOTE = " & CStr(p_dblNlote) & vbCrLf

			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

		Catch ex As BancoDados.ExcecaoBancoDados
			If (ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado) Then
				Retorno = New List(Of basXmlAssinado)
			Else
				Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
			End If
		Catch ex As Exception
			Throw ex
		End Try

		Return Retorno

	End Function
	Public Sub sbAlterar(p_XmlAssinado As basXmlAssinado) Implements IXmlAssinado.sbAlterar

		' Every column except CHAVENFE is overwritten; CHAVENFE only selects the row to change.
		Comando = "Update ADATBFIS_XMLASSINADO SET"
		Comando &= " NLOTE = " & CStr(p_XmlAssinado.Nlote) & ","
		' Campo_xml must be set, since ToString is called on it; DisableFormatting writes it
		' without added indentation.
		Comando &= " CAMPO_XML = '" & Replace(p_XmlAssinado.Campo_xml.ToString(SaveOptions.DisableFormatting), "'", "''") & "',"
		Comando &= " USUARIO = '" & Replace(p_XmlAssinado.Usuario, "'", "''") & "',"
		Comando &= " DTINC = '" & Replace(p_XmlAssinado.Dtinc, "'", "''") & "',"
		Comando &= " HRINC = '" & Replace(p_XmlAssinado.Hrinc, "'", "''") & "',"
		' Drops the trailing comma after HRINC so the Where clause follows a well-formed SET list.
		Comando = Comando.Substring(0, Comando.Length - 1)
		Comando &= " Where"
		Comando &= " CHAVENFE = '" & Replace(p_XmlAssinado.Chavenfe, "'", "''") & "'"

		Try
			objDados.sbExecutaComando(Comando)
			' The commit runs only if the command succeeded; a failure jumps past it to the Catch.
			objDados.sbFazCommit()
		Catch ex As BancoDados.ExcecaoBancoDados
			' Write errors are reported as "code/message", while the queries use "code - message".
			Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub
	Public Sub sbInserir(p_XmlAssinado As basXmlAssinado) Implements IXmlAssinado.sbInserir

		Comando = "Insert Into ADATBFIS_XMLASSINADO ("
		Comando &= " CHAVENFE,"
		Comando &= " NLOTE,"
		Comando &= " CAMPO_XML,"
		Comando &= " USUARIO,"
		Comando &= " DTINC,"
		Comando &= " HRINC,"
		' Removes the comma after HRINC and closes the column list; the Values list below is
		' closed the same way.
		Comando = Comando.Substring(0, Comando.Length - 1) & ")"
		Comando &= " Values ("
		Comando &= "'" & Replace(p_XmlAssinado.Chavenfe, "'", "''") & "',"
		Comando &= CStr(p_XmlAssinado.Nlote) & ","
		' Values must stay in the same order as the column list: key, lot, XML, user, date, time.
		Comando &= "'" & Replace(p_XmlAssinado.Campo_xml.ToString(SaveOptions.DisableFormatting), "'", "''") & "',"
		Comando &= "'" & Replace(p_XmlAssinado.Usuario, "'", "''") & "',"
		Comando &= "'" & Replace(p_XmlAssinado.Dtinc, "'", "''") & "',"
		Comando &= "'" & Replace(p_XmlAssinado.Hrinc, "'", "''") & "',"
		Comando = Comando.Substring(0, Comando.Length - 1) & ")"

		Try
			objDados.sbExecutaComando(Comando)
			objDados.sbFazCommit()
		Catch ex As BancoDados.ExcecaoBancoDados
			Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basXmlAssinado)

		Try

			Return (From Registro In p_dtsEntrada.Tables(0).Rows.Cast(Of DataRow)()
						 Select New basXmlAssinado With {
							 .Chavenfe = Registro("CHAVENFE").ToString,
							 .Nlote = CDbl(IIf(Registro("NLOTE").ToString <> "", Registro("NLOTE").ToString, 0)),
							 .Campo_xml = fnVerificaXml(Registro("CAMPO_XML").ToString),
							 .Usuario = Registro("USUARIO").ToString,
							 .Dtinc = Registro("DTINC").ToString,
							 .Hrinc = Registro("HRINC").ToString
						 }
					 ).ToList

		Catch ex As Exception
			Throw ex
		End Try

	End Function
	Private Function fnVerificaXml(p_strEntrada As String) As XDocument

		Try

			fnVerificaXml = Nothing

			' PreserveWhitespace keeps whitespace nodes as stored; empty or malformed text lands
			' in the Catch and returns Nothing.
			Return XDocument.Parse(p_strEntrada, LoadOptions.PreserveWhitespace)

		Catch ex As Exception
			Return Nothing
		End Try

	End Function

End Class
