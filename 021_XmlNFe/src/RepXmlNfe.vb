' Reads and writes the stored NF-e XML records in TBXMLNFE and performs the supporting lookups and
' inserts for suppliers, carriers, materials, company data, sellers, installments, document rows,
' cities and ICMS rates. Each method builds its SQL text by concatenation and runs it through the
' single Dados instance created in the constructor. Text values go between single quotes with
' quotes doubled, and numeric text from callers passes through fnNumeroSql or fnListaNumerosSql,
' which accept only integers. Most TBXMLNFE statements are scoped by
' Configuracao.Config.IN_CodEmpresa, while the other tables mostly use
' Configuracao.Config.Empresa. Most lookups map the data layer's RegistroNaoEncontrado to Nothing,
' 0, an empty string or an empty list, and rewrap any other ExcecaoBancoDados with its code and
' message; each write calls sbFazCommit after its statement and sbFazRollback when the data layer
' fails.
Imports System.Globalization
Imports BancoDados
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Friend, so only code in the same assembly can create it. An instance holds one Dados object, and
''' every method of that instance sends its statements, commits and rollbacks through that same
''' object.
''' </summary>
Friend Class RepXmlNfe

#Region "Declarações"

    ''' <summary>
    ''' Assigned once in New and never replaced; all queries and writes of the instance depend on it
    ''' being set, so a failed constructor leaves no usable instance.
    ''' </summary>
    Dim Banco As Dados

#End Region

#Region "New"
    ''' <summary>
    ''' Creating the data layer can fail with ExcecaoBancoDados; that failure is rewrapped as a
    ''' plain Exception whose message carries the code and text, so callers of New catch Exception
    ''' rather than the data-layer type.
    ''' </summary>
    Sub New()
        Try
            Banco = New Dados()
        Catch ex As ExcecaoBancoDados
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Select"

    ''' <summary>
    ''' Busca Xml da nota fiscal eletronica
    ''' </summary>
    ''' <param name="p_ChvNfe">Chave da Nfe</param>
    ''' <returns>Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_ChvNfe As String) As clsXmlNfe

        ' Finds the stored XML for one access key within the configured company, accepting only
        ' rows linked to a pedido (Numped > 0) and whose Status is 0. The key is trimmed and its
        ' quotes doubled before it is placed in the literal, so " ABC " and "ABC" reach the same
        ' row.
        Try
            Dim strSQL As String

            'Buscar o xml da nota eletronica
            strSQL = "Select top 1"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            ' IsNull turns a NULL conciliacao into an empty string, so the row handed to clsXmlNfe
            ' never holds DBNull in that column; every TBXMLNFE select in this class repeats this
            ' column list and this guard.
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            ' The configured company code is concatenated unquoted; it keeps this lookup from
            ' returning another company's XML that happens to share the key.
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.ChvNfe = '" & p_ChvNfe.Trim().Replace("'", "''") & "'"
            strSQL += " And X.Numped > 0"
            ' Status is compared with an unquoted number here, whereas the date-window searches
            ' further down compare it with quoted text such as '0'.
            strSQL += " And X.Status = 0"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' With top 1 and no Order By, the database decides which row comes back when several
            ' match. Rows(0) is read without a count check; the handler below turns the data
            ' layer's RegistroNaoEncontrado into Nothing.
            Return New clsXmlNfe(dst.Tables(0).Rows(0))

        Catch ex As ExcecaoBancoDados
            ' Not-found becomes Nothing, so callers test the result for Nothing; any other
            ' data-layer code is rewrapped with its code and message, and non-data exceptions are
            ' rethrown as they are.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Busca Xml da nota fiscal eletronica ja gravada no sistema para um pedido espeficifo e chave Nfe
    ''' </summary>
    ''' <param name="p_ChvNfe">Chave da Nfe</param>
    ''' <param name="p_NumPed">Numero do pedido</param>
    ''' <returns>Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_ChvNfe As String, ByVal p_NumPed As Long) As clsXmlNfe

        ' Looks up by key plus an exact pedido number with no Status or Numped > 0 condition, so
        ' rows of any Status are returned. It runs the same statement as the (String, Integer)
        ' version below; which of the two is bound depends only on whether the pedido argument is
        ' typed Long or Integer.
        Try
            Dim strSQL As String

            'Buscar o xml da nota eletronica
            strSQL = "Select top 1"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.ChvNfe = '" & p_ChvNfe.Trim().Replace("'", "''") & "'"
            ' p_NumPed is a Long, so concatenation writes plain digits, with a leading minus for a
            ' negative value, and no quotes are needed.
            strSQL += " And X.Numped = " & p_NumPed
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            Return New clsXmlNfe(dst.Tables(0).Rows(0))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Busca Xml da nota fiscal eletronica ja gravada no sistema para um pedido espeficifo
    ''' </summary>
    ''' <param name="p_Numped">Numero do pedido</param>
    ''' <returns>Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_Numped As Integer) As clsXmlNfe

        ' Looks up by pedido alone and takes the first row that has a non-blank access key,
        ' ignoring rows stored with an empty ChvNfe. A single Integer argument such as 120 binds
        ' to this signature, not to the key-only String one.
        Try
            Dim strSQL As String

            'Buscar o xml da nota eletronica
            strSQL = "Select top 1"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            ' Under SQL comparison rules a NULL ChvNfe does not satisfy <> '' either, so both
            ' empty and NULL keys are excluded.
            strSQL += " And X.ChvNfe <>''"
            strSQL += " And X.Numped = " & p_Numped
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            Return New clsXmlNfe(dst.Tables(0).Rows(0))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Busca Xml da nota fiscal eletronica ja gravada no sistema para um pedido espeficifo
    ''' </summary>
    ''' <param name="p_ChvNfe">Chave da nota fiscal</param>
    ''' <param name="p_Numped">Numero do pedido</param>
    ''' <returns>Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_ChvNfe As String, ByVal p_Numped As Integer) As clsXmlNfe

        ' Runs the same statement as the (String, Long) version above; an Integer pedido argument
        ' binds here. Both trim the key and double its quotes, and neither filters on Status.
        Try
            Dim strSQL As String

            'Buscar o xml da nota eletronica
            strSQL = "Select top 1"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.ChvNfe = '" & p_ChvNfe.Trim().Replace("'", "''") & "'"
            strSQL += " And X.Numped = " & p_Numped
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            Return New clsXmlNfe(dst.Tables(0).Rows(0))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Busca Xml da nota fiscal eletronica ja gravada no sistema para um pedido espeficifo
    ''' </summary>
    ''' <param name="p_Seq">Numfero sequencial</param>
    ''' <param name="p_NumNf">Numero da Nota</param>
    ''' <returns>Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_Seq As Integer, ByVal p_NumNf As String) As clsXmlNfe

        ' Finds a row by document sequence and invoice number instead of by key or pedido. NumNf
        ' is matched as trimmed text, so '000123' and '123' are different values here.
        Try
            Dim strSQL As String

            'Buscar o xml da nota eletronica
            strSQL = "Select top 1"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.Seq = " & p_Seq
            strSQL += " And X.NumNf = '" & p_NumNf.Trim().Replace("'", "''") & "'"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            Return New clsXmlNfe(dst.Tables(0).Rows(0))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reliza um busca dos Xml ja gravados no banco de dados
    ''' </summary>
    '''<param name="p_DtIni">Data inicial do filtro</param>
    '''<param name="p_DtFim">Data final do filtro</param>
    ''' <returns>Vetor de Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_DtIni As String, ByVal p_DtFim As String) As clsXmlNfe()

        ' Returns every row of the company whose DataInclusao lies between the two bounds, both
        ' ends included. The bounds go in as text exactly as given apart from quote doubling, so
        ' their format has to compare correctly against DataInclusao on the server.
        Try
            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfe() = Nothing
            Dim intLoop As Integer
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.DataInclusao Between '" & p_DtIni.Replace("'", "''") & "' And '" & p_DtFim.Replace("'", "''") & "'"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' The array grows by one slot per row through ReDim Preserve, which copies the
            ' existing items each time. With zero rows the loop never runs and the method returns
            ' Nothing, not an empty array.
            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve vetXmlNfe(intLoop)
                vetXmlNfe(intLoop) = New clsXmlNfe(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza busca dos Xmls ja gerado no sistema
    ''' </summary>
    ''' <param name="p_DtIni">Data inicial do filtro</param>
    ''' <param name="p_DtFim">Data final do filtro</param>
    ''' <param name="p_Status">Status do Xml</param>
    ''' <returns>Vetor de Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_DtIni As String, ByVal p_DtFim As String, ByVal p_Status As String) As clsXmlNfe()

        ' Same date window as the previous search, narrowed to one exact status compared as quoted
        ' text; passing "0" keeps only rows whose Status reads 0.
        Try
            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfe() = Nothing
            Dim intLoop As Integer
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.DataInclusao Between '" & p_DtIni.Replace("'", "''") & "' And '" & p_DtFim.Replace("'", "''") & "'"
            strSQL += " And X.Status = '" & p_Status.Replace("'", "''") & "'"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' Rows are copied in the order the server returns them; there is no Order By, so
            ' callers should not rely on chronological order.
            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve vetXmlNfe(intLoop)
                vetXmlNfe(intLoop) = New clsXmlNfe(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza busca dos Xmls ja gerado no sistema
    ''' </summary>
    ''' <param name="p_DtIni">Data inicial do filtro</param>
    ''' <param name="p_DtFim">Data final do filtro</param>
    ''' <param name="p_Status">Status do Xml</param>
    ''' <returns>Vetor de Classe clsXmlNfe</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfe(ByVal p_DtIni As String, ByVal p_DtFim As String, ByVal p_Status() As String) As clsXmlNfe()

        ' Same date window, with the status restricted to any of the values in p_Status through an
        ' IN list built before the query.
        Try
            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfe() = Nothing
            Dim intLoop As Integer
            ' StataAux starts with the opening quote of the first item. Every item but the last
            ' appends its quote-doubled text plus a closing quote, comma, space and the next
            ' opening quote; the last appends only its closing quote. For the array {"0", "2"} the
            ' result is '0', '2', which is placed inside X.Status in (...).
            Dim StataAux As String = "'"
            For intLoop = 0 To p_Status.Length - 1
                If intLoop <> p_Status.Length - 1 Then
                    StataAux += p_Status(intLoop).Replace("'", "''") & "', '"
                Else
                    StataAux += p_Status(intLoop).Replace("'", "''") & "'"
                End If
            Next
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.DataInclusao Between '" & p_DtIni.Replace("'", "''") & "' And '" & p_DtFim.Replace("'", "''") & "'"
            strSQL += " And X.Status in (" & StataAux & ")"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve vetXmlNfe(intLoop)
                vetXmlNfe(intLoop) = New clsXmlNfe(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza busca dos Xmls ja gerado no sistema
    ''' </summary>
    ''' <param name="p_DtIni">Data inicial do filtro</param>
    ''' <param name="p_DtFim">Data final do filtro</param>
    ''' <returns>Vetor de Classe clsXmlNfeExibicao</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfeExibicaoData(ByVal p_DtIni As String, ByVal p_DtFim As String) As clsXmlNfeExibicao()

        ' Same date-window query as the clsXmlNfe version, but each row is wrapped in
        ' clsXmlNfeExibicao for display; zero rows still give Nothing.
        Try
            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfeExibicao() = Nothing
            Dim intLoop As Integer
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.DataInclusao Between '" & p_DtIni.Replace("'", "''") & "' And '" & p_DtFim.Replace("'", "''") & "'"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve vetXmlNfe(intLoop)
                vetXmlNfe(intLoop) = New clsXmlNfeExibicao(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Busca Xml da nota fiscal eletronica ja gravada no sistema para um pedido espeficifo
    ''' </summary>
    ''' <param name="p_strNumPed">Numero do pedido</param>
    ''' <param name="p_strChanveNFE">Chave Nfe</param>
    ''' <returns>Classe clsXmlNfeExibicao</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfeExibicao(ByVal p_strNumPed As String, ByVal p_strChanveNFE As String) As clsXmlNfeExibicao

        ' Fetches one display row by pedido and key. Unlike the fnBuscaXmlNfe lookups, neither
        ' value is trimmed and there is no top 1; NumPed is compared with a quoted literal,
        ' leaving the text-to-number conversion to the server, and only the first returned row is
        ' used.
        Try
            Dim strSQL As String

            'Buscar o xml da nota eletronica
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.ChvNfe = '" & p_strChanveNFE.Replace("'", "''") & "'"
            strSQL += " And X.NumPed = '" & p_strNumPed.Replace("'", "''") & "'"

            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' Rows(0) is taken even when several rows match, so which one is shown depends on the
            ' order the server returns them.
            Return New clsXmlNfeExibicao(dst.Tables(0).Rows(0))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza busca dos Xmls ja gerado no sistema
    ''' </summary>
    ''' <param name="p_DtIni">Data inicial do filtro</param>
    ''' <param name="p_DtFim">Data final do filtro</param>
    ''' <param name="p_Status">Status do Xml</param>
    ''' <returns>Vetor de Classe clsXmlNfeExibicao</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfeExibicao(ByVal p_DtIni As String, ByVal p_DtFim As String, ByVal p_Status As String) As clsXmlNfeExibicao()

        ' Display version of the single-status date search: same filter on quoted Status, rows
        ' wrapped in clsXmlNfeExibicao, Nothing when no row is read.
        Try
            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfeExibicao() = Nothing
            Dim intLoop As Integer
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.DataInclusao Between '" & p_DtIni.Replace("'", "''") & "' And '" & p_DtFim.Replace("'", "''") & "'"
            strSQL += " And X.Status = '" & p_Status.Replace("'", "''") & "'"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve vetXmlNfe(intLoop)
                vetXmlNfe(intLoop) = New clsXmlNfeExibicao(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Realiza busca dos Xmls ja gerado no sistema
    ''' </summary>
    ''' <param name="p_DtIni">Data inicial do filtro</param>
    ''' <param name="p_DtFim">Data final do filtro</param>
    ''' <param name="p_Status">Status do Xml</param>
    ''' <returns>Vetor de Classe clsXmlNfeExibicao</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfeExibicao(ByVal p_DtIni As String, ByVal p_DtFim As String, ByVal p_Status() As String) As clsXmlNfeExibicao()

        Try

            ' Builds the quoted status list exactly as the clsXmlNfe status-array search does; if
            ' the quoting changes in one place it has to change in both.
            Dim StataAux As String = "'"
            Dim intLoop As Integer

            For intLoop = 0 To p_Status.Length - 1
                If intLoop <> p_Status.Length - 1 Then
                    StataAux += p_Status(intLoop).Replace("'", "''") & "', '"
                Else
                    StataAux += p_Status(intLoop).Replace("'", "''") & "'"
                End If
            Next

            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfeExibicao() = Nothing
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            strSQL += " And X.DataInclusao Between '" & p_DtIni.Replace("'", "''") & "' And '" & p_DtFim.Replace("'", "''") & "'"
            strSQL += " And X.Status in (" & StataAux & ")"

            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' Each result row becomes one clsXmlNfeExibicao in server order; zero rows leave
            ' vetXmlNfe as Nothing.
            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve vetXmlNfe(intLoop)
                vetXmlNfe(intLoop) = New clsXmlNfeExibicao(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Valida se o Codigo da CFOP existe
    ''' </summary>
    ''' <param name="codigo">Codigo da CFOP</param>
    ''' <returns>Existe(True) Não Existe(False)</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar se o Codigo da CFOP existe ou não
    ''' </remarks>
    Public Function fnValidaCFOP(ByVal codigo As Integer) As Boolean
        ' Checks whether a CFOP code exists in tbnop for Configuracao.Config.Empresa. The Integer
        ' is concatenated unquoted. Any exception makes the method answer False, so a query
        ' failure and a missing code produce the same result.
        Dim dst As DataSet
        Dim strSql = "SELECT Codigo from tbnop where empresa = " & Configuracao.Config.Empresa & " "
        strSql += "and codigo = " & codigo & ""
        Try
            dst = Banco.fnExecutaComando(strSql)
            ' True only when the first column of the first row has non-empty text; a NULL Codigo
            ' converts to "" and falls through to False.
            If (dst.Tables(0).Rows(0).Item(0).ToString <> "") Then
                Return True ' o CFOP existe
            End If
        Catch ex As Exception
            Return False
        End Try

        Return False ' Não Existe
    End Function

    ''' <summary>
    ''' Reads the UF column from the company's TBPAR row and compares it with the argument exactly,
    ''' with neither side trimmed; the argument itself is not part of the query. Any exception,
    ''' including a missing TBPAR row, returns False.
    ''' </summary>
    Public Function fnValidaUF(ByVal UF As String) As Boolean
        Dim dst As DataSet
        Dim strSql = "SELECT UF from tbpar where empresa = " & Configuracao.Config.Empresa & " "
        Try
            dst = Banco.fnExecutaComando(strSql)
            If (dst.Tables(0).Rows(0).Item(0).ToString = UF) Then
                Return True ' A UF é valida
            End If
        Catch ex As Exception
            Return False ' UF não é valida
        End Try

        Return False ' Não existe
    End Function

    ''' <summary>
    ''' Realiza busca dos Xmls ja gerado no sistema
    ''' </summary>
    ''' <param name="p_strDtIni">Data Inicial</param>
    ''' <param name="p_strNumPedIni"> Numero do Pedido inicial</param>
    ''' <param name="p_strDtFim">Data Final</param>
    ''' <param name="p_strNumPedFim">Numero do Pedido final</param>
    ''' <param name="p_strNumDocIni">Numero do documento inicial</param>
    ''' <param name="p_strNumDocFim">Numero do documento final</param>
    ''' <param name="p_blnStatusOk">True se esta selecionado 0K do Status</param>
    ''' <param name="p_blnStatusCanc">True esta selecionado Cancelado nas Opções do Status</param>
    ''' <param name="p_strFornecedores">Fornecedores selecionado para filtro</param>
    ''' <returns>Vetor de Classe clsXmlNfeExibicao</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar registros da tabela TBXMLNFE
    ''' </remarks>
    Public Function fnBuscaXmlNfeExibicao(ByVal p_strDtIni As String, ByVal p_strDtFim As String, ByVal p_strNumNfIni As String, ByVal p_strNumNfFim As String, ByVal p_strNumPedIni As String, ByVal p_strNumPedFim As String,
                                          ByVal p_strNumDocIni As String, ByVal p_strNumDocFim As String, ByVal p_blnStatusOk As Boolean, ByVal p_blnStatusCanc As Boolean, ByVal p_strFornecedores As String, ByVal p_strChaveNFe As String) As clsXmlNfeExibicao()



        ' Filter-screen search. The date window is always applied and each optional criterion
        ' below is appended only when its starting value is non-blank. Numeric ranges and the
        ' supplier list pass through fnNumeroSql or fnListaNumerosSql, so a non-integer value
        ' throws Valor numérico inválido before any SQL runs. Rows come back ordered by inclusion
        ' date, then sequence.
        Try
            Dim strSQL As String
            Dim vetXmlNfe As clsXmlNfeExibicao() = Nothing
            Dim intLoop As Integer
            'Buscar os xmls 
            strSQL = "Select"
            strSQL += " X.Empresa,"
            strSQL += " X.ChvNfe,"
            strSQL += " X.NumPed,"
            strSQL += " X.Seq,"
            strSQL += " X.NumNf,"
            strSQL += " X.SerieNf,"
            strSQL += " X.XMLNFe,"
            strSQL += " X.Status,"
            strSQL += " X.TpMov,"
            strSQL += " X.TipoFc,"
            strSQL += " X.CodFc,"
            strSQL += " X.DataInclusao,"
            strSQL += " X.HoraInclusao,"
            strSQL += " X.Usuario,"
            strSQL += " IsNull(X.conciliacao,'') as conciliacao"
            strSQL += " From"
            strSQL += " TBXMLNFE X"
            strSQL += " Where"
            strSQL += " X.Empresa = " & Configuracao.Config.IN_CodEmpresa
            ' Unlike the other date-window searches, both bounds are trimmed here before quote
            ' doubling.
            strSQL += " And X.DataInclusao Between '" & p_strDtIni.Trim().Replace("'", "''") & "' And '" & p_strDtFim.Trim().Replace("'", "''") & "'"

            ' The status filter is added only when exactly one option is ticked: OK alone gives
            ' Status = '0', Cancelado alone gives Status <> '0', and both or neither leave the
            ' status unfiltered.
            If p_blnStatusOk <> p_blnStatusCanc Then
                If p_blnStatusOk Then
                    strSQL += " And X.Status = '0'"
                Else
                    strSQL += " And X.Status <> '0'"
                End If
            End If

            ' Once the start is filled the end must be integer text too: NumPedIni "100" with a
            ' blank NumPedFim makes fnNumeroSql throw on the end value. Between includes both
            ' bounds.
            If p_strNumPedIni.Trim() <> "" Then
                strSQL += " And X.NumPed Between " & fnNumeroSql(p_strNumPedIni) & " And " & fnNumeroSql(p_strNumPedFim)
            End If

            ' The document range is applied to Seq, using the same start-driven rule and integer
            ' validation as the pedido range.
            If p_strNumDocIni.Trim() <> "" Then
                strSQL += " And X.Seq Between " & fnNumeroSql(p_strNumDocIni) & " And " & fnNumeroSql(p_strNumDocFim)
            End If

            If p_strNumNfIni.Trim() <> "" Then
                ' Both invoice-number bounds go in unquoted after integer validation, so "0012" is
                ' written as 12.
                strSQL += " And X.NumNf Between " & fnNumeroSql(p_strNumNfIni) & " And " & fnNumeroSql(p_strNumNfFim)
            End If

            If p_strFornecedores.Trim() <> "" Then
                ' Suppliers arrive as comma-separated text such as "10, 25,7", which becomes
                ' 10,25,7 inside the IN list; an empty item between commas throws.
                strSQL += " And X.CodFc in (" & fnListaNumerosSql(p_strFornecedores) & ")"
            End If

            If p_strChaveNFe.Trim() <> "" Then
                ' Exact match on the trimmed key, added on top of every other filter rather than
                ' replacing them.
                strSQL += " And X.ChvNfe = '" & p_strChaveNFe.Trim().Replace("'", "''") & "'"
            End If

            strSQL += " Order By X.DataInclusao Asc, X.Seq Asc"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)
            ' The array is sized once from the row count instead of grown per row; zero rows give
            ' ReDim vetXmlNfe(-1), a zero-length array, where the other array-returning TBXMLNFE
            ' searches return Nothing.
            ReDim vetXmlNfe(dst.Tables(0).Rows.Count - 1)
            For intLoop = 0 To dst.Tables(0).Rows.Count - 1
                vetXmlNfe(intLoop) = New clsXmlNfeExibicao(dst.Tables(0).Rows(intLoop))
            Next

            Return vetXmlNfe

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "SQL Insert"
    ''' <summary>
    ''' Insere um Xml ja gerado
    ''' </summary>
    ''' <param name="p_XmlNfe">ImClase com os parametros para inserção de Xml</param>
    ''' <remarks>
    ''' Sub responsavel por inserir o XML da nota eletronica de um pedido
    ''' </remarks>
    Public Sub sbInsereXmlNfe(ByVal p_XmlNfe As clsXmlNfe)


        ' Writes one TBXMLNFE row from a clsXmlNfe, taking Empresa from the object rather than
        ' from configuration. Numeric fields go in unquoted with any comma changed to a dot, so a
        ' value that prints as 12,5 under a comma-decimal culture is written as 12.5. Text fields
        ' are trimmed and quote-doubled; Conciliacao is quote-doubled but not trimmed.
        Try
            'Monta o comando SQL
            Dim strSQL As String

            'Insert
            strSQL = "insert "
            strSQL += " into TBXMLNFE"
            strSQL += " (Empresa,"
            strSQL += " ChvNfe,"
            strSQL += " NumPed,"
            strSQL += " Seq,"
            strSQL += " NumNf,"
            strSQL += " SerieNf,"
            strSQL += " XMLNFe,"
            strSQL += " Status,"
            strSQL += " TpMov,"
            strSQL += " TipoFc,"
            strSQL += " CodFc,"
            strSQL += " DataInclusao,"
            strSQL += " HoraInclusao,"
            strSQL += " Usuario,"
            strSQL += " X.conciliacao)"
            strSQL += " values("
            strSQL += p_XmlNfe.Empresa.ToString().Replace(",", ".") & ", "
            strSQL += "'" & p_XmlNfe.Chvnfe.Trim().Replace("'", "''") & "', "
            strSQL += p_XmlNfe.Numped.ToString().Replace(",", ".") & ", "
            strSQL += p_XmlNfe.Seq.ToString().Replace(",", ".") & ", "
            strSQL += "'" & p_XmlNfe.Numnf.Trim().Replace("'", "''") & "', "
            strSQL += "'" & p_XmlNfe.Serienf.Trim().Replace("'", "''") & "', "
            ' The XML is trimmed and quote-doubled, then every occurrence of the text "<nfeProc "
            ' gets a default namespace declaration inserted right after the element name. A tag
            ' written as "<nfeProc>" has no following space and is left unchanged.
            strSQL += "'" & p_XmlNfe.Xmlnfe.ToString().Trim().Replace("'", "''").Replace("<nfeProc ", "<nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" ") & "', "
            strSQL += "'" & p_XmlNfe.Status.Trim().Replace("'", "''") & "', "
            strSQL += p_XmlNfe.Tpmov.ToString().Replace(",", ".") & ", "
            strSQL += "'" & p_XmlNfe.Tipofc.Trim().Replace("'", "''") & "', "
            strSQL += p_XmlNfe.Codfc.ToString().Replace(",", ".") & ", "
            strSQL += "'" & p_XmlNfe.Datainclusao.Trim().Replace("'", "''") & "', "
            strSQL += "'" & p_XmlNfe.Horainclusao.Trim().Replace("'", "''") & "', "
            strSQL += "'" & p_XmlNfe.Usuario.Trim().Replace("'", "''") & "',"

            ' A Nothing Conciliacao is stored as an empty string, the same value the selects
            ' produce through IsNull when they read it back.
            If p_XmlNfe.Conciliacao IsNot Nothing Then
                strSQL += "'" & p_XmlNfe.Conciliacao.ToString().Replace("'", "''") & "')"
            Else
                strSQL += "'')"
            End If

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            ' The commit follows the single insert; when the data layer fails, the handler rolls
            ' back before rewrapping the error.
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "SQL Update"

    ''' <summary>
    ''' Realiza um Update de um registro da tabela TBXMLNFE
    ''' </summary>
    ''' <param name="p_ChvNFe">Chave da Nota Fiscal</param>
    ''' <param name="p_NumPed">Numero do pedido</param>
    ''' <param name="p_Seq">Sequencia do documento</param>
    ''' <param name="p_NumNf">Numero da Nota</param>
    ''' <param name="p_Serie">Serie da nota</param>
    ''' <remarks>
    ''' Update para alterar os campos da tabela TBXMLNFE 
    ''' </remarks>
    Public Sub sbAlteraXmlNfe(ByVal p_ChvNFe As String, ByVal p_NumPed As Integer, ByVal p_Seq As Integer, ByVal p_NumNf As String, ByVal p_Serie As String)
        ' Overwrites Seq, NumNf and SerieNf on the company's rows for one pedido. NumNf is trimmed
        ' before quoting, while SerieNf is written as given.
        Try
            'Monta o comando SQL
            Dim strSQL As String

            strSQL = "Update "
            strSQL += " TBXMLNFE"
            strSQL += " SET"
            strSQL += " Seq = " & p_Seq.ToString().Replace(",", ".") & ","
            strSQL += " NumNf = '" & p_NumNf.Trim().Replace("'", "''") & "',"
            strSQL += " SerieNf = '" & p_Serie.Replace("'", "''") & "'"

            strSQL += " Where"
            strSQL += " Empresa = " & Configuracao.Config.IN_CodEmpresa
            ' The blank test trims the key but the literal uses it untrimmed. A blank key widens
            ' the match to every row of the pedido with a non-empty ChvNFe, so several rows can be
            ' changed at once; a given key limits it to that key.
            If p_ChvNFe.Trim() <> "" Then
                strSQL += " and ChvNFe = '" & p_ChvNFe.Replace("'", "''") & "'"
            Else
                strSQL += " and ChvNFe <> ''"
            End If
            ' p_NumPed is an Integer and goes in unquoted.
            strSQL += " and Numped = " & p_NumPed

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Realiza um Update de um registro da tabela TBXMLNFE
    ''' </summary>
    ''' <param name="p_ChvNFe">Chave da Nota Fiscal</param>
    ''' <param name="p_NumPed">Numero do pedido</param>
    ''' <param name="p_Seq">Sequencia do documento</param>
    ''' <param name="p_NumNf">Numero da Nota</param>
    ''' <param name="p_Serie">Serie da nota</param>
    ''' <param name="p_Status">Status do Xml</param>
    ''' <remarks>
    ''' Update para alterar os campos da tabela TBXMLNFE 
    ''' </remarks>
    Public Sub sbAlteraXmlNfe(ByVal p_ChvNFe As String, ByVal p_NumPed As Integer, ByVal p_Seq As Integer, ByVal p_NumNf As String, ByVal p_Serie As String, ByVal p_Status As String)
        ' Same match rules as the previous version, additionally setting Status to the given text,
        ' quote-doubled and not trimmed.
        Try
            'Monta o comando SQL
            Dim strSQL As String

            strSQL = "Update "
            strSQL += " TBXMLNFE"
            strSQL += " SET"
            strSQL += " Seq = " & p_Seq.ToString().Replace(",", ".") & ","
            strSQL += " NumNf = '" & p_NumNf.Trim().Replace("'", "''") & "',"
            strSQL += " SerieNf = '" & p_Serie.Replace("'", "''") & "',"
            strSQL += " Status = '" & p_Status.Replace("'", "''") & "'"

            strSQL += " Where"
            strSQL += " Empresa = " & Configuracao.Config.IN_CodEmpresa
            If p_ChvNFe.Trim() <> "" Then
                strSQL += " and ChvNFe = '" & p_ChvNFe.Replace("'", "''") & "'"
            Else
                strSQL += " and ChvNFe <> ''"
            End If
            strSQL += " and Numped = " & p_NumPed

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Realiza um Update de um registro da tabela TBXMLNFE
    ''' </summary>
    ''' <param name="p_ChvNFe">Chave da Nota Fiscal</param>
    ''' <param name="p_NumPed">Numero do pedido</param>
    ''' <remarks>
    ''' Update para alterar os campos da tabela TBXMLNFE 
    ''' </remarks>
    Public Sub sbAlteraXmlNfe(ByVal p_ChvNFe As String, ByVal p_NumPed As Integer, ByVal p_Status As String)
        ' Changes only Status, with the same key and pedido match rules as the versions above,
        ' including the widening to all keyed rows of the pedido when the key is blank.
        Try
            'Monta o comando SQL
            Dim strSQL As String

            strSQL = "Update "
            strSQL += " TBXMLNFE"
            strSQL += " SET"
            strSQL += " Status = '" & p_Status.Replace("'", "''") & "'"

            strSQL += " Where"
            strSQL += " Empresa = " & Configuracao.Config.IN_CodEmpresa
            If p_ChvNFe.Trim() <> "" Then
                strSQL += " and ChvNFe = '" & p_ChvNFe.Replace("'", "''") & "'"
            Else
                strSQL += " and ChvNFe <> ''"
            End If
            strSQL += " and Numped = " & p_NumPed

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Realiza um Update de um registro da tabela TBXMLNFE
    ''' </summary>
    ''' <param name="p_ChvNFe">Chave da Nota Fiscal</param>
    ''' <param name="p_NumPed">Numero do pedido</param>
    ''' <param name="p_xmlConciliacao">xml da conciliação gerado</param>
    ''' <remarks>
    ''' Update para alterar os campos da tabela TBXMLNFE 
    ''' </remarks>
    Public Sub sbAlteraXmlNfe(ByVal p_ChvNFe As String, ByVal p_NumPed As Integer, ByVal p_xmlConciliacao As XDocument)
        Try
            'Monta o comando SQL
            Dim strSQL As String

            strSQL = "Update "
            strSQL += " TBXMLNFE"
            strSQL += " SET"
            ' XDocument.ToString() writes the element tree with indentation and without any XML
            ' declaration; that text is quote-doubled into conciliacao. A Nothing document throws
            ' NullReferenceException here, before any SQL runs.
            strSQL += " conciliacao = '" & p_xmlConciliacao.ToString().Replace("'", "''") & "'"

            strSQL += " Where"
            strSQL += " Empresa = " & Configuracao.Config.IN_CodEmpresa
            If p_ChvNFe.Trim() <> "" Then
                strSQL += " and ChvNFe = '" & p_ChvNFe.Replace("'", "''") & "'"
            Else
                strSQL += " and ChvNFe <> ''"
            End If
            strSQL += " and Numped = " & p_NumPed

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Tabela de Fornecedor"

    ''' <summary>
    ''' Busca Codigo do Fornecedor 
    ''' </summary>
    ''' <param name="p_Cnpj">Cnpj</param>
    ''' <returns>Codigo do fornecedor</returns>
    ''' <remarks>
    ''' Tabela TBFOR
    ''' </remarks>
    Public Function fnBuscaCodFornecedor(ByVal p_Cnpj As String, ByVal p_inscEstad As String) As Integer
        ' Looks up the supplier code in TBFOR by CGCCPF within Configuracao.Config.Empresa. The
        ' CNPJ must match CGCCPF exactly as stored: it is neither trimmed nor stripped of
        ' punctuation.
        Try
            Dim strSql As String
            strSql = "Select"
            strSql += " F.CodForn"
            strSql += " From"
            strSql += " TBFOR F"
            strSql += " Where"
            strSql += " F.Empresa = " & Configuracao.Config.Empresa
            strSql += " And F.CGCCPF = '" & p_Cnpj.Replace("'", "''") & "'"
            ' The CodForn text is converted to the Integer return type on Return; when several
            ' suppliers share the CNPJ, the first row returned wins.
            Return Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' On RegistroNaoEncontrado, fnBuscaCodFornecedorCNPJ repeats the CNPJ lookup. The result is
                ' 0 when that also finds no supplier, and -1 otherwise. Only the CNPJ takes part
                ' in the match.
                If fnBuscaCodFornecedorCNPJ(p_Cnpj) = 0 Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Busca Codigo do Fornecedor mas apenas pelo Cnpj
    ''' </summary>
    ''' <param name="p_Cnpj">Cnpj</param>
    ''' <returns>Codigo do fornecedor</returns>
    ''' <remarks>
    ''' Tabela TBFOR
    ''' </remarks>
    Private Function fnBuscaCodFornecedorCNPJ(ByVal p_Cnpj As String) As Integer
        ' Runs the same statement as fnBuscaCodFornecedor and returns 0 on not-found; that 0 is
        ' the value the caller's not-found handler checks.
        Try
            Dim strSql As String
            strSql = "Select"
            strSql += " F.CodForn"
            strSql += " From"
            strSql += " TBFOR F"
            strSql += " Where"
            strSql += " F.Empresa = " & Configuracao.Config.Empresa
            strSql += " And F.CGCCPF = '" & p_Cnpj.Replace("'", "''") & "'"
            Return Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 0
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Tabela de Transportadora"

    ''' <summary>
    ''' Busca Codigo da Trasportadora
    ''' </summary>
    ''' <param name="p_Cnpj">Cnpj</param>
    ''' <returns>Codigo da Trnsportadora</returns>
    ''' <remarks>
    ''' Tabela TBTRA
    ''' </remarks>
    Public Function fnBuscaCodTransportadora(ByVal p_Cnpj As String, ByVal p_inscEstad As String) As Integer
        ' Carrier code from TBTRA by CGCCPF, narrowed by InscMun only when p_inscEstad is
        ' non-blank. 0 means no carrier matched; the code text is converted to Integer on Return.
        Try
            Dim strSql As String
            strSql = "Select"
            strSql += " T.CodTransp"
            strSql += " From"
            strSql += " TBTRA T"
            strSql += " Where"
            strSql += " T.Empresa = " & Configuracao.Config.Empresa
            strSql += " And T.CGCCPF = '" & p_Cnpj.Replace("'", "''") & "'"
            ' Whitespace-only values skip the filter; any other value is compared untrimmed, so a
            ' leading space prevents a match.
            If p_inscEstad.Trim() <> "" Then
                strSql += " And T.InscMun = '" & p_inscEstad.Replace("'", "''") & "'"
            End If
            Return Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 0
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Busca Materiais"

    ''' <summary>
    ''' Busca a quantidade da Caixa de Um Produto
    ''' </summary> 
    ''' <param name="p_Codigo">Codigo do Produto</param>
    ''' <returns>Quantidade na Caixa</returns>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBMATEQ
    ''' </remarks>
    Public Function fnBuscaQuantidadeDaUnidade(ByVal p_Codigo As String, ByVal p_Unidade As String) As Integer

        ' Reads QTDUND for an equivalence code of the configured price type IN_PrecoVenda,
        ' optionally restricted to one unit. The query uses the trimmed p_Codigo.
        Try

            ' The function result is preset to 0, but every exit path returns or throws
            ' explicitly, so the preset never becomes the result.
            fnBuscaQuantidadeDaUnidade = 0

            Dim strCodigo As String = p_Codigo
            Dim intTamCodigoItem As Integer = Configuracao.Config.IN_TamCodigoItem
            If strCodigo.Length > intTamCodigoItem Then
                strCodigo = strCodigo.Substring(strCodigo.Length - intTamCodigoItem)
            End If
            If Configuracao.Config.IN_ZeroCodigoItem.Trim().ToUpper() = "SIM" Then
                If intTamCodigoItem >= 13 Then
                    strCodigo = strCodigo.PadLeft(intTamCodigoItem, "0"c)
                End If
            End If
            fnBuscaQuantidadeDaUnidade = 0
            Dim strSQL As String
            'Buscar os xmls 
            strSQL = "select "
            strSQL += " E.QTDUND"
            strSQL += " From"
            strSQL += " TBMATEQ E"
            strSQL += " where"
            strSQL += " E.EMPRESA = " & Configuracao.Config.Empresa
            strSQL += " and E.TIPO = " & Configuracao.Config.IN_PrecoVenda
            strSQL += " and E.CODEQUIV = '" & p_Codigo.Trim().Replace("'", "''") & "'"
            ' A blank unit leaves the unit unrestricted, and the first row of whatever unit the
            ' server returns is used.
            If (p_Unidade.Trim <> "") Then
                strSQL += " and E.UndItem = '" & p_Unidade.Trim.Replace("'", "''") & "'"
            End If

            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' The value is converted to the Integer return type on Return; a fractional quantity
            ' is rounded to the nearest integer with ties to even, so 2.5 becomes 2 and 3.5
            ' becomes 4.
            Return Globais.fnToDbl(dst.Tables(0).Rows(0).Item(0).ToString.Trim)

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 0
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Busca o Produto associado a um fornecedor
    ''' </summary>
    ''' <param name="p_CodFornecedor">Codigo do fornecedor</param>
    ''' <param name="p_CodItemFornecedor">Codigo do item do fornecedor</param>
    '''   <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBMATFO
    ''' </remarks>
    Public Function fnBuscaProdutoAssociado(ByVal p_CodFornecedor As Integer, ByVal p_CodItemFornecedor As String) As List(Of clsItemAssociado)

        ' Resolves a supplier's own item code to the company's equivalence records: TBMATFO links
        ' supplier and supplier item code to CODEQUIVCOMP, which joins TBMATEQ, whose CODITEM
        ' joins TBMAT for the tax columns.
        Try

            fnBuscaProdutoAssociado = Nothing

            Dim strSQL As String
            'Buscar os xmls 
            strSQL = "select "
            strSQL += " E.CODEQUIV,"
            strSQL += " E.DSCITEM,"
            strSQL += " E.UNDITEM,"
            strSQL += " E.CODITEM,"
            strSQL += " E.GRPITEM,"
            strSQL += " E.QTDUND,"
            strSQL += " M.SitTrib,"
            strSQL += " M.PercPrc2,"
            strSQL += " M.PercIsen,"
            strSQL += " M.CodICMSS,"
            strSQL += " M.CSTENTRADAPIS,"
            strSQL += " M.CSTENTRADACOFINS,"
            strSQL += " E.CodRef"
            strSQL += " From"
            strSQL += " TBMATEQ E"
            strSQL += " inner join TBMAT M on"
            strSQL += " M.Empresa = E.EMPRESA"
            strSQL += " and M.CodItem = E.CODITEM"
            strSQL += " inner join TBMATFO F "
            strSQL += " on F.EMPRESA = E.Empresa and F.CODEQUIVCOMP = E.CODEQUIV"
            strSQL += " where"
            strSQL += " E.EMPRESA = " & Configuracao.Config.Empresa
            strSQL += " and F.CODFORN = " & p_CodFornecedor
            strSQL += " and F.CODITEMFORN = '" & p_CodItemFornecedor.Trim().Replace("'", "''") & "'"
            ' Only equivalences of the configured price type IN_PrecoVenda are returned, as in the
            ' other TBMATEQ searches of this class.
            strSQL += " and E.TIPO = " & Configuracao.Config.IN_PrecoVenda
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            ' The list is created only after the query succeeds. A failure other than RegistroNaoEncontrado
            ' propagates instead of returning a partial list.
            fnBuscaProdutoAssociado = New List(Of clsItemAssociado)

            ' Each row adds an item and fills it through Last. Values are mapped by column
            ' position, so PercPrc2 lands in CSTICMS and PercIsen in CodICMS; reordering the
            ' select list changes which property receives which value.
            For intLoop As Integer = 0 To dst.Tables(0).Rows.Count - 1
                fnBuscaProdutoAssociado.Add(New clsItemAssociado)
                fnBuscaProdutoAssociado.Last.Codigo = dst.Tables(0).Rows(intLoop).Item(0).ToString.Trim()
                fnBuscaProdutoAssociado.Last.Descricao = dst.Tables(0).Rows(intLoop).Item(1).ToString.Trim()
                fnBuscaProdutoAssociado.Last.Unidade = dst.Tables(0).Rows(intLoop).Item(2).ToString.Trim()
                fnBuscaProdutoAssociado.Last.CodigoMaterial = dst.Tables(0).Rows(intLoop).Item(3).ToString.Trim()
                fnBuscaProdutoAssociado.Last.Grupo = dst.Tables(0).Rows(intLoop).Item(4).ToString.Trim()
                fnBuscaProdutoAssociado.Last.QuantidadeDaEmbalagem = dst.Tables(0).Rows(intLoop).Item(5).ToString.Trim()
                fnBuscaProdutoAssociado.Last.SitTrib = dst.Tables(0).Rows(intLoop).Item(6).ToString.Trim
                fnBuscaProdutoAssociado.Last.CSTICMS = dst.Tables(0).Rows(intLoop).Item(7).ToString.Trim
                fnBuscaProdutoAssociado.Last.CodICMS = dst.Tables(0).Rows(intLoop).Item(8).ToString.Trim
                fnBuscaProdutoAssociado.Last.CodICMSS = dst.Tables(0).Rows(intLoop).Item(9).ToString.Trim
                fnBuscaProdutoAssociado.Last.CSTPIS = dst.Tables(0).Rows(intLoop).Item(10).ToString.Trim
                fnBuscaProdutoAssociado.Last.CSTCOFINS = dst.Tables(0).Rows(intLoop).Item(11).ToString.Trim
                fnBuscaProdutoAssociado.Last.CodRef = dst.Tables(0).Rows(intLoop).Item(12).ToString.Trim
            Next

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Not-found yields an empty list rather than Nothing, so callers can iterate the
                ' result without a null check.
                Return New List(Of clsItemAssociado)
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Persistir a associação de um item
    ''' </summary>
    ''' <param name="p_objItem">CLasse cona associação de um item</param>
    '''  <remarks>
    ''' Function responsavel por fazer update ou insert de um item tabela TBMATFO
    ''' </remarks>
    Public Sub sbPersistirAssociacao(ByVal p_objItem As clsItemAssociado, ByVal p_intCodForn As Integer,
                                     ByVal p_strCodMatForn As String, ByVal p_strEmpresa As String)

        'Monta o comando SQL
        Dim strSQL As String

        ' Saves the link between a supplier item code and the company's material and equivalence
        ' codes in TBMATFO, together with the unit and package quantity.
        Try

            ' Update first, insert second. The insert runs only from the RegistroNaoEncontrado handler
            ' below, so an existing association for this company, supplier and supplier item code
            ' is overwritten rather than duplicated.
            strSQL = "update TBMATFO set "

            ' Codes are left-padded with zeros to the configured widths before quoting: with
            ' IN_TamCodigoItem 6, CodigoMaterial "123" is written as "000123". PadLeft never
            ' shortens, so a longer code is kept whole.
            strSQL += " CODITEM = '" & p_objItem.CodigoMaterial.Trim.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0"c).Replace("'", "''") & "', "
            strSQL += " CODEQUIVCOMP = '" & p_objItem.Codigo.Trim.PadLeft(Configuracao.Config.IN_TamanhoCodigo, "0"c).Replace("'", "''") & "', "
            strSQL += " UNIDADE = '" & p_objItem.Unidade.Trim().Replace("'", "''") & "', "
            ' The quantity goes in unquoted with any comma changed to a dot, the same decimal
            ' handling the other inserts use.
            strSQL += " QTDUND = " & p_objItem.QuantidadeDaEmbalagem.ToString().Replace(",", ".")

            strSQL += " where"
            ' The company comes from the argument, not from configuration; a blank value becomes 0
            ' and non-integer text throws Valor numérico inválido.
            strSQL += " EMPRESA = " & If(p_strEmpresa.Trim() <> "", fnNumeroSql(p_strEmpresa), "0")
            strSQL += " and CODFORN = " & p_intCodForn
            strSQL += " and CODITEMFORN = '" & p_strCodMatForn.Trim().Replace("'", "''") & "'"

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                ' The insert has no column list, so its eight values must follow TBMATFO's column
                ' order: company, CODITEM, supplier, supplier item code, CODEQUIVCOMP, a literal
                ' 0, unit and quantity. The padding rules match the update so both paths store the
                ' same codes.
                strSQL = "insert into TBMATFO values "
                strSQL += " (" & If(p_strEmpresa.Trim() <> "", fnNumeroSql(p_strEmpresa), "0") & ","
                strSQL += " '" & p_objItem.CodigoMaterial.Trim.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0"c).Replace("'", "''") & "', "
                strSQL += " " & p_intCodForn & ","
                strSQL += " '" & p_strCodMatForn.Trim().Replace("'", "''") & "',"
                strSQL += " '" & p_objItem.Codigo.Trim.PadLeft(Configuracao.Config.IN_TamanhoCodigo, "0"c).Replace("'", "''") & "',"
                strSQL += " 0,"
                strSQL += " '" & p_objItem.Unidade.Trim().Replace("'", "''") & "',"
                strSQL += " " & p_objItem.QuantidadeDaEmbalagem.ToString().Replace(",", ".") & ")"

                Try
                    'Executa o comando SQL e para o commit

                    Me.Banco.sbExecutaComando(strSQL)
                    Me.Banco.sbFazCommit()
                Catch ex1 As Exception
                    ' A failed insert is rolled back and rethrown with its own message, so callers
                    ' can tell an insert failure from an update failure by the text.
                    Me.Banco.sbFazRollback()
                    Throw New Exception("Erro ao inserir a associação: " & ex1.Message)
                End Try

            Else
                ' Data-layer errors other than not-found roll back and are rewrapped with their
                ' code and message; the insert is not attempted.
                Me.Banco.sbFazRollback()
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Failures outside the data layer also roll back before being rethrown.
            Me.Banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Busca os produtos filtrando pela descição
    ''' </summary>
    ''' <param name="p_Codigo">Codigo do item</param>
    ''' <param name="p_Descricao">Descrição do produto</param>
    ''' <param name="p_Unidade">unidade padrão do produtp</param>
    ''' <param name="p_Pedidos">pedidos selecionados para filtro do item</param>   
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBMATEQ
    ''' </remarks>
    Public Function fnBuscaProdutos(ByVal p_Codigo As String, ByVal p_Descricao As String, ByVal p_Unidade As String, ByVal p_Referencia As String, ByVal p_Pedidos As String) As clsItemAssociado()

        ' Candidate product search. The main path returns equivalence rows matching the code, or
        ' the items of the selected pedidos, and then appends the other equivalence codes of the
        ' same materials; results come from TBMATEQ of the configured price type joined to TBMAT.
        Try

            Dim ret As clsItemAssociado() = Nothing
            Dim strListaIn As String = ""
            Dim strListaIn2 As String = ""

            Dim strCodigo As String = p_Codigo
            Dim intTamCodigoItem As Integer = Configuracao.Config.IN_TamCodigoItem
            ' The length is checked on the untrimmed p_Codigo. A code under five characters raises
            ' RegistroNaoEncontrado on purpose, which skips the search and goes straight to the reference
            ' and description fallbacks in the handler below.
            If strCodigo.Length < 5 Then
                Throw New ExcecaoBancoDados(ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado, "Codigo menor que 5 digitos.")
            End If
            If strCodigo.Length > intTamCodigoItem Then
                strCodigo = strCodigo.Substring(strCodigo.Length - intTamCodigoItem)
            End If
            If Configuracao.Config.IN_ZeroCodigoItem.Trim().ToUpper() = "SIM" Then
                If intTamCodigoItem >= 13 Then
                    strCodigo = strCodigo.PadLeft(intTamCodigoItem, "0"c)
                End If
            End If
            fnBuscaProdutos = Nothing
            Dim strSQL As String
            'Buscar os xmls 
            strSQL = "select "
            strSQL += " E.CODEQUIV,"
            strSQL += " E.DSCITEM,"
            strSQL += " E.UNDITEM,"
            strSQL += " E.CODITEM,"
            strSQL += " E.GRPITEM,"
            strSQL += " E.QTDUND,"
            strSQL += " M.SitTrib,"
            strSQL += " M.PercPrc2,"
            strSQL += " M.PercIsen,"
            strSQL += " M.CodICMSS,"
            strSQL += " M.CSTENTRADAPIS,"
            strSQL += " M.CSTENTRADACOFINS,"
            strSQL += " E.CodRef"
            strSQL += " From"
            strSQL += " TBMATEQ E"
            strSQL += " inner join TBMAT M on"
            strSQL += " M.Empresa = E.EMPRESA"
            strSQL += " and M.CodItem = E.CODITEM"
            ' With pedidos given, the TBPECIT join keeps only equivalences that appear on those
            ' pedidos' items, matching CODEQUIV to CodMat and CODITEM to CodMat2.
            If p_Pedidos.Trim <> "" Then
                strSQL += " inner join TBPECIT P"
                strSQL += " on E.EMPRESA = P.Empresa"
                strSQL += " and E.CODEQUIV = P.CodMat"
                strSQL += " and E.CODITEM = P.CodMat2"
            End If

            strSQL += " where"
            strSQL += " E.EMPRESA = " & Configuracao.Config.Empresa
            If p_Pedidos.Trim() <> "" Then
                ' The pedido list is normalised by fnListaNumerosSql, so "15, 16" becomes 15,16
                ' and a non-integer item throws.
                strSQL += " and P.numped in (" & fnListaNumerosSql(p_Pedidos) & ")"
            End If
            strSQL += " and E.TIPO = " & Configuracao.Config.IN_PrecoVenda

            ' The code filter applies only when no pedidos are given; with pedidos, p_Codigo plays
            ' no part in the query. It is a contains match on the trimmed code, so "ABC" matches
            ' "XABCY".
            If p_Codigo.Trim() <> "" And p_Pedidos.Trim = "" Then
                strSQL += " and E.CODEQUIV like '%" & p_Codigo.Trim().Replace("'", "''") & "%'"
            End If

            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            For intLoop As Integer = 0 To dst.Tables(0).Rows.Count - 1

                ' Same positional column mapping as fnBuscaProdutoAssociado, including PercPrc2
                ' into CSTICMS and PercIsen into CodICMS.
                ReDim Preserve ret(intLoop)
                ret(intLoop) = New clsItemAssociado()
                ret(intLoop).Codigo = dst.Tables(0).Rows(intLoop).Item(0).ToString.Trim()
                ret(intLoop).Descricao = dst.Tables(0).Rows(intLoop).Item(1).ToString.Trim()
                ret(intLoop).Unidade = dst.Tables(0).Rows(intLoop).Item(2).ToString.Trim()
                ret(intLoop).CodigoMaterial = dst.Tables(0).Rows(intLoop).Item(3).ToString.Trim()
                ret(intLoop).Grupo = dst.Tables(0).Rows(intLoop).Item(4).ToString.Trim()
                ret(intLoop).QuantidadeDaEmbalagem = dst.Tables(0).Rows(intLoop).Item(5).ToString.Trim()
                ret(intLoop).SitTrib = dst.Tables(0).Rows(intLoop).Item(6).ToString.Trim
                ret(intLoop).CSTICMS = dst.Tables(0).Rows(intLoop).Item(7).ToString.Trim
                ret(intLoop).CodICMS = dst.Tables(0).Rows(intLoop).Item(8).ToString.Trim
                ret(intLoop).CodICMSS = dst.Tables(0).Rows(intLoop).Item(9).ToString.Trim
                ret(intLoop).CSTPIS = dst.Tables(0).Rows(intLoop).Item(10).ToString.Trim
                ret(intLoop).CSTCOFINS = dst.Tables(0).Rows(intLoop).Item(11).ToString.Trim
                ret(intLoop).CodRef = dst.Tables(0).Rows(intLoop).Item(12).ToString.Trim

                ' Two comma-prefixed lists are collected: strListaIn2 holds the equivalence codes
                ' already returned and strListaIn their material codes. Rows with codes A and B
                ' give ",'A','B'"; Substring(1) later drops the leading comma.
                strListaIn2 += ",'" & ret(intLoop).Codigo.Replace("'", "''") & "'"
                strListaIn += ",'" & ret(intLoop).CodigoMaterial.Replace("'", "''") & "'"

            Next

            ' Second pass: the other equivalence codes of the materials already found, excluding
            ' the codes already in ret, so each matched material contributes all its equivalences.
            strSQL = "select "
            strSQL += " E.CODEQUIV,"
            strSQL += " E.DSCITEM,"
            strSQL += " E.UNDITEM,"
            strSQL += " E.CODITEM,"
            strSQL += " E.GRPITEM,"
            strSQL += " E.QTDUND,"
            strSQL += " M.SitTrib,"
            strSQL += " M.PercPrc2,"
            strSQL += " M.PercIsen,"
            strSQL += " M.CodICMSS,"
            strSQL += " M.CSTENTRADAPIS,"
            strSQL += " M.CSTENTRADACOFINS,"
            strSQL += " E.CodRef"
            strSQL += " From"
            strSQL += " TBMATEQ E"
            strSQL += " inner join TBMAT M on"
            strSQL += " M.Empresa = E.EMPRESA"
            strSQL += " and M.CodItem = E.CODITEM"
            strSQL += " where"
            strSQL += " E.EMPRESA = " & Configuracao.Config.Empresa
            strSQL += " and E.TIPO = " & Configuracao.Config.IN_PrecoVenda
            strSQL += " and E.CODITEM in (" & strListaIn.Substring(1) & ")"
            strSQL += " and E.CODEQUIV not in (" & strListaIn2.Substring(1) & ")"

            Try
                dst = Me.Banco.fnExecutaComando(strSQL)

                For intLoop As Integer = 0 To dst.Tables(0).Rows.Count - 1

                    ' ret grows by one per extra row: with 3 items, ReDim Preserve ret(3) gives
                    ' length 4 and the new item goes to index 3, which is ret.Length - 1.
                    ReDim Preserve ret(ret.Length)
                    ret(ret.Length - 1) = New clsItemAssociado()
                    ret(ret.Length - 1).Codigo = dst.Tables(0).Rows(intLoop).Item(0).ToString.Trim()
                    ret(ret.Length - 1).Descricao = dst.Tables(0).Rows(intLoop).Item(1).ToString.Trim()
                    ret(ret.Length - 1).Unidade = dst.Tables(0).Rows(intLoop).Item(2).ToString.Trim()
                    ret(ret.Length - 1).CodigoMaterial = dst.Tables(0).Rows(intLoop).Item(3).ToString.Trim()
                    ret(ret.Length - 1).Grupo = dst.Tables(0).Rows(intLoop).Item(4).ToString.Trim()
                    ret(ret.Length - 1).QuantidadeDaEmbalagem = dst.Tables(0).Rows(intLoop).Item(5).ToString.Trim()
                    ret(ret.Length - 1).SitTrib = dst.Tables(0).Rows(intLoop).Item(6).ToString.Trim
                    ret(ret.Length - 1).CSTICMS = dst.Tables(0).Rows(intLoop).Item(7).ToString.Trim
                    ret(ret.Length - 1).CodICMS = dst.Tables(0).Rows(intLoop).Item(8).ToString.Trim
                    ret(ret.Length - 1).CodICMSS = dst.Tables(0).Rows(intLoop).Item(9).ToString.Trim
                    ret(ret.Length - 1).CSTPIS = dst.Tables(0).Rows(intLoop).Item(10).ToString.Trim
                    ret(ret.Length - 1).CSTCOFINS = dst.Tables(0).Rows(intLoop).Item(11).ToString.Trim
                    ret(ret.Length - 1).CodRef = dst.Tables(0).Rows(intLoop).Item(12).ToString.Trim

                Next

            Catch ex2 As Exception

            End Try

            ' Any failure in the second pass, its not-found included, is caught and ignored, and
            ' the first-pass results are returned as they are.
            Return ret

        Catch ex As ExcecaoBancoDados
            ' The fallback chain is reference first, then description. Each step runs only when
            ' the step before reports RegistroNaoEncontrado and its own input is not blank.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                If p_Referencia.Trim <> "" Then
                    Return fnBuscaAproximacoesREF(p_Descricao, p_Referencia)
                Else
                    ' Without a reference the search ends here with Nothing; the description
                    ' search is reached only through fnBuscaAproximacoesREF.
                    Return Nothing
                End If
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Busca aroximações da referencia
    ''' </summary>
    ''' <param name="p_Descricao">Descrição do produto</param>
    ''' <param name="p_Referencia">Codigo de referencia</param>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBMATEQ
    ''' </remarks>
    Private Function fnBuscaAproximacoesREF(ByVal p_Descricao As String, ByVal p_Referencia As String) As clsItemAssociado()

        ' Returns up to 20 equivalences whose CodRef matches p_Referencia with LIKE. No wildcards
        ' are added, so a plain value behaves like equality unless it already contains % or _.
        Try
            Dim ret As clsItemAssociado() = Nothing
            Dim strSQL As String
            'Buscar os xmls 
            strSQL = "select top 20"
            strSQL += " E.CODEQUIV,"
            strSQL += " E.DSCITEM,"
            strSQL += " E.UNDITEM,"
            strSQL += " E.CODITEM,"
            strSQL += " E.GRPITEM,"
            strSQL += " E.QTDUND,"
            strSQL += " M.SitTrib,"
            strSQL += " M.PercPrc2,"
            strSQL += " M.PercIsen,"
            strSQL += " M.CodICMSS,"
            strSQL += " M.CSTENTRADAPIS,"
            ' CodRef is not selected here, so items from this search leave CodRef unassigned and
            ' the loop reads only twelve columns.
            strSQL += " M.CSTENTRADACOFINS"
            strSQL += " From"
            strSQL += " TBMATEQ E"
            strSQL += " inner join TBMAT M on"
            strSQL += " M.Empresa = E.EMPRESA"
            strSQL += " and M.CodItem = E.CODITEM"
            strSQL += " where"
            strSQL += " E.EMPRESA = " & Configuracao.Config.Empresa
            strSQL += " and E.TIPO = " & Configuracao.Config.IN_PrecoVenda
            strSQL += " and E.CodRef like '" & p_Referencia.Trim().Replace("'", "''") & "'"
            Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

            For intLoop As Integer = 0 To dst.Tables(0).Rows.Count - 1
                ReDim Preserve ret(intLoop)
                ret(intLoop) = New clsItemAssociado()
                ret(intLoop).Codigo = dst.Tables(0).Rows(intLoop).Item(0).ToString.Trim()
                ret(intLoop).Descricao = dst.Tables(0).Rows(intLoop).Item(1).ToString.Trim()
                ret(intLoop).Unidade = dst.Tables(0).Rows(intLoop).Item(2).ToString.Trim()
                ret(intLoop).CodigoMaterial = dst.Tables(0).Rows(intLoop).Item(3).ToString.Trim()
                ret(intLoop).Grupo = dst.Tables(0).Rows(intLoop).Item(4).ToString.Trim()
                ret(intLoop).QuantidadeDaEmbalagem = dst.Tables(0).Rows(intLoop).Item(5).ToString.Trim()
                ret(intLoop).SitTrib = dst.Tables(0).Rows(intLoop).Item(6).ToString.Trim
                ret(intLoop).CSTICMS = dst.Tables(0).Rows(intLoop).Item(7).ToString.Trim
                ret(intLoop).CodICMS = dst.Tables(0).Rows(intLoop).Item(8).ToString.Trim
                ret(intLoop).CodICMSS = dst.Tables(0).Rows(intLoop).Item(9).ToString.Trim
                ret(intLoop).CSTPIS = dst.Tables(0).Rows(intLoop).Item(10).ToString.Trim
                ret(intLoop).CSTCOFINS = dst.Tables(0).Rows(intLoop).Item(11).ToString.Trim

            Next
            Return ret
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' On not-found the description search runs next, but only when there is a
                ' non-blank description; otherwise Nothing is returned.
                If p_Descricao.Trim <> "" Then
                    Return fnBuscaAproximacoesDESC(p_Descricao)
                Else
                    Return Nothing
                End If
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Busca aproximações da Descricao
    ''' </summary>
    ''' <param name="p_Descricao">Descrição do produto</param>
    ''' <remarks>
    ''' Function responsavel por Retornar um registro da tabela TBMATEQ
    ''' </remarks>
    Private Function fnBuscaAproximacoesDESC(ByVal p_Descricao As String) As clsItemAssociado()

        ' Builds a LIKE filter from at most the first two words of the description that are four
        ' or more characters long, and returns up to 20 matches.
        Try
            Dim ret As clsItemAssociado() = Nothing
            ' Splitting on single spaces yields empty entries for runs of spaces; they fail the
            ' length test and are skipped.
            Dim strPalavras As String() = p_Descricao.Split(" "c)
            Dim strTemp As String = "("
            Dim intTemp As Integer = 0
            For intPalavra As Integer = 0 To strPalavras.Length - 1
                If strPalavras(intPalavra).Trim().Length >= 4 Then
                    ' Each qualifying word is uppercased and has its quotes removed rather than
                    ' doubled, then becomes a contains pattern on DSCITEM followed by " or ".
                    strTemp += "E.DSCITEM Like '%" & strPalavras(intPalavra).Trim().ToUpper().Replace("'", "") & "%' or "
                    intTemp += 1
                End If
                ' The check runs after every word, so scanning stops as soon as two words qualify:
                ' "CAIXA DE PAPELAO 10UN" uses CAIXA and PAPELAO and never reaches 10UN.
                If intTemp = 2 Then Exit For
            Next
            ' If no word qualified, strTemp is still "(" with trimmed length 1, the query is
            ' skipped and ret stays Nothing.
            If (strTemp.Trim().Length > 1) Then

                ' Removes the trailing " or " (four characters) and closes the group, so "... Like
                ' '%PAPELAO%' or " becomes "... Like '%PAPELAO%')".
                strTemp = strTemp.Substring(0, strTemp.Length - 4) & ")"

                Dim strSQL As String
                'Buscar os xmls 
                strSQL = "select top 20"
                strSQL += " E.CODEQUIV,"
                strSQL += " E.DSCITEM,"
                strSQL += " E.UNDITEM,"
                strSQL += " E.CODITEM,"
                strSQL += " E.GRPITEM,"
                strSQL += " E.QTDUND,"
                strSQL += " M.SitTrib,"
                strSQL += " M.PercPrc2,"
                strSQL += " M.PercIsen,"
                strSQL += " M.CodICMSS,"
                strSQL += " M.CSTENTRADAPIS,"
                strSQL += " M.CSTENTRADACOFINS"
                strSQL += " From"
                strSQL += " TBMATEQ E"
                strSQL += " inner join TBMAT M on"
                strSQL += " M.Empresa = E.EMPRESA"
                strSQL += " and M.CodItem = E.CODITEM"
                strSQL += " where"
                strSQL += " E.EMPRESA = " & Configuracao.Config.Empresa
                strSQL += " and E.TIPO = " & Configuracao.Config.IN_PrecoVenda
                strSQL += " and " & strTemp
                Dim dst As DataSet = Me.Banco.fnExecutaComando(strSQL)

                For intLoop As Integer = 0 To dst.Tables(0).Rows.Count - 1
                    ReDim Preserve ret(intLoop)
                    ret(intLoop) = New clsItemAssociado()
                    ret(intLoop).Codigo = dst.Tables(0).Rows(intLoop).Item(0).ToString.Trim()
                    ret(intLoop).Descricao = dst.Tables(0).Rows(intLoop).Item(1).ToString.Trim()
                    ret(intLoop).Unidade = dst.Tables(0).Rows(intLoop).Item(2).ToString.Trim()
                    ret(intLoop).CodigoMaterial = dst.Tables(0).Rows(intLoop).Item(3).ToString.Trim()
                    ret(intLoop).Grupo = dst.Tables(0).Rows(intLoop).Item(4).ToString.Trim()
                    ret(intLoop).QuantidadeDaEmbalagem = dst.Tables(0).Rows(intLoop).Item(5).ToString.Trim()
                    ret(intLoop).SitTrib = dst.Tables(0).Rows(intLoop).Item(6).ToString.Trim
                    ret(intLoop).CSTICMS = dst.Tables(0).Rows(intLoop).Item(7).ToString.Trim
                    ret(intLoop).CodICMS = dst.Tables(0).Rows(intLoop).Item(8).ToString.Trim
                    ret(intLoop).CodICMSS = dst.Tables(0).Rows(intLoop).Item(9).ToString.Trim
                    ret(intLoop).CSTPIS = dst.Tables(0).Rows(intLoop).Item(10).ToString.Trim
                    ret(intLoop).CSTCOFINS = dst.Tables(0).Rows(intLoop).Item(11).ToString.Trim

                Next

            End If
            Return ret
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Empresa"

    ''' <summary>
    ''' fnBuscaCNPJEmpresa - Busca o cnpj da empresa logada
    ''' </summary>
    ''' <returns>String</returns>
    Public Function fnBuscaCNPJEmpresa() As String
        ' CNPJ of the configured company from TBPAR.CGC, trimmed and uppercased. Unlike most
        ' lookups here, a missing company row and a blank CGC both raise an Exception instead of
        ' returning a default.
        Try
            Dim strSql As String
            strSql = "Select P.CGC From TBPAR P where P.empresa = " & Configuracao.Config.Empresa
            Dim strCGC As String = Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString.Trim().ToUpper()
            ' The Exception for a blank CGC is not an ExcecaoBancoDados, so it passes through the
            ' generic handler and reaches the caller with this message.
            If strCGC.Trim() = "" Then
                Throw New Exception("Erro CNPJ da empresa não cadastrado, empresa: " & Configuracao.Config.Empresa)
            Else
                Return strCGC
            End If
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Erro empresa não encontrada: " & Configuracao.Config.Empresa)
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' fnBuscaNomeEmpresa - Busca o nome da empresa logada
    ''' </summary>
    ''' <returns>String</returns>
    Public Function fnBuscaNomeEmpresa() As String
        ' Builds "code - company name" in SQL and uppercases it: company 3 with RAZSOCIAL "Loja
        ' Centro" gives "3 - LOJA CENTRO". A missing company row raises an Exception naming the
        ' configured company.
        Try
            Dim strSql As String
            strSql = "Select convert(varchar,P.EMPRESA) + ' - ' + P.RAZSOCIAL From TBPAR P where P.empresa = " & Configuracao.Config.Empresa
            Return Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString.Trim().ToUpper()
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Erro empresa não encontrada: " & Configuracao.Config.Empresa)
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Vendendor"
    ''' <summary>
    ''' Busca o nome do comprador
    ''' </summary>
    ''' <param name="p_Codigo">Codigo do comprador</param>
    ''' <remarks>
    ''' Esta Function retorna um valor para o campo de vendedor
    ''' </remarks>
    Public Function fnBuscaNomeComprador(ByVal p_Codigo As String) As String
        ' Seller name from TBVEN by numeric code. Non-integer code text throws Valor numérico
        ' inválido before the query runs, and an unknown code returns an empty string.
        Try
            fnBuscaNomeComprador = ""
            Dim strSQL As String
            strSQL = "select "
            strSQL += " V.Nome"
            strSQL += " from "
            strSQL += " TBVEN V"
            strSQL += " where"
            strSQL += " V.Empresa = " & Configuracao.Config.Empresa
            strSQL += " and V.CodVend = " & fnNumeroSql(p_Codigo)
            Return Me.Banco.fnExecutaComando(strSQL).Tables(0).Rows(0).Item(0).ToString.Trim()
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return ""
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Busca o departamento do comprador
    ''' </summary>
    ''' <param name="p_Codigo">Codigo do comprador</param>
    ''' <remarks>
    ''' Esta Function retorna um valor para o campo de vendedor
    ''' </remarks>
    Public Function fnBuscaDepartamentor(ByVal p_Codigo As String) As String
        ' Same lookup and rules as fnBuscaNomeComprador, returning the Depto column instead of
        ' Nome.
        Try
            fnBuscaDepartamentor = ""
            Dim strSQL As String
            strSQL = "select "
            strSQL += " V.Depto"
            strSQL += " from "
            strSQL += " TBVEN V"
            strSQL += " where"
            strSQL += " V.Empresa = " & Configuracao.Config.Empresa
            strSQL += " and V.CodVend = " & fnNumeroSql(p_Codigo)
            Return Me.Banco.fnExecutaComando(strSQL).Tables(0).Rows(0).Item(0).ToString.Trim()
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return ""
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

#Region "Duplicata"

    ''' <summary>
    ''' Insere Duplicata
    ''' </summary>
    ''' <param name="p_Duplicata">Duplicata recebida</param>
    ''' <remarks>
    ''' Tabela TBCRE
    ''' </remarks>
    Public Sub sbInsereDuplicata(ByVal p_Duplicata As clsTbCre)
        ' Inserts one installment into TBCRE with a fixed XmlCupom payload and the text PENDENTE
        ' in StatusVertis.
        Try
            'Monta o comando SQL
            Dim strSQL As String

            'Insert
            strSQL = "insert "
            strSQL += " into TBCRE"
            strSQL += " (Empresa,"
            strSQL += " NumPed,"
            strSQL += " NumParc,"
            strSQL += " DataParc,"
            strSQL += " ValParc,"
            strSQL += " TipoPed,"
            strSQL += " NumDup,"
            strSQL += " XmlCupom,"
            strSQL += " StatusVertis)"
            strSQL += " values("
            strSQL += p_Duplicata.Empresa.ToString().Replace(",", ".") & ", "
            strSQL += p_Duplicata.NumPed.ToString().Replace(",", ".") & ", "
            strSQL += p_Duplicata.NumParc.ToString().Replace(",", ".") & ", "
            ' DataParc is inserted as trimmed text, so its format is whatever the caller supplies.
            strSQL += "'" & p_Duplicata.DataParc.Trim().Replace("'", "''") & "', "
            ' ValParc goes in unquoted with any comma changed to a dot, so 1234,56 under a
            ' comma-decimal culture is written as 1234.56.
            strSQL += p_Duplicata.ValParc.ToString().Replace(",", ".") & ", "
            strSQL += "'" & p_Duplicata.TipoPed.Trim().Replace("'", "''") & "', "
            strSQL += "'" & p_Duplicata.NumDup.ToString().Trim().Replace("'", "''") & "',"
            ' XmlCupom is a literal template whose only variable part is QtdParcelas, filled from
            ' NumParc: NumParc 3 gives <QtdParcelas>3</QtdParcelas>. The indentation spaces are
            ' stored as part of the text.
            strSQL += "'<XmlCupom>"
            strSQL += "   <Tipo>ParceladoPedido</Tipo>"
            strSQL += "   <Cheque />"
            strSQL += "   <Cartao />"
            strSQL += "   <CartaFrete />"
            strSQL += "   <CodPlan>0</CodPlan>"
            strSQL += "   <ParceladoPedido>"
            strSQL += "       <QtdParcelas>" & p_Duplicata.NumParc.ToString().Replace(",", ".") & "</QtdParcelas>"
            strSQL += "   </ParceladoPedido>"
            strSQL += "</XmlCupom>',"
            strSQL += "'PENDENTE')"


            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            'Faz um rollback e lança a exceção 
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Insere Duplicata Detalhe
    ''' </summary>
    ''' <param name="p_DuplicataDt">Duplicata recebida</param>
    ''' <remarks>
    ''' Tabela TBCREDT
    ''' </remarks>
    Public Sub sbInsereDuplicataDt(ByVal p_DuplicataDt As basTbCreDt)
        ' Detail row for an installment in TBCREDT, keyed by company, pedido and installment
        ' number like the TBCRE row; Tipo and Qtddias are inserted as trimmed, quoted text.
        Try
            'Monta o comando SQL
            Dim strSQL As String


            'Insert
            strSQL = "insert "
            strSQL += " into TBCREDT"
            strSQL += " (Empresa,"
            strSQL += " NumPed,"
            strSQL += " NumParc,"
            strSQL += " Tipo,"
            strSQL += " Qtddias)"
            strSQL += " values("
            strSQL += p_DuplicataDt.Empresa.ToString().Replace(",", ".") & ", "
            strSQL += p_DuplicataDt.Numped.ToString().Replace(",", ".") & ", "
            strSQL += p_DuplicataDt.Numparc.ToString().Replace(",", ".") & ", "
            strSQL += "'" & p_DuplicataDt.Tipo.Trim().Replace("'", "''") & "', "
            strSQL += "'" & p_DuplicataDt.Qtddias.Trim().Replace("'", "''") & "')"


            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            'Faz um rollback e lança a exceção 
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Cancelamento"

    ''' <summary>
    ''' Cancela o pedido de compra 
    ''' </summary>
    ''' <param name="p_NumPed">Pedido de compra</param>
    ''' <remarks>
    ''' Tabela TBPEC e TBXMLNFE
    ''' </remarks>
    Public Sub sbCancelaPedido(ByVal p_NumPed As String)
        ' Sets Status to 1 for the pedido in TBPEC and then in TBXMLNFE, both scoped by
        ' Configuracao.Config.Empresa. The pedido text must parse as an integer, or fnNumeroSql
        ' throws before any update runs.
        Try
            'Monta o comando SQL
            Dim strSQL As String


            'Update
            strSQL = "Update TBPEC Set"
            strSQL += " Status = 1"
            strSQL += " where"
            strSQL += " Empresa = " & Configuracao.Config.Empresa
            strSQL += " And NumPed = " & fnNumeroSql(p_NumPed)

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            ' Each update is followed by its own commit call, so the TBPEC change is committed
            ' before the TBXMLNFE update is issued rather than together with it.
            Me.Banco.sbFazCommit()

            'Update
            strSQL = "Update TBXMLNFE Set"
            strSQL += " Status = 1"
            strSQL += " where"
            strSQL += " Empresa = " & Configuracao.Config.Empresa
            ' Every TBXMLNFE row of the pedido is updated, whatever its access key.
            strSQL += " and NumPed = " & fnNumeroSql(p_NumPed)

            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            'Faz um rollback e lança a exceção 
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Documento N.E"

    ''' <summary>
    ''' Insere um documento de nota fical eletronica
    ''' </summary>
    ''' <param name="p_SeqDoc">Sequencia do documento</param>
    ''' <param name="p_Tipomov">Tipo de movimentação</param>
    ''' <param name="p_SerieNFe">Serie da nota</param>
    ''' <param name="p_NumNfe">Numero da nota</param>
    ''' <param name="p_ChaveNfe">Chave da nota</param>
    ''' <remarks>
    ''' Insere um documento de nota eletronica
    ''' </remarks>
    Public Sub sbInsereDocNE(ByVal p_SeqDoc As Integer, ByVal p_Tipomov As String, ByVal p_SerieNFe As String, ByVal p_NumNfe As String, ByVal p_ChaveNfe As String)
        ' Creates a TBDOCNE row from company, sequence, movement type, series and invoice number,
        ' with the access key stored in NUMNFE, and fills the remaining fifteen columns with '' or
        ' 0.
        Try
            'Monta o comando SQL
            Dim strSQL As String = "INSERT INTO TBDOCNE (EMPRESA,SEQ,TPMOV,SERIENF,NUMNF,NUMNFE,DTEMDOC,STTRNFE,DATANFE,HORANFE,"
            strSQL += "CODVERIF,IDLOTE,STTRREC,NUMREC,STTROK,NUMPROOK,STTRERRO,MSGERRO,STTRCANINU,"
            strSQL += "NPROCANINU,TIPOEMISS) VALUES "
            strSQL += "("
            strSQL += "" & Configuracao.Config.Empresa & ","
            strSQL += "" & p_SeqDoc & ","
            ' The movement type must be integer text; it is normalised and written unquoted, while
            ' series, number and key are trimmed and quoted.
            strSQL += fnNumeroSql(p_Tipomov) & ",'"
            strSQL += p_SerieNFe.Trim().Replace("'", "''") & "','"
            strSQL += p_NumNfe.Trim().Replace("'", "''") & "','"
            strSQL += p_ChaveNfe.Trim().Replace("'", "''") & "',"
            ' These fifteen literals pair by position with DTEMDOC through TIPOEMISS: text columns
            ' get '' and STTRNFE, STTRREC, STTROK, STTRERRO, STTRCANINU and TIPOEMISS get 0.
            ' Adding a column means adding a value at the same position.
            strSQL += "'',0,'','','','',0,'',0,'',0,'',0,'',0"
            strSQL += ")"


            'Executa o comando SQL e para o commit
            Me.Banco.sbExecutaComando(strSQL)
            Me.Banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            'Faz um rollback e lança a exceção 
            Me.Banco.sbFazRollback()
            Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Cidade"

    ''' <summary>
    ''' Busca Codigo da cidade
    ''' </summary>
    ''' <param name="p_strCodCidade">codigo do IBGE</param>
    ''' <returns>Codigo da cidade</returns>
    ''' <remarks>
    ''' Tabela TBIBGE
    ''' </remarks>
    Public Function fnBuscaCodCidade(ByVal p_strCodCidade As String) As Integer
        ' Maps an IBGE municipality code, compared as trimmed text, to the local codcidade, with
        ' no company filter; 0 means not found.
        Try
            fnBuscaCodCidade = 0
            Dim strSql As String
            strSql = "select "
            strSql += " codcidade"
            strSql += " from"
            strSql += " tbibge"
            strSql += " where"
            strSql += " CodIBGE = '" & p_strCodCidade.Trim().Replace("'", "''") & "'"
            Return Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString.Trim()
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 0
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Busca ICMS"

    ''' <summary>
    ''' Busca a Aliquota do icms
    ''' </summary>
    ''' <param name="p_intCodigo">intCodigo do ICMS</param>
    ''' <returns>Aliquota ICMS</returns>
    ''' <remarks>
    ''' Tabela TBICM
    ''' </remarks>
    Public Function fnBuscaICMS(ByVal p_intCodigo As Integer) As Double
        ' ICMS rate for a code and the configured company. The value is read as a number, passed
        ' to Globais.fnFormataValor with 2 and read back through fnToDbl, so callers receive
        ' whatever fnFormataValor yields for two places. 0 means no rate row.
        Try
            Dim strSql As String
            strSql = "select PercICMS from tbicm where empresa = " & Configuracao.Config.Empresa
            strSql += " and Codigo = " & p_intCodigo
            Return Globais.fnToDbl(Globais.fnFormataValor(Globais.fnToDbl(Me.Banco.fnExecutaComando(strSql).Tables(0).Rows(0).Item(0).ToString.Trim()), 2))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 0D
            Else
                Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Turns caller text into an integer SQL literal. Surrounding whitespace and then surrounding
    ''' single quotes are removed, the rest must parse as a Long under invariant culture with
    ''' NumberStyles.Integer, and canonical digits come back: " '0042' " gives 42, while "1.5" or an
    ''' empty string throws Valor numérico inválido.
    ''' </summary>
    Private Function fnNumeroSql(ByVal p_strValor As String) As String
        Dim lngValor As Long
        If Not Long.TryParse(p_strValor.Trim().Trim("'"c), NumberStyles.Integer, CultureInfo.InvariantCulture, lngValor) Then
            Throw New Exception("Valor numérico inválido: " & p_strValor)
        End If
        Return lngValor.ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Turns "10, 25,7" into 10,25,7 by normalising each comma-separated item with fnNumeroSql; an
    ''' empty or non-integer item, a trailing comma included, makes the whole call throw.
    ''' </summary>
    Private Function fnListaNumerosSql(ByVal p_strLista As String) As String
        Dim lstValores As New List(Of String)
        For Each strItem As String In p_strLista.Split(","c)
            lstValores.Add(fnNumeroSql(strItem))
        Next
        Return String.Join(",", lstValores)
    End Function

End Class
