' Reads and writes rows of the tbdoccf table on SQL Server through a Dados connection, mapping
' each row to a basTBDOCCF. Every query method builds its SQL text in the shared Comando field,
' runs it with objDados.fnExecutaComando, and hands the resulting DataSet to fnMontaRetorno, which
' turns the first table into a list held in Retorno. sbAlterar and sbInserir build Update and
' Insert texts the same way, run them with sbExecutaComando and commit straight after. Values are
' placed into the text directly: numbers as they are, and text inside single quotes with each
' inner quote doubled. A public constructor must open the connection before any other call, and
' Dispose closes it.
Imports BancoDados
Imports sa_glo_Componentes
Friend Class repTBDOCCF_SqlServer
  Implements ITBDOCCF

  ''' <summary>
  ''' Connection used by every method. Only the public constructors set it, so after the protected
  ''' constructor it stays Nothing until a derived class assigns it.
  ''' </summary>
  Protected objDados As Dados
  ''' <summary>
  ''' SQL text of the current call. Each method rebuilds it from the start, so a value left by an
  ''' earlier call is never reused.
  ''' </summary>
  Protected Comando As String
  ''' <summary>
  ''' Result of the most recent query. Each query method replaces it before returning it, so callers
  ''' receive a new list on every call.
  ''' </summary>
  Protected Retorno As List(Of basTBDOCCF)

  ''' <summary>
  ''' Parameterless constructor for derived classes. It opens no connection, so a derived class must
  ''' assign objDados before calling any query or write method.
  ''' </summary>
  Protected Sub New()

  End Sub

  ''' <summary>
  ''' Opens the connection with Dados, passing the credentials, the SqlServer type and an extra
  ''' connection id. Any exception raised while building Dados is thrown again to the caller, so no
  ''' half-built repository is returned.
  ''' </summary>
  Public Sub New(ByVal p_strServidor As String, _
                 ByVal p_strBanco As String, _
                 ByVal p_strUsuario As String, _
                 ByVal p_strSenha As String, _
                 ByVal p_intIdConexao As Integer)
    Try
      objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Same as the other constructor but without the connection id argument. The Dados overload it
  ''' calls decides what to use in its place.
  ''' </summary>
  Public Sub New(ByVal p_strServidor As String, _
                 ByVal p_strBanco As String, _
                 ByVal p_strUsuario As String, _
                 ByVal p_strSenha As String)
    Try
      objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Closes the connection. Any exception from sbFechaBanco is caught and discarded, so a failed
  ''' close never reaches the caller.
  ''' </summary>
  Public Sub Dispose() Implements ITBDOCCF.Dispose
    Try
      objDados.sbFechaBanco()
    Catch ex As Exception

    End Try

  End Sub

#Region "ConsultaTodos"
  ''' <summary>
  ''' Returns every row of tbdoccf with all 27 columns. The selected names must match the names read
  ''' in fnMontaRetorno, because the mapping looks columns up by name; a column dropped here makes
  ''' that lookup fail.
  ''' </summary>
  Public Overridable Function fnConsultaTodos() As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsultaTodos
    Try

      Comando = "Select" & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf"

      ' Runs the text and maps the result in one step. An error from either the query or the
      ' mapping falls into the handlers below.
      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
      ' When the data layer reports its not-found code, an empty list is returned, so callers see
      ' zero rows instead of an exception. Any other code is rethrown as a plain Exception whose
      ' text is the code, a hyphen and the message.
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

  ''' <summary>
  ''' Same query capped with Top. For p_intLimite = 50 the text starts with Select Top 50. There is
  ''' no Order By, so SQL Server decides which rows fill the cap.
  ''' </summary>
  Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsultaTodos
    Try

      Comando = "Select Top " & p_intLimite & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf"

      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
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

  ''' <summary>
  ''' Rows for one company. The integer is appended bare, so company 3 produces Where Empresa = 3.
  ''' </summary>
  Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsultaEmpresa
#Region "Comando"
    Try

      Comando = "Select" & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf" & vbCrLf
      Comando += " Where Empresa = " & p_intEmpresa

      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
      If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
        Retorno = New List(Of basTBDOCCF)
      Else
        Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
      End If
    Catch ex As Exception
      Throw ex
    End Try

    Return (Retorno)
#End Region

  End Function

  Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsultaEmpresa
#Region "Comando"
    Try

      ' Top and the company filter combine: a limit of 10 with company 3 returns at most ten rows
      ' of company 3.
      Comando = "Select Top " & p_intLimite & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf" & vbCrLf
      Comando += " Where Empresa = " & p_intEmpresa

      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
      If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
        Retorno = New List(Of basTBDOCCF)
      Else
        Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
      End If
    Catch ex As Exception
      Throw ex
    End Try

    Return (Retorno)
#End Region

  End Function

  ''' <summary>
  ''' Looks up by the same six columns that sbAlterar uses in its Where. This overload therefore
  ''' finds exactly the rows an update with the same values would touch.
  ''' </summary>
  Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Int32, _
                                           ByVal p_intNumpdv As Int32, _
                                           ByVal p_strDataAbert As String,
                                           ByVal p_intNumcupom As Int32, _
                                           ByVal p_intNumParcela As Int32, _
                                           ByVal p_intSeqTrans As Int32) As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsulta01
#Region "Comando"
    Try

      Comando = "Select" & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf" & vbCrLf
      Comando += " Where" & vbCrLf
      ' Numeric arguments are appended bare, one And clause per line, so every condition must hold
      ' for a row to match.
      Comando += " Empresa = " & p_intEmpresa & vbCrLf
      Comando += " And NumPDV = " & p_intNumpdv & vbCrLf
      ' Text values are wrapped in single quotes with each inner quote doubled, so 01'02 becomes
      ' '01''02'. The date text is sent as given, with no conversion or format check here.
      Comando += " And DataAbert = '" & Replace(p_strDataAbert, "'", "''") & "'" & vbCrLf
      Comando += " And NumCupom = " & p_intNumcupom & vbCrLf
      Comando += " And NumParcela = " & p_intNumParcela & vbCrLf
      Comando += " And SeqTrans = " & p_intSeqTrans & vbCrLf

      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
      If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
        Retorno = New List(Of basTBDOCCF)
      Else
        Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
      End If
    Catch ex As Exception
      Throw ex
    End Try

    Return (Retorno)
#End Region

  End Function

  ''' <summary>
  ''' Looks up by company and Seq only. Any number of rows may come back, since nothing here limits
  ''' the result.
  ''' </summary>
  Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Int32, _
                                           ByVal p_intSeq As Int32) As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsulta01
#Region "Comando"
    Try

      Comando = "Select" & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf" & vbCrLf
      Comando += " Where" & vbCrLf
      Comando += " Empresa = " & p_intEmpresa & vbCrLf
      Comando += " And Seq = " & p_intSeq & vbCrLf

      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
      If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
        Retorno = New List(Of basTBDOCCF)
      Else
        Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
      End If
    Catch ex As Exception
      Throw ex
    End Try

    Return (Retorno)
#End Region

  End Function

  ''' <summary>
  ''' Looks up by company plus TpDup, TpCodigo, Codigo, NumDup and DtEmiss. TpCodigo, NumDup and
  ''' DtEmiss are compared as quoted text; the other three are compared as bare numbers.
  ''' </summary>
  Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Int32, _
                                           ByVal p_intTpdup As Integer, _
                                           ByVal p_strTpcodigo As String,
                                           ByVal p_intCodigo As Int32, _
                                           ByVal p_strNumdup As String, _
                                           ByVal p_strDtemiss As String) As List(Of basTBDOCCF) Implements ITBDOCCF.fnConsulta01
#Region "Comando"
    Try

      Comando = "Select" & vbCrLf
      Comando += " Empresa," & vbCrLf
      Comando += " NumPDV," & vbCrLf
      Comando += " DataAbert," & vbCrLf
      Comando += " NumCupom," & vbCrLf
      Comando += " NumParcela," & vbCrLf
      Comando += " SitParcela," & vbCrLf
      Comando += " CodTrans," & vbCrLf
      Comando += " TpPagRec," & vbCrLf
      Comando += " NCupomImp," & vbCrLf
      Comando += " TpDup," & vbCrLf
      Comando += " TpCodigo," & vbCrLf
      Comando += " Codigo," & vbCrLf
      Comando += " NumDup," & vbCrLf
      Comando += " DtEmiss," & vbCrLf
      Comando += " Valor," & vbCrLf
      Comando += " Seq," & vbCrLf
      Comando += " Status," & vbCrLf
      Comando += " StatusCnv," & vbCrLf
      Comando += " StatusDoc," & vbCrLf
      Comando += " DtInc," & vbCrLf
      Comando += " HrInc," & vbCrLf
      Comando += " DtAtu," & vbCrLf
      Comando += " HrAtu," & vbCrLf
      Comando += " StatusSel," & vbCrLf
      Comando += " IdTituloSub," & vbCrLf
      Comando += " SeqTrans," & vbCrLf
      Comando += " IdTitulo" & vbCrLf
      Comando += " From" & vbCrLf
      Comando += " tbdoccf" & vbCrLf
      Comando += " Where" & vbCrLf
      Comando += " Empresa = " & p_intEmpresa & vbCrLf
      Comando += " And TpDup = " & p_intTpdup & vbCrLf
      Comando += " And TpCodigo = '" & Replace(p_strTpcodigo, "'", "''") & "'" & vbCrLf
      Comando += " And Codigo = " & p_intCodigo & vbCrLf
      Comando += " And NumDup = '" & Replace(p_strNumdup, "'", "''") & "'" & vbCrLf
      Comando += " And DtEmiss = '" & Replace(p_strDtemiss, "'", "''") & "'" & vbCrLf

      Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

    Catch ex As ExcecaoBancoDados
      If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
        Retorno = New List(Of basTBDOCCF)
      Else
        Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
      End If
    Catch ex As Exception
      Throw ex
    End Try

    Return (Retorno)
#End Region

  End Function

  ''' <summary>
  ''' Updates the rows identified by Empresa, NumPDV, DataAbert, NumCupom, NumParcela and SeqTrans,
  ''' overwriting the other 21 columns with the object's values. Those six key columns are never
  ''' changed by this method.
  ''' </summary>
  Public Overridable Sub sbAlterar(p_TBDOCCF As basTBDOCCF) Implements ITBDOCCF.sbAlterar
    Try
      Comando = "Update tbdoccf SET"
      Comando += " SitParcela = " & p_TBDOCCF.Sitparcela & ","
      Comando += " CodTrans = " & p_TBDOCCF.Codtrans & ","
      ' Text columns get the same quote doubling as the queries, so a value containing an
      ' apostrophe stays inside its literal.
      Comando += " TpPagRec = '" & Replace(p_TBDOCCF.Tppagrec, "'", "''") & "',"
      Comando += " NCupomImp = " & p_TBDOCCF.Ncupomimp & ","
      Comando += " TpDup = " & p_TBDOCCF.Tpdup & ","
      Comando += " TpCodigo = '" & Replace(p_TBDOCCF.Tpcodigo, "'", "''") & "',"
      Comando += " Codigo = " & p_TBDOCCF.Codigo & ","
      Comando += " NumDup = '" & Replace(p_TBDOCCF.Numdup, "'", "''") & "',"
      Comando += " DtEmiss = '" & Replace(p_TBDOCCF.Dtemiss, "'", "''") & "',"
      ' Valor is written with its comma replaced by a point. Under a culture that prints 12,5 the
      ' SQL therefore gets 12.5, which the server reads as a decimal number.
      Comando += " Valor = " & p_TBDOCCF.Valor.ToString.Replace(",", ".") & ","
      Comando += " Seq = " & p_TBDOCCF.Seq & ","
      Comando += " Status = " & p_TBDOCCF.Status & ","
      Comando += " StatusCnv = " & p_TBDOCCF.Statuscnv & ","
      Comando += " StatusDoc = " & p_TBDOCCF.Statusdoc & ","
      Comando += " DtInc = '" & Replace(p_TBDOCCF.Dtinc, "'", "''") & "',"
      Comando += " HrInc = '" & Replace(p_TBDOCCF.Hrinc, "'", "''") & "',"
      Comando += " DtAtu = '" & Replace(p_TBDOCCF.Dtatu, "'", "''") & "',"
      Comando += " HrAtu = '" & Replace(p_TBDOCCF.Hratu, "'", "''") & "',"
      Comando += " StatusSel = " & p_TBDOCCF.Statussel & ","
      Comando += " IdTituloSub = " & p_TBDOCCF.Idtitulosub & ","
      Comando += " IdTitulo = " & p_TBDOCCF.Idtitulo & ","
      ' Cuts the trailing comma after the last assignment, so ...IdTitulo = 7, becomes ...IdTitulo
      ' = 7 before Where is appended.
      Comando = Comando.Substring(0, Comando.Length - 1)
      Comando += " Where"
      ' The Where takes its key from the same object, so the key properties must hold the existing
      ' row's values. If none matches, the statement changes no row, and this method makes no
      ' row-count check.
      Comando += " Empresa = " & p_TBDOCCF.Empresa
      Comando += " And NumPDV = " & p_TBDOCCF.Numpdv
      Comando += " And DataAbert = '" & Replace(p_TBDOCCF.Dataabert, "'", "''") & "'"
      Comando += " And NumCupom = " & p_TBDOCCF.Numcupom
      Comando += " And NumParcela = " & p_TBDOCCF.Numparcela
      Comando += " And SeqTrans = " & p_TBDOCCF.Seqtrans

      ' The commit runs only after the command succeeds. If sbExecutaComando throws, control jumps
      ' to the handlers and this method commits nothing.
      objDados.sbExecutaComando(Comando)
      objDados.sbFazCommit()

    Catch ex As ExcecaoBancoDados
      ' Data-layer errors are rethrown with the code and message joined by a slash, not the hyphen
      ' the query methods use.
      Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Inserts one row with all 27 columns. The column list and the value list follow the same order,
  ''' so adding or moving a column means changing both in step.
  ''' </summary>
  Public Overridable Sub sbInserir(p_TBDOCCF As basTBDOCCF) Implements ITBDOCCF.sbInserir
    Try
      Comando = "Insert Into tbdoccf ("
      Comando += " Empresa,"
      Comando += " NumPDV,"
      Comando += " DataAbert,"
      Comando += " NumCupom,"
      Comando += " NumParcela,"
      Comando += " SitParcela,"
      Comando += " CodTrans,"
      Comando += " TpPagRec,"
      Comando += " NCupomImp,"
      Comando += " TpDup,"
      Comando += " TpCodigo,"
      Comando += " Codigo,"
      Comando += " NumDup,"
      Comando += " DtEmiss,"
      Comando += " Valor,"
      Comando += " Seq,"
      Comando += " Status,"
      Comando += " StatusCnv,"
      Comando += " StatusDoc,"
      Comando += " DtInc,"
      Comando += " HrInc,"
      Comando += " DtAtu,"
      Comando += " HrAtu,"
      Comando += " StatusSel,"
      Comando += " IdTituloSub,"
      Comando += " SeqTrans,"
      Comando += " IdTitulo,"
      ' Replaces the final comma of the column list with the closing parenthesis, so IdTitulo,
      ' becomes IdTitulo).
      Comando = Comando.Substring(0, Comando.Length - 1) & ")"
      Comando += " Values ("
      ' Numeric properties are appended without quotes through the implicit string conversion of
      ' the & operator. Text properties below are quoted with inner quotes doubled.
      Comando += p_TBDOCCF.Empresa & ","
      Comando += p_TBDOCCF.Numpdv & ","
      Comando += "'" & Replace(p_TBDOCCF.Dataabert, "'", "''") & "',"
      Comando += p_TBDOCCF.Numcupom & ","
      Comando += p_TBDOCCF.Numparcela & ","
      Comando += p_TBDOCCF.Sitparcela & ","
      Comando += p_TBDOCCF.Codtrans & ","
      Comando += "'" & Replace(p_TBDOCCF.Tppagrec, "'", "''") & "',"
      Comando += p_TBDOCCF.Ncupomimp & ","
      Comando += p_TBDOCCF.Tpdup & ","
      Comando += "'" & Replace(p_TBDOCCF.Tpcodigo, "'", "''") & "',"
      Comando += p_TBDOCCF.Codigo & ","
      Comando += "'" & Replace(p_TBDOCCF.Numdup, "'", "''") & "',"
      Comando += "'" & Replace(p_TBDOCCF.Dtemiss, "'", "''") & "',"
      ' Uses the same comma-to-point replacement as sbAlterar, so the decimal separator in the SQL
      ' does not depend on the current culture.
      Comando += p_TBDOCCF.Valor.ToString.Replace(",", ".") & ","
      Comando += p_TBDOCCF.Seq & ","
      Comando += p_TBDOCCF.Status & ","
      Comando += p_TBDOCCF.Statuscnv & ","
      Comando += p_TBDOCCF.Statusdoc & ","
      Comando += "'" & Replace(p_TBDOCCF.Dtinc, "'", "''") & "',"
      Comando += "'" & Replace(p_TBDOCCF.Hrinc, "'", "''") & "',"
      Comando += "'" & Replace(p_TBDOCCF.Dtatu, "'", "''") & "',"
      Comando += "'" & Replace(p_TBDOCCF.Hratu, "'", "''") & "',"
      Comando += p_TBDOCCF.Statussel & ","
      Comando += p_TBDOCCF.Idtitulosub & ","
      Comando += p_TBDOCCF.Seqtrans & ","
      Comando += p_TBDOCCF.Idtitulo & ","
      ' Closes the value list the same way, trimming the comma after IdTitulo and adding the
      ' parenthesis.
      Comando = Comando.Substring(0, Comando.Length - 1) & ")"

      objDados.sbExecutaComando(Comando)
      objDados.sbFazCommit()

    Catch ex As ExcecaoBancoDados
      Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

#Region "Monta Retorno"
  ''' <summary>
  ''' Maps each row of the first table of the DataSet to a basTBDOCCF by column name. Numeric
  ''' columns are read through ToString, and an empty text becomes 0; an empty text is what a
  ''' database null gives. Any other text goes through CInt or CDbl, so 12 gives 12 while
  ''' non-numeric text raises an exception. Text columns are copied as their ToString value, so a
  ''' null becomes an empty string. A DataSet with no tables fails at Tables(0).
  ''' </summary>
  Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basTBDOCCF)
    Try
      Return (From Dado As DataRow In p_dtsEntrada.Tables(0).Rows() _
              Select New basTBDOCCF With {
              .Empresa = CInt(IIf(Dado.Item("Empresa").ToString <> "", Dado.Item("Empresa").ToString, 0)),
              .Numpdv = CInt(IIf(Dado.Item("NumPDV").ToString <> "", Dado.Item("NumPDV").ToString, 0)),
              .Dataabert = Dado.Item("DataAbert").ToString,
              .Numcupom = CInt(IIf(Dado.Item("NumCupom").ToString <> "", Dado.Item("NumCupom").ToString, 0)),
              .Numparcela = CInt(IIf(Dado.Item("NumParcela").ToString <> "", Dado.Item("NumParcela").ToString, 0)),
              .Sitparcela = CInt(IIf(Dado.Item("SitParcela").ToString <> "", Dado.Item("SitParcela").ToString, 0)),
              .Codtrans = CInt(IIf(Dado.Item("CodTrans").ToString <> "", Dado.Item("CodTrans").ToString, 0)),
              .Tppagrec = Dado.Item("TpPagRec").ToString,
              .Ncupomimp = CInt(IIf(Dado.Item("NCupomImp").ToString <> "", Dado.Item("NCupomImp").ToString, 0)),
              .Tpdup = CInt(IIf(Dado.Item("TpDup").ToString <> "", Dado.Item("TpDup").ToString, 0)),
              .Tpcodigo = Dado.Item("TpCodigo").ToString,
              .Codigo = CInt(IIf(Dado.Item("Codigo").ToString <> "", Dado.Item("Codigo").ToString, 0)),
              .Numdup = Dado.Item("NumDup").ToString,
              .Dtemiss = Dado.Item("DtEmiss").ToString,
              .Valor = CDbl(IIf(Dado.Item("Valor").ToString <> "", Dado.Item("Valor").ToString, 0)),
              .Seq = CInt(IIf(Dado.Item("Seq").ToString <> "", Dado.Item("Seq").ToString, 0)),
              .Status = CInt(IIf(Dado.Item("Status").ToString <> "", Dado.Item("Status").ToString, 0)),
              .Statuscnv = CInt(IIf(Dado.Item("StatusCnv").ToString <> "", Dado.Item("StatusCnv").ToString, 0)),
              .Statusdoc = CInt(IIf(Dado.Item("StatusDoc").ToString <> "", Dado.Item("StatusDoc").ToString, 0)),
              .Dtinc = Dado.Item("DtInc").ToString,
              .Hrinc = Dado.Item("HrInc").ToString,
              .Dtatu = Dado.Item("DtAtu").ToString,
              .Hratu = Dado.Item("HrAtu").ToString,
              .Statussel = CInt(IIf(Dado.Item("StatusSel").ToString <> "", Dado.Item("StatusSel").ToString, 0)),
              .Idtitulosub = CInt(IIf(Dado.Item("IdTituloSub").ToString <> "", Dado.Item("IdTituloSub").ToString, 0)),
              .Seqtrans = CInt(IIf(Dado.Item("SeqTrans").ToString <> "", Dado.Item("SeqTrans").ToString, 0)),
              .Idtitulo = CInt(IIf(Dado.Item("IdTitulo").ToString <> "", Dado.Item("IdTitulo").ToString, 0))
              }).ToList()
    Catch ex As Exception
      ' Conversion or missing-column errors pass to the calling query method. That method's
      ' general handler throws them again, so a single bad row makes the whole query fail.
      Throw ex
    End Try

  End Function
#End Region
End Class
