''' <summary>
''' Reads and writes the per-company menu rows of SATBGLO_MENUADAPTA on SQL Server through one
''' BancoDados.Dados created per instance. Both queries pass the returned DataSet to fnMontaRetorno,
''' which turns each row into a basMenuElroro and parses the MENU column as XML into a clsMenu.
''' sbAlterar and sbInserir go the other way, serialising Menu with fnToXml, and commit right after
''' their single statement. The SQL text and the query result are held in instance fields that every
''' call overwrites.
''' </summary>
Friend Class repMenuElroro_SqlServer
	Implements IMenuElroro

	Private objDados As BancoDados.Dados
	''' <summary>
	''' Rebuilt from scratch by every method before it runs, so it only ever holds the latest
	''' statement.
	''' </summary>
	Private Comando As String
	''' <summary>
	''' Shared by both fnConsulta01 overloads as the value they return.
	''' </summary>
	Private Retorno As List(Of basMenuElroro)

	Public Sub New()
		Try
			objDados = New BancoDados.Dados
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Reads one company's row. If the company has none (RegistroNaoEncontrado), it returns an
	''' empty list.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As List(Of basMenuElroro) Implements IMenuElroro.fnConsulta01 
		
		Comando = "Select"
		Comando &= " EMPRESA,"
		Comando &= " MENU,"
		Comando &= " DATACRIACAO,"
		Comando &= " HORACRIACAO,"
		Comando &= " DATAALTERACAO,"
		Comando &= " HORAALTERACAO,"
		Comando &= " USUARIOALTERACAO"
		Comando &= " From"
		Comando &= " SATBGLO_MENUADAPTA"
		Comando &= " Where"
		' The integer is concatenated into the text, so a company of 12 gives "Where Empresa =
		' 12".
		Comando &= " Empresa = " & p_intEmpresa

		Try
			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))				
		Catch ex As BancoDados.ExcecaoBancoDados
			If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
				Retorno = New List(Of basMenuElroro)
			Else
				' Any other database error code is rewrapped as a plain Exception whose message
				' reads "code - message".
				Throw New Exception(CStr(ex.Codigo) & " - " & ex.Mensagem)
			End If
		Catch ex As Exception
			Throw ex
		End Try
		
		Return Retorno
	End Function
	
	''' <summary>
	''' Reads all rows. RegistroNaoEncontrado gives an empty list, never Nothing.
	''' </summary>
	Public Function fnConsulta01() As List(Of basMenuElroro) Implements IMenuElroro.fnConsulta01 
		
		Comando = "Select"
		Comando &= " EMPRESA,"
		Comando &= " MENU,"
		Comando &= " DATACRIACAO,"
		Comando &= " HORACRIACAO,"
		Comando &= " DATAALTERACAO,"
		Comando &= " HORAALTERACAO,"
		Comando &= " USUARIOALTERACAO"
		Comando &= " From"
		Comando &= " SATBGLO_MENUADAPTA"

		Try
			Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))				
		Catch ex As BancoDados.ExcecaoBancoDados
			If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
				Retorno = New List(Of basMenuElroro)
			Else
				Throw New Exception(CStr(ex.Codigo) & " - " & ex.Mensagem)
			End If
		Catch ex As Exception
			Throw ex
		End Try
		
		Return Retorno
	End Function
	
	Public Sub sbAlterar(ByVal p_MenuElroro As basMenuElroro) Implements IMenuElroro.sbAlterar
		Comando = "Update SATBGLO_MENUADAPTA SET"
		Comando &= " EMPRESA = " & p_MenuElroro.Empresa & ","
		' Menu must not be Nothing, because fnToXml is called on it. Single quotes are doubled so
		' each value stays one SQL string literal; for example, O'Neil becomes O''Neil.
		Comando &= " MENU = '" & Replace(p_MenuElroro.Menu.fnToXml().ToString(), "'", "''") & "',"
		Comando &= " DATACRIACAO = '" & Replace(p_MenuElroro.Datacriacao, "'", "''") & "',"
		Comando &= " HORACRIACAO = '" & Replace(p_MenuElroro.Horacriacao, "'", "''") & "',"
		Comando &= " DATAALTERACAO = '" & Replace(p_MenuElroro.Dataalteracao, "'", "''") & "',"
		Comando &= " HORAALTERACAO = '" & Replace(p_MenuElroro.Horaalteracao, "'", "''") & "',"
		Comando &= " USUARIOALTERACAO = '" & Replace(p_MenuElroro.Usuarioalteracao, "'", "''") & "',"
		' Removes the comma left after the last SET item.
		Comando = Comando.Substring(0, Comando.Length - 1)
		Comando &= " Where"
		' The row is found by the same Empresa that SET writes, so EMPRESA is rewritten with its
		' own value and never changes the key.
		Comando &= " Empresa = " & p_MenuElroro.Empresa	

		Try
			objDados.sbExecutaComando(Comando)
			objDados.sbFazCommit()							
		Catch ex As BancoDados.ExcecaoBancoDados
			' Here the rewrapped message reads "code/message", unlike the "code - message" of the
			' queries.
			Throw New Exception(CStr(ex.Codigo) & "/" & ex.Mensagem)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Sub sbInserir(ByVal p_MenuElroro As basMenuElroro) Implements IMenuElroro.sbInserir
		Comando = "Insert Into SATBGLO_MENUADAPTA ("
		Comando &= " EMPRESA,"
		Comando &= " MENU,"
		Comando &= " DATACRIACAO,"
		Comando &= " HORACRIACAO,"
		Comando &= " DATAALTERACAO,"
		Comando &= " HORAALTERACAO,"
		Comando &= " USUARIOALTERACAO,"
		' Swaps the trailing comma of the column list for the closing parenthesis.
		Comando = Comando.Substring(0, Comando.Length - 1) & ")"
		Comando &= " Values ("
		Comando &= p_MenuElroro.Empresa & ","
		Comando &= "'" & Replace(p_MenuElroro.Menu.fnToXml().ToString(), "'", "''") & "',"
		Comando &= "'" & Replace(p_MenuElroro.Datacriacao, "'", "''") & "',"
		Comando &= "'" & Replace(p_MenuElroro.Horacriacao, "'", "''") & "',"
		Comando &= "'" & Replace(p_MenuElroro.Dataalteracao, "'", "''") & "',"
		Comando &= "'" & Replace(p_MenuElroro.Horaalteracao, "'", "''") & "',"
		Comando &= "'" & Replace(p_MenuElroro.Usuarioalteracao, "'", "''") & "',"
		' Same trimming for the values list. The seven values follow the column order above.
		Comando = Comando.Substring(0, Comando.Length - 1) & ")"
		
		Try
			objDados.sbExecutaComando(Comando)
			objDados.sbFazCommit()
		Catch ex As BancoDados.ExcecaoBancoDados
			Throw New Exception(CStr(ex.Codigo) & "/" & ex.Mensagem)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Builds one basMenuElroro per row of the first table, in row order.
	''' </summary>
	Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basMenuElroro)
		Dim MenuElroro As List(Of basMenuElroro)
		Dim intCont As Integer
		
		Try
			MenuElroro = New List(Of basMenuElroro)
			For intCont = 0 To p_Entrada.Tables(0).Rows.Count - 1
				MenuElroro.Add(New basMenuElroro)
				' An empty EMPRESA becomes 0. IIf evaluates both branches and returns an Object,
				' which is converted on assignment to Empresa.
				MenuElroro(intCont).Empresa = IIf(p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString() <> "", p_Entrada.Tables(0).Rows(intCont)("EMPRESA").ToString(), 0)
				If p_Entrada.Tables(0).Rows(intCont)("MENU").ToString() <> "" Then
					Try
						' A MENU value that is not valid XML leaves Menu as Nothing for that row
						' instead of failing the whole list.
						MenuElroro(intCont).Menu = New clsMenu(XDocument.Parse(p_Entrada.Tables(0).Rows(intCont)("MENU").ToString()))
					Catch ex As Exception
						MenuElroro(intCont).Menu = Nothing
					End Try
				Else
					MenuElroro(intCont).Menu = Nothing
				End If
				' Dates, times and user are copied as text. A DBNull column gives an empty string
				' through ToString.
				MenuElroro(intCont).Datacriacao = p_Entrada.Tables(0).Rows(intCont)("DATACRIACAO").ToString()
				MenuElroro(intCont).Horacriacao = p_Entrada.Tables(0).Rows(intCont)("HORACRIACAO").ToString()
				MenuElroro(intCont).Dataalteracao = p_Entrada.Tables(0).Rows(intCont)("DATAALTERACAO").ToString()
				MenuElroro(intCont).Horaalteracao = p_Entrada.Tables(0).Rows(intCont)("HORAALTERACAO").ToString()
				MenuElroro(intCont).Usuarioalteracao = p_Entrada.Tables(0).Rows(intCont)("USUARIOALTERACAO").ToString()
			Next
		Catch ex As Exception
			Throw ex
		End Try
		
		Return MenuElroro
	End Function

End Class
