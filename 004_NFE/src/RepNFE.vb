' Data access for the notes kept in TBDOCNE and their related document, item, customer, company
' and XML tables: each method builds one SQL string, runs it through the shared Dados object and
' returns a DataSet, a single value or nothing. Most queries filter on the Empresa given to the
' constructor. The RPS counter methods instead read the company from Configuracao.Config, and
' fnBuscaDadosDocumentoNFE takes its own company argument. Every write runs one statement and
' commits at once, rolling back and rethrowing on any exception, so multi-step operations such as
' fcPegaProximoSequencialExternoRPS commit each step separately. fcConsultarRPSExterno creates the
' counter row when it is missing, while fcPegaProximoSequencialExternoRPS only reads and advances
' an existing one. sbPersistirXmlNFE consumes a dictionary with the keys fnBuscaDadosDocumentoNFE
' fills, plus DataInclusao and HoraInclusao.
Imports sa_glo_FuncoesGlobais
Imports BancoDados


Public Class RepNFE
    ''' <summary>
    ''' Single connection object used by every method, so each commit or rollback issued here acts
    ''' on whatever this one Dados instance has pending.
    ''' </summary>
    Private banco As Dados
    ''' <summary>
    ''' Company code that the note queries and updates filter on; the RPS counter methods ignore it
    ''' and use Configuracao.Config.Empresa.
    ''' </summary>
    Private Empresa As Int32

    ''' <summary>
    ''' Only stores the company and opens the data object; both catch blocks rethrow unchanged, so a
    ''' failure creating Dados reaches the caller as is.
    ''' </summary>
    Sub New(ByVal p_Empresa As Int32)
        Try
            Empresa = p_Empresa
            banco = New BancoDados.Dados
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the current RPS counter for a municipality without advancing it, creating the
    ''' counter row at 1 when none exists.
    ''' </summary>
    Public Function fcConsultarRPSExterno(p_strMunicipio As String) As Long
        Dim strComando As String
        Try
            strComando = "SELECT NUMRPS FROM SATBGLD_CONTROLE_RPS "
            ' The counter is keyed by origin group, company and municipality, all three taken from
            ' global configuration rather than from the Empresa field.
            strComando = strComando & vbCrLf & "WHERE GRPEMPRESA = " & Configuracao.Config.IN_EmpresaOrigem
            strComando = strComando & vbCrLf & "  And Empresa    = " & Configuracao.Config.Empresa
            ' Here the municipality is trimmed and upper-cased, with quotes doubled; the insert
            ' done on a miss stores it trimmed only.
            strComando = strComando & vbCrLf & "  And Municipio  = '" & p_strMunicipio.Trim().ToUpper.Replace("'", "''") & "'"

            ' Val turns the stored value into a number, so a non-numeric text yields 0 rather than
            ' an error, and the result is narrowed to Long.
            Return Val(banco.fnExecutaComando(strComando).Tables(0).Rows(0)("NumRps"))

        Catch ex As ExcecaoBancoDados
            ' On a missing row a counter row holding 1 is inserted and committed, and 1 is
            ' returned to agree with what was stored; any other data-layer code is rewrapped as a
            ' plain Exception reading "code - message".
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                sbIncluirHDRExterno(p_strMunicipio)
                Return 1
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Hands out the current RPS number to a document and advances the counter. Example: stored
    ''' NUMRPS 41 gives TBDOC row p_intNumDoc NumRps 41, the counter becomes 42, and 41 is returned.
    ''' </summary>
    Public Function fcPegaProximoSequencialExternoRPS(p_strMunicipio As String, p_intNumDoc As Long) As Long
        Try
            Dim strComando As String
            Dim intNumRPS As Long
            Dim intNumRPSAux As Long
            strComando = "SELECT NUMRPS FROM SATBGLD_CONTROLE_RPS "
            strComando = strComando & vbCrLf & "WHERE GRPEMPRESA = " & Configuracao.Config.IN_EmpresaOrigem
            strComando = strComando & vbCrLf & "  And Empresa    = " & Configuracao.Config.Empresa
            strComando = strComando & vbCrLf & "  And Municipio  = '" & p_strMunicipio.Trim().Replace("'", "''") & "'"

            ' No row is created here; if the counter is missing the read fails and the exception
            ' propagates, so fcConsultarRPSExterno has to have run for this municipality first.
            intNumRPS = Val(banco.fnExecutaComando(strComando).Tables(0).Rows(0)("NumRps"))

            intNumRPSAux = intNumRPS + 1

            ' The document update commits before the counter is advanced, so if the next step
            ' fails the document keeps this number while the counter still holds it.
            sbAtualizaDocumentoRPSExterno(intNumRPS, p_intNumDoc)

            ' Separate statement and commit, so two callers reading the same value before either
            ' writes can receive the same number.
            sbAtualizaHDRExterno(intNumRPSAux, p_strMunicipio)

            Return intNumRPS
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Creates the counter row starting at 1 for the configured group, company and municipality,
    ''' stamping user, date as yyyyMMdd and time as HHmmss.
    ''' </summary>
    Public Sub sbIncluirHDRExterno(p_strMunicipio As String)
        Try

            Dim strComando As String

            strComando = "INSERT INTO SATBGLD_CONTROLE_RPS"
            strComando += " ( [GRPEMPRESA], [EMPRESA], [MUNICIPIO], [NUMRPS], [USUARIO], [DTATU], [HrAtu] )"
            ' Municipality and user have single quotes doubled before being embedded; the numeric
            ' company codes are concatenated as is.
            strComando += vbCrLf & "VALUES (" & Configuracao.Config.IN_EmpresaOrigem & ", " & Configuracao.Config.Empresa & ", '" & p_strMunicipio.Trim().Replace("'", "''") & "' , 1, '" & Replace(Configuracao.Config.Usuario, "'", "''") & "','" & Format(Now(), "yyyyMMdd") & "' , '" & Format(Now(), "HHmmss") & "' )"

            banco.sbExecutaComando(strComando)
            ' Commits on the shared connection immediately; a failure rolls back and rethrows the
            ' original exception.
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites the counter for the municipality with the given value; it does not add to it, so
    ''' callers pass the already incremented number.
    ''' </summary>
    Public Sub sbAtualizaHDRExterno(p_intNumRps As Long, p_strMunicipio As String)
        Try
            Dim strComando As String
            strComando = "Update SATBGLD_CONTROLE_RPS"
            strComando = strComando & " Set NumRps = " & p_intNumRps
            strComando = strComando & vbCrLf & "WHERE GRPEMPRESA = " & Configuracao.Config.IN_EmpresaOrigem
            strComando = strComando & vbCrLf & "  And Empresa    = " & Configuracao.Config.Empresa
            strComando = strComando & vbCrLf & "  And Municipio  = '" & p_strMunicipio.Trim().Replace("'", "''") & "'"

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stamps an RPS number on one TBDOC row, matched by configured company and Seq.
    ''' </summary>
    Public Sub sbAtualizaDocumentoRPSExterno(p_intNumRps As Long, p_intNumDoc As Long)
        Try
            Dim strComando As String
            strComando = "Update TBDOC"
            strComando = strComando & " Set NumRps = " & p_intNumRps
            strComando &= " where"
            strComando = strComando & " Empresa = " & Configuracao.Config.Empresa
            strComando = strComando & " and Seq = " & p_intNumDoc

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub





    ''' <summary>
    ''' Returns, for one note, its number, protocol, verification code, status and the cancellation
    ''' reason text.
    ''' </summary>
    Public Function fnBuscaDadosCancelamento(p_Seq As Int64) As DataSet

        Try
            Dim strComando As String

            strComando = "select"
            strComando &= " N.numnfe,"
            strComando &= " N.NumProOK,"
            strComando &= " N.CodVerif,"
            strComando &= " N.SttrOK,"
            strComando &= " M.Descricao"
            strComando &= " from"
            ' Reads TBDOCNE without taking shared locks, so uncommitted changes from other
            ' sessions may be visible.
            strComando &= " TBDOCNE N with (NOLOCK)"
            strComando &= " inner join TBDOC D on"
            strComando &= " D.EMPRESA = N.Empresa "
            strComando &= " and D.SEQ = N.Seq"
            ' Left join keeps the note when TBDOC has no matching cancellation reason; Descricao
            ' then comes back null.
            strComando &= " left join TBMOT M on"
            strComando &= " M.empresa = D.empresa"
            strComando &= " and M.Codigo = D.MotCancela "
            strComando &= " where"
            strComando &= " N.Empresa = " & Empresa
            strComando &= " and N.Seq = " & p_Seq

            fnBuscaDadosCancelamento = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists notes of the company, within an emission date range, that are still in one of the
    ''' listed SttrNFE codes and whose document status is outside the excluded list.
    ''' </summary>
    Public Function fnConsultaNFSE_Pendentes(p_DataIni As String, p_DataFim As String, p_blnNotasOK As Boolean) As DataSet

        Try
            Dim strComando As String

            ' TOP 200 without ORDER BY, so when more notes match, which 200 are returned is left
            ' to the database.
            strComando = "select TOP 200 "
            strComando &= " N.Seq,"
            strComando &= " N.NumNFE,"
            strComando &= " N.DtEmDoc,"
            strComando &= " N.SttrNFE,"
            strComando &= " D.STATUS,"
            strComando &= " N.IdLote,"
            strComando &= " N.NumProOK,"
            strComando &= " N.MsgErro,"
            strComando &= " D.NOMEFC, "
            strComando &= " N.SttrErro,"
            strComando &= " N.NumNF"
            strComando &= " from "
            strComando &= " TBDOCNE N"
            strComando &= " inner join TBDOC D on	"
            strComando &= " 	D.EMPRESA = N.Empresa "
            strComando &= " 	and D.SEQ = N.Seq"
            strComando &= " inner join TBPNF P on"
            strComando &= " 	P.Empresa = N.empresa"
            strComando &= " 	and P.Codigo = N.tpmov"
            strComando &= " where"
            strComando &= " N.Empresa = " & Empresa

            ' When p_blnNotasOK is True, rows with SttrNFE 12 are added through an OR kept inside
            ' the outer parentheses, so the company, date and TpSerCom filters still apply to
            ' them.
            If p_blnNotasOK = False Then
                strComando &= " and ((N.SttrNFE in ('10','11','13','0','')"
                strComando &= " and D.Status not in ('1','2','3','7','9')))"
            Else
                strComando &= " and ((N.SttrNFE in ('10','11','13','0','')"
                strComando &= " and D.Status not in ('1','2','3','7','9')) "
                strComando &= " or (N.SttrNFE = 12))"
            End If
            ' Dates are compared as text and BETWEEN includes both ends, so callers pass them in
            ' the same format the DTEMDOC column holds.
            strComando &= " and D.DTEMDOC between '" & Replace(p_DataIni, "'", "''") & "' and '" & Replace(p_DataFim, "'", "''") & "'"
            ' Joins to TBPNF by movement type and keeps only types with TpSerCom 1.
            strComando &= " and P.TpSerCom = 1"

            fnConsultaNFSE_Pendentes = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists notes to print: SttrNFE 12 when p_blnNotasJaImpressas is False, 20 when True, within
    ''' the date range and optional document and number ranges.
    ''' </summary>
    Public Function fnConsultaNFSE_Impressao(p_DataIni As String, _
                                             p_DataFim As String, _
                                             p_strDocInicial As String, _
                                             p_strDocFinal As String, _
                                             p_strNFInicial As String, _
                                             p_strNFFinal As String, _
                                             p_blnNotasJaImpressas As Boolean) As DataSet

        Try
            Dim strComando As String

            strComando = "select "
            strComando &= " N.Seq,"
            strComando &= " N.NumNFE,"
            strComando &= " N.DtEmDoc,"
            strComando &= " N.IdLote,"
            strComando &= " N.NumProOK,"
            strComando &= " D.NOMEFC"
            strComando &= " from "
            strComando &= " TBDOCNE N"
            strComando &= " inner join TBDOC D on	"
            strComando &= " 	D.EMPRESA = N.Empresa "
            strComando &= " 	and D.SEQ = N.Seq"
            strComando &= " inner join TBPNF P on"
            strComando &= " 	P.Empresa = N.empresa"
            strComando &= " 	and P.Codigo = N.tpmov"
            strComando &= " where"
            strComando &= " N.Empresa = " & Empresa

            If p_blnNotasJaImpressas = False Then
                strComando &= " and N.SttrNFE = '12'"
            Else
                strComando &= " and N.SttrNFE = '20'"
            End If

            strComando &= " and D.DTEMDOC between '" & Replace(p_DataIni, "'", "''") & "' and '" & Replace(p_DataFim, "'", "''") & "'"
            ' A range is applied only when both bounds are non-blank. Example: "100" and "" add no
            ' Seq filter, while "100" and "150" add N.SEQ between 100 and 150. CLng throws on
            ' non-numeric bounds before the query runs.
            If p_strDocInicial.Trim <> "" And p_strDocFinal.Trim <> "" Then
                strComando &= " and N.SEQ between " & CLng(p_strDocInicial) & " and " & CLng(p_strDocFinal)
            End If
            ' Same rule for the note number range, filtering NumNF.
            If p_strNFInicial.Trim <> "" And p_strNFFinal.Trim <> "" Then
                strComando &= " and N.NumNF between " & CLng(p_strNFInicial.Trim) & " and " & CLng(p_strNFFinal.Trim)
            End If

            strComando &= " and P.TpSerCom = 1"

            fnConsultaNFSE_Impressao = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed Logotipo text from the first TBPARLT row of the company.
    ''' </summary>
    Public Function fnBuscaLogotipoEmpresa() As String

        Try
            Dim strComando As String

            strComando = "select"
            strComando &= " P.Logotipo"
            strComando &= " From"
            strComando &= " TBPARLT P"
            strComando &= " where "
            strComando &= " P.Empresa = " & Empresa

            ' Only the first row is read; an empty result fails with an exception rather than
            ' returning an empty string.
            fnBuscaLogotipoEmpresa = banco.fnExecutaComando(strComando).Tables(0).Rows(0)("Logotipo").ToString().Trim

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Gathers header, tax, customer and CNAE data for printing one note; the inner joins mean a
    ''' note without a TBDOCNF, TBPNF, TBCNAE or TBCLI match returns no rows.
    ''' </summary>
    Public Function fnBuscaDadosNotaImpressao(p_Seq As Int64) As DataSet

        Try
            Dim strComando As String

            '-- Cabeçalho
            strComando = "select "
            strComando &= " E.DataNFE,"
            strComando &= " E.HoraNFE,"
            strComando &= " E.NumNFE,"
            strComando &= " E.NumProOK,"
            strComando &= " E.NumNF,"
            strComando &= " E.SerieNF,"
            strComando &= " P.CodCNAE, "
            strComando &= " D.VALTOTNOTA,"
            strComando &= " F.BaseISS,"
            strComando &= " F.AliqISS,"
            strComando &= " F.ValISS,"
            strComando &= " F.ValRetPis,"
            strComando &= " F.ValRetCofins,"
            strComando &= " F.ValRetIR,"
            strComando &= " F.ValRetINSS,"
            strComando &= " F.ValRetCSLL,"
            strComando &= " F.PerRetPis,"
            strComando &= " F.PerRetCofins,"
            strComando &= " F.PerRetIR,"
            strComando &= " F.PerRetINSS,"
            strComando &= " F.PerRetCSLL,"
            strComando &= " D.VALDESC,"
            strComando &= " C.CGCCPF,"
            strComando &= " C.FisJurid,"
            strComando &= " C.RazSocial,"
            strComando &= " C.Endereco,"
            strComando &= " C.Numero,"
            strComando &= " C.Complemento,"
            strComando &= " C.Bairro,"
            strComando &= " C.Cep,"
            strComando &= " C.Cidade,"
            strComando &= " C.UF,"
            ' Builds the phone from the area code and the first eight characters of Telefone1.
            ' Example: DDD1 "11" and Telefone1 "12345678" give "(11)1234-5678"; any ninth digit is
            ' dropped.
            strComando &= " '(' + rtrim(ltrim(C.DDD1))+ ')' + substring(rtrim(ltrim(C.Telefone1)),1,4) + '-' + substring(rtrim(ltrim(C.Telefone1)),5,4) as telefone,"
            strComando &= " D.Seq,"
            ' Email comes from the TBCAD record of type 1 for the customer, or an empty string
            ' when there is none.
            strComando &= " isnull(C2.Email1,'') as Email,"
            strComando &= " CN.Descricao,"
            strComando &= " D.OBS"
            strComando &= " from "
            strComando &= " TBDOCNE E"
            strComando &= " inner join TBDOC D on"
            strComando &= " E.Empresa = D.EMPRESA "
            strComando &= " and E.Seq = D.SEQ"
            strComando &= " inner join TBDOCNF F on"
            strComando &= " F.Empresa = E.Empresa"
            strComando &= " and F.Seq = E.seq"
            strComando &= " inner join  TBPNF P on"
            strComando &= " P.Empresa = E.EMPRESA"
            strComando &= " and P.Codigo = E.TPMOV "
            strComando &= " inner join  TBCNAE CN on"
            strComando &= " CN.CodCNAE = P.CodCNAE"
            strComando &= " inner join  TBCLI C on"
            strComando &= " C.Empresa = D.EMPRESA"
            strComando &= " and C.CodCliente = D.CODFC"
            strComando &= " left join TBCAD C2 on"
            strComando &= " C2.Empresa = C.Empresa"
            strComando &= " and C2.Tipo = 1"
            strComando &= " and C2.Codigo = C.CodCliente"
            strComando &= " where"
            strComando &= " E.Empresa = " & Empresa
            strComando &= " and E.Seq = " & p_Seq

            fnBuscaDadosNotaImpressao = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns description, quantity, unit value and total of the note's items with quantity above
    ''' zero.
    ''' </summary>
    Public Function fnBuscaItensNotaImpressao(p_seq As Int64) As DataSet

        Try
            Dim strComando As String

            strComando = "Select "
            strComando &= " I.DSCMAT,"
            strComando &= " I.QtdMat,"
            strComando &= " I.ValUnit,"
            strComando &= " I.ValTotal"
            strComando &= " From"
            strComando &= " TBDOCIT i"
            strComando &= " Where"
            strComando &= " i.Empresa = " & Empresa
            strComando &= " and I.SEQ = " & p_seq
            strComando &= " and I.QtdMat > 0"

            Return banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Stores the cancellation protocol on one note; p_Seq arrives as text and is converted with
    ''' CLng, which throws on non-numeric input.
    ''' </summary>
    Public Sub sbAtualizaCancelamento(p_Seq As String, p_numProtocolo As String)
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE"
            strComando = strComando & " Set NProCanInu = '" & Replace(p_numProtocolo, "'", "''") & "'"
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and Seq = " & CLng(p_Seq)

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the company's own registration, address, city codes, phone and email.
    ''' </summary>
    Public Function fnBuscaDadosEmpresa() As DataSet

        Try
            Dim strComando As String
            strComando = "select"
            strComando &= " P.RazSocial,"
            strComando &= " P.CGC,"
            strComando &= " P.INSCMUN,"
            strComando &= " P.Endereco,"
            strComando &= " P.Numero,"
            strComando &= " P.Complemento,"
            strComando &= " P.Bairro,"
            strComando &= " P.Cidade,"
            strComando &= " I.CodIBGE,"
            strComando &= " I.CodSIAFI,"
            strComando &= " P.UF,"
            strComando &= " P.CEP,"
            strComando &= " P.DDD1,"
            strComando &= " P.Telefone1,"
            strComando &= " C.Email1"
            strComando &= " from"
            strComando &= " TBPAR P"
            ' Inner join: a company whose CodCidade has no TBIBGE row yields an empty result.
            strComando &= " inner join TBIBGE I on"
            strComando &= " I.CodCidade = P.CodCidade"
            ' Email comes from the TBCAD record of type 5 whose Codigo equals the company code;
            ' absent, Email1 is null.
            strComando &= " left join TBCAD C on "
            strComando &= " C.Empresa = P.Empresa"
            strComando &= " and C.Codigo = P.Empresa"
            strComando &= " and C.tipo = 5"
            strComando &= " where"
            strComando &= " P.Empresa = " & Empresa

            fnBuscaDadosEmpresa = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            ' Database errors are rewrapped with a message prefix and the original kept as inner
            ' exception, unlike the other queries, which rethrow.
            Throw New Exception("Erro na consulta da empresa: " & ex.Mensagem, ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns everything for one note that the sending step needs: document, customer, city codes,
    ''' taxes, withholdings, CNAE and the RPS number.
    ''' </summary>
    Public Function fnBuscaDocumento(p_Seq As Int64) As DataSet

        Try
            Dim strComando As String

            strComando = "select"
            strComando &= " N.NumNF,"
            strComando &= " N.SerieNF,"
            strComando &= " N.Seq,"
            strComando &= " N.DtEmDoc,"
            strComando &= " D.STATUS,"
            strComando &= " C.RazSocial,"
            strComando &= " C.FisJurid,"
            strComando &= " C.CGCCPF,"
            strComando &= " C.InscMun,"
            strComando &= " C.Endereco,"
            strComando &= " C.numero,"
            strComando &= " C.Complemento,"
            strComando &= " C.Bairro,"
            strComando &= " C.Cidade,"
            strComando &= " I.CodIBGE,"
            strComando &= " I.CODSIAFI,"
            strComando &= " C.UF,"
            strComando &= " C.Cep,"
            ' Area code and number are joined with no separators, unlike the formatted phone in
            ' fnBuscaDadosNotaImpressao.
            strComando &= " (rtrim(ltrim(C.DDD1)) + RTRIM(ltrim(C.Telefone1))) As Telefone,"
            strComando &= " E.Email1,"
            strComando &= " D.VALTOTPROD,"
            strComando &= " F.ValRetISS,"
            strComando &= " D.VALISS,"
            strComando &= " F.AliqISS,"
            strComando &= " D.VALTOTNOTA,"
            strComando &= " F.ValRetPis,"
            strComando &= " F.PerRetPis,"
            strComando &= " F.ValRetCofins,"
            strComando &= " F.PerRetCofins,"
            strComando &= " F.ValRetINSS,"
            strComando &= " F.PerRetINSS,"
            strComando &= " F.ValRetIR,"
            strComando &= " F.PerRetIR,"
            strComando &= " F.ValRetCSLL,"
            strComando &= " F.PerRetCSLL,"
            strComando &= " D.VALDESC,"
            strComando &= " P.CodCNAE,"
            strComando &= " C.CODCLIENTE,"
            strComando &= " P.CODTIPODUP,"
            ' A document never given an RPS number reports 0 instead of null.
            strComando &= " ISNULL(D.NUMRPS,0) AS 'NUMRPS'"
            strComando &= " From "
            strComando &= " TBDOCNE N"
            strComando &= " inner join TBDOC D on "
            strComando &= " D.EMPRESA = N.Empresa "
            strComando &= " and D.SEQ = N.Seq "
            strComando &= " inner join TBDOCNF F on"
            strComando &= " F.empresa = N.Empresa "
            strComando &= " and F.seq = N.Seq "
            strComando &= " inner join TBPNF P on"
            strComando &= " P.Empresa = N.Empresa "
            strComando &= " and P.Codigo = N.TpMov "
            strComando &= " inner join TBCLI C on"
            strComando &= " C.Empresa = D.EMPRESA"
            strComando &= " and C.CodCliente = D.CODFC"
            ' Left joins: a customer without city codes or without a type 1 TBCAD record still
            ' returns its row, with nulls there.
            strComando &= " left Join TBIBGE I on"
            strComando &= " I.CodCidade = C.CodCidade "
            strComando &= " Left Join TBCAD E on"
            strComando &= " E.Empresa = C.empresa"
            strComando &= " and E.Codigo = C.CodCliente "
            strComando &= " and E.Tipo = 1"
            strComando &= " where "
            strComando &= " N.Empresa = " & Empresa
            strComando &= " and N.seq = " & p_Seq

            fnBuscaDocumento = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the distinct lots (IdLote, NumRec, date, time) that hold any of the Seq values
    ''' listed in the XML, each with the count of notes in that lot.
    ''' </summary>
    Public Function fnBuscaLotesDistintos(p_ListaSeq As XDocument) As DataSet
        Try
            Dim intCount As Int32, strComando As String, strSeq As String

            '-- Pegar os Sequenciais das Notas para consultar os lotes
            strSeq = "("

            ' Collects each ListaSeq/Seq element as trimmed text. Example: 10 and 12 build "(10,
            ' 12, " before the trailing comma is removed.
            For intCount = 0 To p_ListaSeq.<ListaSeq>.<Seq>.Count - 1
                strSeq &= p_ListaSeq.<ListaSeq>.<Seq>(intCount).Value.ToString.Trim & ", "
            Next
            ' Drops the final ", " and closes the list; with no Seq elements the string is just
            ' "(" and Substring throws.
            strSeq = strSeq.Substring(0, strSeq.Length - 2) & ")"

            '-- Lote
            strComando = "Select distinct"
            strComando &= " N.idlote,"
            strComando &= " N.NumRec,"
            strComando &= " N.DataNFE,"
            strComando &= " N.HoraNFE,"
            ' Counts every note of the company sharing IdLote and NumRec, including ones not in
            ' the given list.
            strComando &= " (Select COUNT(*) from TBDOCNE N2 where N2.Empresa = N.Empresa and N2.IdLote = N.IdLote and N2.NumRec = N.NumRec) as QtdNotas"
            strComando &= " From TBDOCNE N"
            strComando &= " where"
            strComando &= " N.Empresa = " & Empresa
            strComando &= " and N.Seq in " & strSeq

            Return banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the note's items with quantity above zero together with each material's CodEquiv and
    ''' ICMS figures.
    ''' </summary>
    Public Function fnBuscaItensDocumento(p_Seq As Int64) As DataSet

        Try
            Dim strComando As String

            strComando = "select"
            strComando &= " I.QTDMAT,"
            strComando &= " I.DSCMAT,"
            strComando &= " I.VALITEM,"
            strComando &= " M.CodEquiv,"
            strComando &= " I.PERCICMS,"
            strComando &= " I.VALICMS"
            strComando &= " From "
            strComando &= " TBDOCIT I"
            strComando &= " inner join TBDOC D on "
            strComando &= " D.EMPRESA = I.Empresa "
            strComando &= " and D.SEQ = I.Seq "
            ' Inner join on CodMat2: items without a matching TBMAT row are left out.
            strComando &= " inner join TBMAT M on"
            strComando &= " M.Empresa = I.EMPRESA "
            strComando &= " and M.CodItem = I.CodMat2 "
            strComando &= " where "
            strComando &= " I.Empresa = " & Empresa
            strComando &= " and I.seq = " & p_Seq
            strComando &= " and I.QTDMAT > 0"

            fnBuscaItensDocumento = banco.fnExecutaComando(strComando)

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Finds the Seq of the note with the given lot id and RPS number; the lot is converted with
    ''' CLng and the RPS compared as quoted text.
    ''' </summary>
    Public Function fnBuscaSeqNFE(p_NumLote As String, p_NumRPS As String) As Int64

        Try
            Dim strComando As String
            strComando = "select"
            strComando &= " N.Seq"
            strComando &= " From"
            strComando &= " TBDOCNE N"
            strComando &= " where "
            strComando &= " Empresa = " & Empresa
            strComando &= " and idLote = " & CLng(p_NumLote)
            strComando &= " and NumRPS = '" & p_NumRPS.Trim.Replace("'", "''") & "'"

            Dim Ds As DataSet = banco.fnExecutaComando(strComando)
            ' Logs the query text through NegLog after it has run, before the row is read.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Consultando a NFE - " & "fnBuscaSeqNFE ", strComando, "NFE", "RepNFEvb.fnBuscaSeqNFE", False, 0)
            ' Only the first match is used; the text is converted implicitly to Int64, and an
            ' empty result fails instead of returning 0.
            Return Ds.Tables(0).Rows(0)("Seq").ToString()

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns CGCCPF of the first tbcrc row of the company with a non-empty codContador.
    ''' </summary>
    Public Function fnCPFCNPJContador() As String

        Try
            Dim strComando As String
            strComando = "select CGCCPF From tbcrc"
            strComando &= " where "
            strComando &= " Empresa = " & Empresa
            strComando &= " and codContador <> ''"
            Return banco.fnExecutaComando(strComando).Tables(0).Rows(0)("CGCCPF").ToString()

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Overload that finds the Seq of a note from its NumNFE, compared as trimmed text with quotes
    ''' doubled.
    ''' </summary>
    Public Function fnBuscaSeqNFE(p_NumNfe As String) As Int64

        Try
            Dim strComando As String
            strComando = "select"
            strComando &= " N.Seq"
            strComando &= " From"
            strComando &= " TBDOCNE N"
            strComando &= " where "
            strComando &= " Empresa = " & Empresa
            strComando &= " and NumNFE = '" & p_NumNfe.Trim.Replace("'", "''") & "'"

            Return banco.fnExecutaComando(strComando).Tables(0).Rows(0)("Seq").ToString()

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed NumNf of one note; an empty result fails rather than returning an empty
    ''' string.
    ''' </summary>
    Public Function fnBuscaNumNF(p_Seq As Int64) As String

        Try
            Dim strComando As String
            strComando = "select"
            strComando &= " N.NumNf"
            strComando &= " From"
            strComando &= " TBDOCNE N"
            strComando &= " where "
            strComando &= " Empresa = " & Empresa
            strComando &= " and Seq = " & p_Seq

            Return banco.fnExecutaComando(strComando).Tables(0).Rows(0)("NumNf").ToString.Trim()

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sets SttrNFE of one note.
    ''' </summary>
    Public Sub sbAtualizarStatusNFE(p_Status As String, p_Seq As Int64)
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE"
            ' CLng rejects a non-numeric status before anything runs; the catch still issues a
            ' rollback.
            strComando = strComando & " Set SttrNFE = " & CLng(p_Status)
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and Seq = " & p_Seq

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Marks every note of the company in the given lot as failed, storing the error text on all of
    ''' them.
    ''' </summary>
    Public Sub sbAtualizarErroLoteNFE(p_Status As String, p_Erro As String, p_NumLote As Long, Optional p_ErroNFSe As String = "")
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE "

            ' When p_ErroNFSe is "5", p_Status is ignored and the notes get SttrErro 5 and SttrNfe
            ' 12; otherwise SttrErro is CLng(p_Status) and SttrNfe 13.
            If p_ErroNFSe.Trim = "5" Then
                strComando = strComando & " Set SttrErro = '5', SttrNfe = '12',  "
            Else
                strComando = strComando & " Set SttrErro = " & CLng(p_Status) & ", SttrNfe = '13',  "
            End If
            ' Single quotes in the message are turned into double-quote characters, so the stored
            ' text differs from p_Erro wherever it had apostrophes.
            strComando = strComando & " MsgErro = '" & p_Erro.Replace("'", """") & "'"
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and IdLote = " & p_NumLote

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stores an error code and message on one note, leaving SttrNFE unchanged; quotes in the
    ''' message are doubled so the text is kept as given.
    ''' </summary>
    Public Sub sbAtualizarErroNFE(p_Status As String, p_Erro As String, p_Seq As Int64)
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE"
            strComando = strComando & " Set SttrErro = " & CLng(p_Status) & ","
            strComando = strComando & " MsgErro = '" & Replace(p_Erro, "'", "''") & "'"
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and Seq = " & p_Seq

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assigns a lot id to one note; CLng throws on non-numeric input.
    ''' </summary>
    Public Sub sbAtualizarNumLoteNFE(p_NumLote As String, p_Seq As Int64)
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE"
            strComando = strComando & " Set IdLote = " & CLng(p_NumLote)
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and Seq = " & p_Seq

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the highest IdLote used by the company, or 0 when there is none.
    ''' </summary>
    Public Function fnBuscaUltimoNumLote() As Int64

        Dim dtsRetorno As DataSet
        Try
            Dim strComando As String

            strComando = "select"
            strComando &= " max(N.IdLote) as MaxIdLote"
            strComando &= " From"
            strComando &= " TBDOCNE N"
            strComando &= " where "
            strComando &= " Empresa = " & Empresa

            dtsRetorno = banco.fnExecutaComando(strComando)

            ' MAX over no rows yields one row with null, whose text is empty, so 0 is returned;
            ' otherwise the text is converted implicitly to Int64.
            Return IIf(dtsRetorno.Tables(0).Rows(0)(0).ToString.Trim() <> "", dtsRetorno.Tables(0).Rows(0)(0).ToString().Trim(), 0)

        Catch ex As ExcecaoBancoDados
            ' Also maps a not-found report from the data layer to 0; other codes are rethrown.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 0
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Records the send result on one note: RPS number, lot id, receipt protocol in NumRec, and
    ''' date and time stored as given text.
    ''' </summary>
    Public Sub sbAtualizarEnvioNFE(p_NumRPS As String, _
                                   p_NumIdLote As String, _
                                   p_NumProtocoloLote As String, _
                                   p_DataNFE As String, _
                                   p_HoraNFE As String, _
                                   p_Seq As Int64)
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE"
            strComando = strComando & " Set NumRPS = '" & Replace(p_NumRPS, "'", "''") & "',"
            ' The lot id is the only numeric field here; CLng throws on non-numeric text, while
            ' the other values are quoted with quotes doubled.
            strComando = strComando & " IdLote = " & CLng(p_NumIdLote) & ","
            strComando = strComando & " NumRec = '" & Replace(p_NumProtocoloLote, "'", "''") & "', "
            strComando = strComando & " DataNFE = '" & Replace(p_DataNFE, "'", "''") & "', "
            strComando = strComando & " HoraNFE = '" & Replace(p_HoraNFE, "'", "''") & "' "
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and Seq = " & p_Seq

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Records the accepted note number and protocol on one note, clears SttrErro and sets MsgErro
    ''' to 'Nota Ok'; SttrNFE is not touched.
    ''' </summary>
    Public Sub sbAtualizarRecebimentoNFE(p_NumNFE As String, p_NumProtocolo As String, p_Seq As Int64)
        Try
            Dim strComando As String
            strComando = "Update TBDOCNE"
            strComando = strComando & " Set NumNFE = '" & Replace(p_NumNFE, "'", "''") & "',"
            strComando = strComando & " NumProOK = '" & Replace(p_NumProtocolo, "'", "''") & "', "
            strComando &= " SttrErro = '', "
            strComando &= " MsgErro = 'Nota Ok'"
            strComando &= " where"
            strComando = strComando & " Empresa = " & Empresa
            strComando = strComando & " and Seq = " & p_Seq

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Advances the lot number in TBHNFNE and stamps today as DataLote, updating the row or
    ''' inserting one as decided below.
    ''' </summary>
    Public Sub sbAtualizaHeaderLote()
        Try
            Dim strComando As String
            Dim intNumLote As Int32

            ' fnBuscaHeaderLote returns 1 both when no row exists and when the stored number is 1.
            intNumLote = fnBuscaHeaderLote()

            ' Example: stored 5 updates the row to 6. With no row, or a stored 1, a new row with 2
            ' is inserted, so a company already holding 1 gets a second row.
            If intNumLote > 1 Then
                strComando = "update TBHNFNE Set "
                strComando = strComando & " NumLote = '" & intNumLote + 1 & "',"
                strComando = strComando & " DataLote = '" & Format(Now(), "yyyyMMdd") & "'"
                strComando &= " where"
                strComando = strComando & " Empresa = " & Empresa
            Else
                ' Column list is omitted, so the values must match TBHNFNE's column order:
                ' company, lot number, date.
                strComando = "insert into TBHNFNE"
                strComando = strComando & " values (" & Empresa & ","
                strComando = strComando & " '" & intNumLote + 1 & "',"
                strComando = strComando & " '" & Format(Now(), "yyyyMMdd") & "')"
            End If
            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Reads the highest NumLote of the company, returning 1 when the data layer reports no row;
    ''' the text is converted implicitly to Int32.
    ''' </summary>
    Public Function fnBuscaHeaderLote() As Int32

        Try
            Dim strComando As String

            strComando = "select top 1 numlote from TBHNFNE where Empresa = " & Empresa
            strComando &= " order by NumLote desc"

            Return banco.fnExecutaComando(strComando).Tables(0).Rows(0)("numlote").ToString

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return 1
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads one document and any stored XML into a clsDicionario, using the given company rather
    ''' than the Empresa field; returns Nothing when the document is not found.
    ''' </summary>
    Public Function fnBuscaDadosDocumentoNFE(p_intEmpresa As Int32, p_intSeq As Int32) As clsDicionario

        Dim strComando As String = ""
        Try
            Dim objEntrada As clsDicionario = Nothing
            Dim dtsRetorno As DataSet

            ' The XML table is left joined on company, Seq and NumNF, and a missing XML comes back
            ' as an empty string instead of null.
            strComando = "select D.Empresa, D.Seq, D.NumPed, D.NumNF, D.SerieNF, D.TpMov, D.TipoFC, D.CodFc, X.Chvnfe, isnull(X.XmlNFE, '') AS XmlNFE "
            strComando &= " from TBDOC D (NOLOCK)"
            strComando &= " Left join TBXMLNFE X on "
            strComando &= " X.empresa = D.Empresa "
            strComando &= " and X.seq = D.seq "
            strComando &= " and X.NumNF = D.NumNF"
            strComando &= " where D.Empresa = " & p_intEmpresa
            strComando &= " and D.Seq = " & p_intSeq

            dtsRetorno = banco.fnExecutaComando(strComando)
            objEntrada = New clsDicionario
            ' Each column is stored as text; a null ChvNfe from the left join becomes an empty
            ' string through ToString.
            objEntrada.sbAdicionar("Empresa", dtsRetorno.Tables(0).Rows(0)!Empresa.ToString)
            objEntrada.sbAdicionar("Seq", dtsRetorno.Tables(0).Rows(0)!Seq.ToString)
            objEntrada.sbAdicionar("NumPed", dtsRetorno.Tables(0).Rows(0)!NumPed.ToString)
            objEntrada.sbAdicionar("NumNF", dtsRetorno.Tables(0).Rows(0)!NumNF.ToString)
            objEntrada.sbAdicionar("SerieNF", dtsRetorno.Tables(0).Rows(0)!SerieNF.ToString)
            objEntrada.sbAdicionar("TpMov", dtsRetorno.Tables(0).Rows(0)!TpMov.ToString)
            objEntrada.sbAdicionar("TipoFC", dtsRetorno.Tables(0).Rows(0)!TipoFC.ToString)
            objEntrada.sbAdicionar("CodFc", dtsRetorno.Tables(0).Rows(0)!CodFc.ToString)
            objEntrada.sbAdicionar("ChvNfe", dtsRetorno.Tables(0).Rows(0)!ChvNfe.ToString)
            objEntrada.sbAdicionar("XmlNFE", dtsRetorno.Tables(0).Rows(0)!XmlNFE.ToString)

            Return objEntrada
        Catch ex As ExcecaoBancoDados
            ' Every data-layer error is logged with the command text before deciding whether it is
            ' a plain not-found.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ", ex.Mensagem & " - Comando:" & strComando, "NFE", "RepNFEvb.fnBuscaDadosDocumentoNFE", True, 0)
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return Nothing
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Stores a note's XML in TBXMLNFE, updating the row for the company and Seq when one exists
    ''' and inserting it otherwise.
    ''' </summary>
    Public Sub sbPersistirXmlNFE(p_objEntrada As clsDicionario)

        Try
            Dim strComando As String

            Try
                '--- BUSCA
                strComando = "Select * from TBXMLNFE where Empresa = " & p_objEntrada.Valor("Empresa")
                strComando = strComando & " and Seq = " & p_objEntrada.Valor("Seq")
                ' Used only to detect existence: if the data layer reports no row, control jumps
                ' to the catch, which replaces the UPDATE with an INSERT.
                banco.fnExecutaComando(strComando)

                '-- ALTERAÇÃO
                strComando = "Update TBXMLNFE Set"
                strComando = strComando & " ChvNfe = '" & Replace(p_objEntrada.Valor("ChvNfe"), "'", "''") & "', "
                strComando = strComando & " XMLNFe = '" & Replace(p_objEntrada.Valor("XMLNFe"), "'", "''") & "', "
                strComando = strComando & " NumNf = '" & Replace(p_objEntrada.Valor("NumNf"), "'", "''") & "', "
                strComando = strComando & " SerieNf = '" & Replace(p_objEntrada.Valor("SerieNf"), "'", "''") & "', "
                ' TpMov, TipoFc and CodFc, like Empresa and Seq, are embedded without quotes, so
                ' they need numeric text.
                strComando = strComando & " TpMov = " & p_objEntrada.Valor("TpMov") & ", "
                strComando = strComando & " TipoFc = " & p_objEntrada.Valor("TipoFc") & ", "
                strComando = strComando & " CodFc = " & p_objEntrada.Valor("CodFc") & ", "
                strComando = strComando & " Status = 0, "

                ' DataInclusao and HoraInclusao are read here but are not among the keys
                ' fnBuscaDadosDocumentoNFE adds, so the caller supplies them.
                strComando = strComando & " DataInclusao = '" & Replace(p_objEntrada.Valor("DataInclusao"), "'", "''") & "', "
                strComando = strComando & " HoraInclusao = '" & Replace(p_objEntrada.Valor("HoraInclusao"), "'", "''") & "' "

                strComando = strComando & " Where Empresa = " & p_objEntrada.Valor("Empresa")
                strComando = strComando & " And Seq = " & p_objEntrada.Valor("Seq")

            Catch ex As ExcecaoBancoDados
                '-- INCLUSÃO
                If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then

                    ' The insert additionally stores NumPed and the configured user; Status starts
                    ' at 0 here and in the update.
                    strComando = "Insert into TBXMLNFE (Empresa, ChvNfe, Seq, NumPed, NumNf, SerieNf, XMLNFe, Status, TpMov, TipoFc, CodFc, DataInclusao, HoraInclusao, Usuario) Values ("
                    strComando = strComando & p_objEntrada.Valor("Empresa") & ", "
                    strComando = strComando & "'" & Replace(p_objEntrada.Valor("ChvNfe"), "'", "''") & "', "
                    strComando = strComando & p_objEntrada.Valor("Seq") & ", "
                    strComando = strComando & p_objEntrada.Valor("NumPed") & ", "
                    strComando = strComando & "'" & Replace(p_objEntrada.Valor("NumNf"), "'", "''") & "', "
                    strComando = strComando & "'" & Replace(p_objEntrada.Valor("SerieNf"), "'", "''") & "', "
                    strComando = strComando & "'" & Replace(p_objEntrada.Valor("XMLNFe"), "'", "''") & "', "
                    strComando = strComando & "0, "
                    strComando = strComando & p_objEntrada.Valor("TpMov") & ", "
                    strComando = strComando & p_objEntrada.Valor("TipoFc") & ", "
                    strComando = strComando & p_objEntrada.Valor("CodFc") & ", "
                    strComando = strComando & "'" & Replace(p_objEntrada.Valor("DataInclusao"), "'", "''") & "', "
                    strComando = strComando & "'" & Replace(p_objEntrada.Valor("HoraInclusao"), "'", "''") & "', "
                    strComando = strComando & "'" & Replace(Configuracao.Config.Usuario, "'", "''") & "')"

                Else
                    Throw ex
                End If
            End Try

            ' Runs whichever statement the branch above left in strComando and commits it; any
            ' failure rolls back and rethrows.
            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try

    End Sub

End Class 'RepNFE
