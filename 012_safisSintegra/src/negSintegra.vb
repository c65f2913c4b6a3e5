' Generates a fixed-layout fiscal text file for a date range from bookkeeping data. sbGerarArquivo
' loads the period through negEscrituracao, opens the output file and runs sbSequencia.
' sbSequencia calls the record builders in a set order; each builder maps notes, ECF Z reductions
' or inventory items into record objects in the basSintegra arrays and bumps the matching counter
' in Contadores. sbInserir75 is shared by the 54, 60D and 74 builders and keeps one product record
' per normalized code. sbGera90 runs last because it reads every counter, and sbGravaRegistros
' then writes each record's ToString as one ASCII line.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_fis_Escrituracao

''' <summary>
''' One instance keeps the state of a single generation in its fields; each sbGerarArquivo call
''' resets the period, the flags and oSintegra before building records, so runs on the same instance
''' must not overlap.
''' </summary>
Public Class negSintegra

#Region "Declarações"
    ''' <summary>
    ''' Holds whatever Configuracao.Config.fnAtivarLock returned in the constructor; it is only set
    ''' when no lock was active yet.
    ''' </summary>
    Dim LockConfig As String

    ''' <summary>
    ''' Output writer opened by sbCriaArquivo; sbGravaRegistros writes every line through it and
    ''' sbGerarArquivo closes it.
    ''' </summary>
    Dim oArquivo As System.IO.StreamWriter
    ''' <summary>
    ''' Bookkeeping data for the period: company, responsible person, notes, ECFs and criticisms.
    ''' Every builder reads from it, so sbCarregaApuracao must run before sbSequencia.
    ''' </summary>
    Dim oApuracao As negEscrituracao
    ''' <summary>
    ''' Start and end of the period, kept for the yyyyMMdd fields of records 10 and 75 and for the
    ''' inventory date in sbGera74.
    ''' </summary>
    Dim oDataInicial As Date
    Dim oDataFinal As Date
    ''' <summary>
    ''' In-memory file being built: one array per record type plus the Contadores totals. It is
    ''' recreated on each generation, so arrays start as Nothing and counters start fresh.
    ''' </summary>
    Dim oSintegra As basSintegra
    ''' <summary>
    ''' Path of the file being written, kept so sbSequencia can delete it after a build failure.
    ''' </summary>
    Dim sCaminho As String
    ''' <summary>
    ''' Reset to zero at the start of each generation.
    ''' </summary>
    Dim sequencialObs As Integer
    ''' <summary>
    ''' Inventory service created in sbGera74 for the date ending the previous year, and released to
    ''' Nothing after use or after a "Sem dados" failure.
    ''' </summary>
    Dim objNegocioInventario As Inventario.negInventario
    ''' <summary>
    ''' Inventory result whose Itens feed records 74 and 75; cleared at the start of each
    ''' generation.
    ''' </summary>
    Dim objInventario As Inventario.basInventario
    ''' <summary>
    ''' True gives CodFinalidade "1" in record 10, False gives "2".
    ''' </summary>
    Dim blnArquivoOriginal As Boolean
    ''' <summary>
    ''' Criticisms copied from the bookkeeping load, exposed through the Criticas property.
    ''' </summary>
    Dim strCriticas() As String

    ''' <summary>
    ''' When False, sbGera74 adds no 74 records and no inventory products to 75.
    ''' </summary>
    Dim blnGerarInventario As Boolean

#End Region

#Region "Construtor"
    ''' <summary>
    ''' Prepares the shared configuration for the given company and user. It only does so when no
    ''' lock is active, and then it activates the lock and keeps the returned value. When a lock is
    ''' already active it calls sbLimparConfig with 0 and an empty user instead.
    ''' </summary>
    Public Sub New(ByVal p_Empresa As Integer, ByVal p_Usuario As String)
        Try
            If Configuracao.Config.LockAtivo = False Then
                Call Configuracao.Config.sbLimparConfig(p_Empresa, p_Usuario)
                LockConfig = Configuracao.Config.fnAtivarLock()
            Else
                Call Configuracao.Config.sbLimparConfig(0, "")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Procedimentos Públicos"

    ''' <summary>
    ''' Opens the generation form modally for the given id and user and disposes it when the dialog
    ''' closes.
    ''' </summary>
    Public Sub sbAbreTela(p_Id As Integer, p_Usuario As String)
        Try
            Dim objFrmSintegra As New frmGerarSintegra(p_Id, p_Usuario)
            objFrmSintegra.ShowDialog()
            ' Exceptions raised while the form is created, shown or disposed are caught here and
            ' not passed on to the caller.
            objFrmSintegra.Dispose()

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Runs one full generation. The order is required: the data must be loaded before any builder
    ''' reads oApuracao, the file must be open before sbGravaRegistros writes, and all records are
    ''' built in memory before any line is written. p_blnSilencioso is passed to the bookkeeping
    ''' load, and when True it skips the blocking-criticism check in sbCarregaApuracao.
    ''' </summary>
    Public Sub sbGerarArquivo(p_Datainicial As DateTime, p_DataFinal As Date, p_Caminho As String, p_blnArquivoOriginal As Boolean, p_blnGerarInventario As Boolean, Optional p_blnSilencioso As Boolean = False)
        Try
            blnArquivoOriginal = p_blnArquivoOriginal
            oDataInicial = p_Datainicial
            oDataFinal = p_DataFinal
            blnGerarInventario = p_blnGerarInventario
            ' Every generation starts from a new basSintegra, so record arrays are Nothing and
            ' counters are fresh, and objInventario is cleared.
            sequencialObs = 0

            oSintegra = New basSintegra
            objInventario = Nothing

            ' Loading comes first, so a failed load throws before any file is created or
            ' overwritten.
            sbCarregaApuracao(p_blnSilencioso)
            ' The file is created before the records are built; sbSequencia deletes it again if
            ' any builder fails.
            sbCriaArquivo(p_Caminho)
            sbSequencia()
            sbGravaRegistros()
            oArquivo.Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Procedimentos Privados"

    Private Sub sbCriaArquivo(p_Caminho As String)
        Try
            ' The False argument overwrites any existing file at the path instead of appending.
            ' ASCII encoding means characters outside ASCII are not written as themselves.
            oArquivo = New System.IO.StreamWriter(p_Caminho, False, New System.Text.ASCIIEncoding)
            sCaminho = p_Caminho
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the negEscrituracao for the configured company and user over the current period and
    ''' keeps its criticisms.
    ''' </summary>
    Private Sub sbCarregaApuracao(p_blnSilencioso As Boolean)
        Try
            oApuracao = New negEscrituracao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, oDataInicial, oDataFinal, p_blnSilencioso)

            ' Only in non-silent mode: a missing HeaderEscrituracao shows the blocking criticisms
            ' for the start date, then aborts the generation with an exception whose message is
            ' "97". In silent mode the run goes on even without a header.
            If oApuracao.HeaderEscrituracao Is Nothing And p_blnSilencioso = False Then
                oApuracao.sbExibirCriticasImpeditivas(oDataInicial)
                Throw New Exception("97")
            End If

            ' Runs only when the load did not throw, so Criticas keeps the previous run's value if
            ' loading fails.
            strCriticas = oApuracao.Criticas

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Calls the builders in output order. Record 90 must come last because it reads every counter.
    ''' Record 75 has no step of its own: sbGera54, sbGera60D and sbGera74 fill it through
    ''' sbInserir75. Records 60A and 60D are built inside sbGera60M.
    ''' </summary>
    Private Sub sbSequencia()
        Try
            sbGera10()
            sbGera11()
            sbGera50()
            sbGera53()
            sbGera54()
            sbGera60M()
            sbGera70()
            sbGera74()
            sbGera90()
        Catch ex As Exception
            ' Any builder failure closes the writer and deletes the partly created file before
            ' rethrowing, so a failed run leaves no file at the path.
            If Not oArquivo Is Nothing Then
                oArquivo.Close()
                System.IO.File.Delete(sCaminho)
            End If
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Adds the header record with company identity and period. The contRegistro10 counter is set
    ''' to 1 rather than incremented, because there is one 10 record per generation.
    ''' </summary>
    Private Sub sbGera10()
        Try
            Dim Max10 As Integer
            If Not oSintegra.Registro10 Is Nothing Then
                ' Growth pattern used throughout: ReDim Preserve with the current Length as the
                ' new upper bound adds exactly one slot, because VB upper bounds are inclusive.
                ' For example, length 3 becomes length 4, and the new slot is index 3, which is
                ' Length - 1.
                ReDim Preserve oSintegra.Registro10(oSintegra.Registro10.Length)
                Max10 = oSintegra.Registro10.Length - 1
            Else
                ReDim oSintegra.Registro10(0)
                Max10 = 0
            End If

            With oSintegra
                .Registro10(Max10) = New basRegistro_10

                .Registro10(Max10).CNPJ = oApuracao.Empresa.CNPJ
                .Registro10(Max10).InscEst = oApuracao.Empresa.InscEstadual
                .Registro10(Max10).RazSocial = oApuracao.Empresa.RazaoSocial
                .Registro10(Max10).Municipio = oApuracao.Empresa.Endereco.Municipio
                .Registro10(Max10).UF = oApuracao.Empresa.Endereco.UF
                .Registro10(Max10).Fax = oApuracao.Empresa.Fax
                ' Dates are built as yyyyMMdd from zero-padded parts; day 5 of month 3 gives "03"
                ' and "05" after the four-digit year.
                .Registro10(Max10).DataInicial = Format(oDataInicial.Year, "0000") + Format(oDataInicial.Month, "00") + Format(oDataInicial.Day, "00")
                .Registro10(Max10).DataFinal = Format(oDataFinal.Year, "0000") + Format(oDataFinal.Month, "00") + Format(oDataFinal.Day, "00")
                .Registro10(Max10).CodConvenio = "3" '1 - Convênio ICMS nº 57/95 / 2 - Convênio ICMS nº 31/97 / 3 - Convênio ICMS nº 30/02 
                .Registro10(Max10).CodNop = "3" '1 - Industrial / 2 - Outros Convênios / 3 - Outros

                If blnArquivoOriginal Then
                    .Registro10(Max10).CodFinalidade = "1"
                Else
                    .Registro10(Max10).CodFinalidade = "2"
                End If
            End With

            oSintegra.Contadores.contRegistro10 = 1

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds the address record for the company. The contact name comes from the responsible
    ''' person's RazaoSocial, not from the company, and the counter is set to 1.
    ''' </summary>
    Private Sub sbGera11()
        Try
            Dim Max11 As Integer
            If Not oSintegra.Registro11 Is Nothing Then
                ReDim Preserve oSintegra.Registro11(oSintegra.Registro11.Length)
                Max11 = oSintegra.Registro11.Length - 1
            Else
                ReDim oSintegra.Registro11(0)
                Max11 = 0
            End If

            With oSintegra
                .Registro11(Max11) = New basRegistro_11

                .Registro11(Max11).Logradouro = oApuracao.Empresa.Endereco.Endereco
                .Registro11(Max11).Numero = oApuracao.Empresa.Endereco.Numero
                .Registro11(Max11).Complemento = oApuracao.Empresa.Endereco.Complemento
                .Registro11(Max11).Bairro = oApuracao.Empresa.Endereco.Bairro
                .Registro11(Max11).CEP = oApuracao.Empresa.Endereco.CEP
                .Registro11(Max11).NomeContato = oApuracao.Responsavel.RazaoSocial
                .Registro11(Max11).Telefone = oApuracao.Empresa.Telefone
            End With

            oSintegra.Contadores.contRegistro11 = 1

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#Region "registro50"

    ''' <summary>
    ''' Emits one 50 record for each CFOP summary line of each note whose TipoNota is exactly
    ''' "ENTRADA" or "SAIDA". A note with three CFOP lines adds three records, and each repeats the
    ''' note header fields.
    ''' </summary>
    Private Sub sbGera50()
        Try
            If oApuracao.NotasFiscais.Count > 0 Then
                For d1 As Long = 0 To oApuracao.NotasFiscais.Count - 1
                    ' This comparison is exact and case-sensitive; sbGera54 trims and upper-cases
                    ' TipoNota, so the two builders can select different notes.
                    If (oApuracao.NotasFiscais(d1).TipoNota = "ENTRADA" Or oApuracao.NotasFiscais(d1).TipoNota = "SAIDA") Then
                        For c1 As Integer = 0 To oApuracao.NotasFiscais(d1).AnaliticoCFOP.Count - 1
                            Dim Maxid As Integer
                            If Not oSintegra.Registro50 Is Nothing Then
                                ReDim Preserve oSintegra.Registro50(oSintegra.Registro50.Length)
                                Maxid = oSintegra.Registro50.Length - 1
                            Else
                                ReDim oSintegra.Registro50(0)
                                Maxid = 0
                            End If

                            With oSintegra
                                .Registro50(Maxid) = New basRegistro_50

                                .Registro50(Maxid).CNPJ = oApuracao.NotasFiscais(d1).Participante.CNPJ
                                .Registro50(Maxid).InscEst = oApuracao.NotasFiscais(d1).Participante.InscEstadual
                                .Registro50(Maxid).Data = Format(oApuracao.NotasFiscais(d1).DataEntSai.Year, "0000") + Format(oApuracao.NotasFiscais(d1).DataEntSai.Month, "00") + Format(oApuracao.NotasFiscais(d1).DataEntSai.Day, "00")
                                .Registro50(Maxid).UF = oApuracao.NotasFiscais(d1).Participante.Endereco.UF 'campo pode ser outra UF
                                .Registro50(Maxid).Modelo = oApuracao.NotasFiscais(d1).ModeloNf
                                .Registro50(Maxid).Serie = oApuracao.NotasFiscais(d1).SerieNf
                                .Registro50(Maxid).NumNf = oApuracao.NotasFiscais(d1).Numnf '8 digitos

                                .Registro50(Maxid).CFOP = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).CFOP
                                .Registro50(Maxid).Emitente = oApuracao.NotasFiscais(d1).TipoEmissao
                                ' Values come from the CFOP summary line, not from the note
                                ' totals, so each record carries only its own CFOP's share.
                                .Registro50(Maxid).ValTotal = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorContabil
                                .Registro50(Maxid).BaseICMS = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorBaseICMS
                                .Registro50(Maxid).ValICMS = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorICMS
                                .Registro50(Maxid).ValIsentoICMS = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorIsentosICMS
                                .Registro50(Maxid).Outras = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorOutrosICMS
                                .Registro50(Maxid).AliquotaICMS = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).AliquotaICMS
                                ' Notes of any status are included; a status of "OK" (ignoring
                                ' case and spaces) gives "N", and any other status gives "S".
                                .Registro50(Maxid).Situacao = IIf(oApuracao.NotasFiscais(d1).StatusDaNota.Trim.ToUpper = "OK", "N", "S")
                            End With

                            oSintegra.Contadores.contRegistro50 = oSintegra.Contadores.contRegistro50 + 1

                        Next
                    End If
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    Private Sub sbGera51()

    End Sub

#Region "registro53"

    ''' <summary>
    ''' Emits one 53 record per CFOP line, but only for ENTRADA or SAIDA notes whose total
    ''' ValorICMSS is above zero. A note with zero ICMSS total gets no 53 record even if one of its
    ''' CFOP lines has a value.
    ''' </summary>
    Private Sub sbGera53()
        Try
            If oApuracao.NotasFiscais.Count > 0 Then
                For d1 As Integer = 0 To oApuracao.NotasFiscais.Count - 1
                    If (oApuracao.NotasFiscais(d1).TipoNota = "ENTRADA" Or oApuracao.NotasFiscais(d1).TipoNota = "SAIDA") AndAlso oApuracao.NotasFiscais(d1).ValorICMSS > 0 Then
                        For c1 As Integer = 0 To oApuracao.NotasFiscais(d1).AnaliticoCFOP.Count - 1
                            Dim Maxid As Integer
                            If Not oSintegra.Registro53 Is Nothing Then
                                ReDim Preserve oSintegra.Registro53(oSintegra.Registro53.Length)
                                Maxid = oSintegra.Registro53.Length - 1
                            Else
                                ReDim oSintegra.Registro53(0)
                                Maxid = 0
                            End If

                            With oSintegra
                                .Registro53(Maxid) = New basRegistro_53

                                .Registro53(Maxid).CNPJ = oApuracao.NotasFiscais(d1).Participante.CNPJ
                                .Registro53(Maxid).InscEst = oApuracao.NotasFiscais(d1).Participante.InscEstadual 'campo pode ser outra
                                .Registro53(Maxid).Data = Format(oApuracao.NotasFiscais(d1).DataEntSai.Year, "0000") + Format(oApuracao.NotasFiscais(d1).DataEntSai.Month, "00") + Format(oApuracao.NotasFiscais(d1).DataEntSai.Day, "00")
                                ' Unlike record 50, UF here comes from the note itself and not
                                ' from the participant's address.
                                .Registro53(Maxid).UF = oApuracao.NotasFiscais(d1).UF 'campo pode ser outra UF
                                .Registro53(Maxid).Modelo = oApuracao.NotasFiscais(d1).ModeloNf
                                .Registro53(Maxid).Serie = oApuracao.NotasFiscais(d1).SerieNf
                                .Registro53(Maxid).NumNf = oApuracao.NotasFiscais(d1).Numnf '8 digitos
                                .Registro53(Maxid).CFOP = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).CFOP
                                .Registro53(Maxid).Emitente = oApuracao.NotasFiscais(d1).TipoEmissao
                                .Registro53(Maxid).BaseICMSS = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorBaseICMSS
                                .Registro53(Maxid).ValICMSS = oApuracao.NotasFiscais(d1).AnaliticoCFOP(c1).ValorICMSS

                                ' ValDespAcess is always "0" and Brancos is 30 spaces, as fixed
                                ' filler.
                                .Registro53(Maxid).ValDespAcess = "0"
                                .Registro53(Maxid).SitDoc = IIf(oApuracao.NotasFiscais(d1).StatusDaNota.Trim.ToUpper = "OK", "N", "S")
                                .Registro53(Maxid).Brancos = StrDup(30, " ")
                            End With

                            oSintegra.Contadores.contRegistro53 = oSintegra.Contadores.contRegistro53 + 1

                        Next
                    End If
                Next
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "registro54"

    ''' <summary>
    ''' Emits one 54 record per item of each ENTRADA or SAIDA note, trimming and upper-casing
    ''' TipoNota. Only notes whose status is "OK" are included, so items of notes with any other
    ''' status never produce 54 or 75 records.
    ''' </summary>
    Private Sub sbGera54()
        Try
            If oApuracao.NotasFiscais.Count > 0 Then
                For d1 As Integer = 0 To oApuracao.NotasFiscais.Count - 1
                    If (oApuracao.NotasFiscais(d1).TipoNota.Trim.ToUpper = "ENTRADA" Or oApuracao.NotasFiscais(d1).TipoNota.Trim.ToUpper = "SAIDA") And oApuracao.NotasFiscais(d1).StatusDaNota.Trim.ToUpper = "OK" Then
                        For c1 As Integer = 0 To oApuracao.NotasFiscais(d1).Itens.Count - 1
                            Dim Maxid As Integer
                            If Not oSintegra.Registro54 Is Nothing Then
                                ReDim Preserve oSintegra.Registro54(oSintegra.Registro54.Length)
                                Maxid = oSintegra.Registro54.Length - 1
                            Else
                                ReDim oSintegra.Registro54(0)
                                Maxid = 0
                            End If

                            With oSintegra
                                .Registro54(Maxid) = New basRegistro_54

                                .Registro54(Maxid).CNPJ = oApuracao.NotasFiscais(d1).Participante.CNPJ
                                .Registro54(Maxid).Modelo = oApuracao.NotasFiscais(d1).ModeloNf
                                .Registro54(Maxid).Serie = oApuracao.NotasFiscais(d1).SerieNf
                                .Registro54(Maxid).NumNf = oApuracao.NotasFiscais(d1).Numnf '8 digitos
                                .Registro54(Maxid).CFOP = oApuracao.NotasFiscais(d1).Itens(c1).CFOP
                                .Registro54(Maxid).CST = oApuracao.NotasFiscais(d1).Itens(c1).CST
                                ' NumItem is the item's 1-based position in the note's Itens list;
                                ' the second item gives 2.
                                .Registro54(Maxid).NumItem = c1 + 1
                                .Registro54(Maxid).CodProduto = oApuracao.NotasFiscais(d1).Itens(c1).Produto.Codigo
                                .Registro54(Maxid).Quantidade = oApuracao.NotasFiscais(d1).Itens(c1).Quantidade
                                .Registro54(Maxid).ValProduto = oApuracao.NotasFiscais(d1).Itens(c1).ValorTotal
                                .Registro54(Maxid).ValDesconto = oApuracao.NotasFiscais(d1).Itens(c1).ValorDesconto
                                .Registro54(Maxid).ValBaseICMS = oApuracao.NotasFiscais(d1).Itens(c1).ValorBaseICMS
                                .Registro54(Maxid).ValBaseICMSS = oApuracao.NotasFiscais(d1).Itens(c1).ValorBaseICMSS
                                .Registro54(Maxid).ValIPI = oApuracao.NotasFiscais(d1).Itens(c1).ValorIPI
                                .Registro54(Maxid).AliquotaICMS = oApuracao.NotasFiscais(d1).Itens(c1).AliquotaICMS

                                ' Each item's product is passed to sbInserir75, which adds a 75
                                ' record only for a normalized code not yet present.
                                sbInserir75(oApuracao.NotasFiscais(d1).Itens(c1).Produto)
                            End With

                            oSintegra.Contadores.contRegistro54 = oSintegra.Contadores.contRegistro54 + 1

                        Next
                    End If
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    Private Sub sbGera55()

    End Sub

    Private Sub sbGera56()

    End Sub
#Region "registro60M"

    ''' <summary>
    ''' Emits one 60M record for each Z reduction of each ECF. Right after each one it may build the
    ''' reduction's 60A and 60D children, which are stored inside that 60M so they are written
    ''' directly after it.
    ''' </summary>
    Private Sub sbGera60M()
        Try
            If oApuracao.ECFs.Count > 0 Then
                For d1 As Integer = 0 To oApuracao.ECFs.Count - 1
                    For c1 As Integer = 0 To oApuracao.ECFs(d1).ReducoesZ.Count - 1
                        Dim MaxId As Integer
                        If Not oSintegra.Registro60M Is Nothing Then
                            ReDim Preserve oSintegra.Registro60M(oSintegra.Registro60M.Length)
                            MaxId = oSintegra.Registro60M.Length - 1
                        Else
                            ReDim oSintegra.Registro60M(0)
                            MaxId = 0
                        End If

                        With oSintegra
                            .Registro60M(MaxId) = New basRegistro_60M

                            .Registro60M(MaxId).DataEmissao = Format(oApuracao.ECFs(d1).ReducoesZ(c1).DataDaReducao.Year, "0000") + Format(oApuracao.ECFs(d1).ReducoesZ(c1).DataDaReducao.Month, "00") + Format(oApuracao.ECFs(d1).ReducoesZ(c1).DataDaReducao.Day, "00")
                            .Registro60M(MaxId).NumSerieECF = oApuracao.ECFs(d1).SerieECF
                            .Registro60M(MaxId).NumPDV = oApuracao.ECFs(d1).NumECF
                            ' Modelo is the fixed value "2D" for every reduction.
                            .Registro60M(MaxId).Modelo = "2D"
                            .Registro60M(MaxId).COOini = oApuracao.ECFs(d1).ReducoesZ(c1).COOinicial
                            .Registro60M(MaxId).COOfim = oApuracao.ECFs(d1).ReducoesZ(c1).COOfinal
                            .Registro60M(MaxId).CRZ = oApuracao.ECFs(d1).ReducoesZ(c1).CRZ
                            .Registro60M(MaxId).CRO = oApuracao.ECFs(d1).ReducoesZ(c1).CRO
                            .Registro60M(MaxId).ValorVendaBruta = oApuracao.ECFs(d1).ReducoesZ(c1).ValorVendaBruta
                            .Registro60M(MaxId).ValorTotalGeral = oApuracao.ECFs(d1).ReducoesZ(c1).ValorTotalizadorGeral
                            ' Brancos is 37 spaces of fixed filler.
                            .Registro60M(MaxId).Brancos = StrDup(37, " ")
                        End With

                        oSintegra.Contadores.contRegistro60M = oSintegra.Contadores.contRegistro60M + 1


                        ' The 60A and 60D builders both run only when the reduction has Detalhes.
                        ' 60D also needs IN_Itens60D set to "SIM" (ignoring case and spaces). A
                        ' reduction with coupons but no Detalhes therefore gets no 60D either.
                        If oApuracao.ECFs(d1).ReducoesZ(c1).Detalhes.Count > 0 Then
                            ' MaxId is the index of the 60M just created, so the children attach
                            ' to it and not to a later one.
                            sbGera60A(d1, c1, MaxId)

                            If Configuracao.Config.IN_Itens60D.Trim.ToUpper = "SIM" Then
                                sbGera60D(d1, c1, MaxId)
                            End If
                        End If

                    Next

                Next
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "registro60A"

    ''' <summary>
    ''' Adds one 60A record under the given 60M for each detail line of the Z reduction. Each record
    ''' copies the reduction date and ECF serial and carries the detail's ValorContabil as
    ''' ValParcial.
    ''' </summary>
    Private Sub sbGera60A(ByVal p_IndexECF As Integer, ByVal p_IndexReducao As Integer, ByVal p_intIndex60M As Integer)
        Try
            If oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes.Count > 0 Then
                For c1 As Integer = 0 To oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes.Count - 1
                    Dim Max60A As Integer
                    ' The 60A array belongs to the 60M entry and starts as Nothing, so the first
                    ' detail creates it with ReDim and later ones grow it by one.
                    If Not oSintegra.Registro60M(p_intIndex60M).Registro60A Is Nothing Then
                        ReDim Preserve oSintegra.Registro60M(p_intIndex60M).Registro60A(oSintegra.Registro60M(p_intIndex60M).Registro60A.Length)
                        Max60A = oSintegra.Registro60M(p_intIndex60M).Registro60A.Length - 1
                    Else
                        ReDim oSintegra.Registro60M(p_intIndex60M).Registro60A(0)
                        Max60A = 0
                    End If
                    With oSintegra
                        .Registro60M(p_intIndex60M).Registro60A(Max60A) = New basRegistro_60A

                        .Registro60M(p_intIndex60M).Registro60A(Max60A).DataEmissao = Format(oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).DataDaReducao.Year, "0000") + Format(oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).DataDaReducao.Month, "00") + Format(oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).DataDaReducao.Day, "00")
                        .Registro60M(p_intIndex60M).Registro60A(Max60A).NumSerieECF = oApuracao.ECFs(p_IndexECF).SerieECF
                        ' The two-letter codes "II", "NN" and "FF" (after trimming) become "I",
                        ' "N" and "F". Any other value is copied as is, untrimmed. For example, "
                        ' FF " becomes "F", and a value such as "1800" passes through unchanged.
                        If oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes(c1).Situacao.Trim = "II" Then
                            .Registro60M(p_intIndex60M).Registro60A(Max60A).SitTribAliquota = "I"
                        ElseIf oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes(c1).Situacao.Trim = "NN" Then
                            .Registro60M(p_intIndex60M).Registro60A(Max60A).SitTribAliquota = "N"
                        ElseIf oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes(c1).Situacao.Trim = "FF" Then
                            .Registro60M(p_intIndex60M).Registro60A(Max60A).SitTribAliquota = "F"
                        Else
                            .Registro60M(p_intIndex60M).Registro60A(Max60A).SitTribAliquota = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes(c1).Situacao
                        End If

                        .Registro60M(p_intIndex60M).Registro60A(Max60A).ValParcial = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Detalhes(c1).ValorContabil

                        ' Brancos is 79 spaces of fixed filler.
                        .Registro60M(p_intIndex60M).Registro60A(Max60A).Brancos = StrDup(79, " ")
                    End With

                    oSintegra.Contadores.contRegistro60A = oSintegra.Contadores.contRegistro60A + 1

                Next
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "registro60D"

    ''' <summary>
    ''' Builds the item summaries of one Z reduction under the given 60M. Coupon items are grouped
    ''' by product code and tax situation, and quantity, value, ICMS base and ICMS are summed across
    ''' all of the reduction's coupons. Only items whose StatusItem is exactly "OK" are counted.
    ''' Each new group increments contRegistro60D and registers its product in the 75 list.
    ''' </summary>
    Private Sub sbGera60D(ByVal p_IndexECF As Integer, ByVal p_IndexReducao As Integer, p_intIndex60M As Integer)

        Try
            If oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons.Count > 0 Then
                For z As Integer = 0 To oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons.Count - 1
                    ' Declared and reset for each coupon.
                    Dim dblTotalDesconto As Double = 0

                    If oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens.Count > 0 Then
                        For c1 As Integer = 0 To oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens.Count - 1
                            If oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).StatusItem = "OK" Then
                                Dim strSitTributaria As String
                                Dim strCodProduto As String
                                Dim i As Integer

                                ' The code is normalized the same way as in sbInserir75: trimmed,
                                ' commas and dots removed, then cut or left-padded with zeros to
                                ' 14 characters. For example, "12.345" becomes "12345" and then
                                ' "00000000012345".
                                strCodProduto = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).Produto.Codigo.Trim
                                strCodProduto = strCodProduto.Replace(",", "")
                                strCodProduto = strCodProduto.Replace(".", "")
                                If strCodProduto.Length > 14 Then
                                    strCodProduto = strCodProduto.Substring(0, 14)
                                ElseIf strCodProduto.Length < 14 Then
                                    strCodProduto = strCodProduto.PadLeft(14, "0")
                                End If

                                'CAMPO 8 SITUAÇÃO TRIBUTÁRIA
                                If oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorISS > 0 Then
                                    strSitTributaria = "ISS"
                                ElseIf oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).CST.Trim = "60" Or oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).CST.Trim = "10" Or oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).CST.Trim = "30" Or oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).CST.Trim = "70" Then
                                    strSitTributaria = "F"
                                ElseIf oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).CST = "40" Then
                                    strSitTributaria = "I"
                                ElseIf oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).CST = "41" Then
                                    strSitTributaria = "N"
                                Else
                                    ' With a comma decimal separator, a rate of 18 formats as
                                    ' "18,00" and becomes "1800", and a rate of 7 becomes "700",
                                    ' padded to "0700".
                                    strSitTributaria = Format(oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).AliquotaICMS, "0.00").Replace(",", "").PadLeft(4, "0")
                                End If

                                ' Looks for an existing 60D under this 60M whose CodProduto and
                                ' SitTribAliquota match the computed values, ignoring case and
                                ' surrounding spaces; i stays -1 when none matches.
                                If Not oSintegra.Registro60M(p_intIndex60M).Registro60D Is Nothing Then
                                    i = -1
                                    For i1 As Integer = 0 To oSintegra.Registro60M(p_intIndex60M).Registro60D.Length - 1
                                        If (strCodProduto).Trim.ToUpper = oSintegra.Registro60M(p_intIndex60M).Registro60D(i1).CodProduto.Trim.ToUpper And strSitTributaria.Trim.ToUpper = oSintegra.Registro60M(p_intIndex60M).Registro60D(i1).SitTribAliquota.Trim.ToUpper Then
                                            i = i1
                                            Exit For
                                        End If
                                    Next
                                    ' No match: a new empty 60D is appended, counted, and its
                                    ' product is registered in the 75 list. A matched group is
                                    ' neither recounted nor registered again.
                                    If i = -1 Then
                                        ReDim Preserve oSintegra.Registro60M(p_intIndex60M).Registro60D(oSintegra.Registro60M(p_intIndex60M).Registro60D.Length)
                                        i = oSintegra.Registro60M(p_intIndex60M).Registro60D.Length - 1
                                        oSintegra.Registro60M(p_intIndex60M).Registro60D(i) = New basRegistro_60D

                                        oSintegra.Contadores.contRegistro60D = oSintegra.Contadores.contRegistro60D + 1

                                        sbInserir75(oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).Produto)

                                    End If
                                Else
                                    ' The first qualifying item of this 60M creates the array with
                                    ' a single new record.
                                    ReDim oSintegra.Registro60M(p_intIndex60M).Registro60D(0)
                                    i = 0
                                    oSintegra.Registro60M(p_intIndex60M).Registro60D(i) = New basRegistro_60D
                                    oSintegra.Contadores.contRegistro60D = oSintegra.Contadores.contRegistro60D + 1
                                    sbInserir75(oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).Produto)
                                End If

                                With oSintegra
                                    ' Date and ECF serial are copied from the parent 60M, so every
                                    ' 60D under one reduction shares them.
                                    .Registro60M(p_intIndex60M).Registro60D(i).DataEmissao = .Registro60M(p_intIndex60M).DataEmissao
                                    .Registro60M(p_intIndex60M).Registro60D(i).NumSerieECF = .Registro60M(p_intIndex60M).NumSerieECF
                                    ' The stored code is the raw trimmed, upper-cased product
                                    ' code, not the 14-character normalized form used in the
                                    ' lookup above.
                                    .Registro60M(p_intIndex60M).Registro60D(i).CodProduto = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).Produto.Codigo.Trim.ToUpper
                                    ' A freshly created record has Nothing here, so the first
                                    ' item's quantity is assigned directly.
                                    If .Registro60M(p_intIndex60M).Registro60D(i).Quantidade Is Nothing Then
                                        .Registro60M(p_intIndex60M).Registro60D(i).Quantidade = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).Quantidade
                                    Else
                                        ' For a later item the stored quantity is read back with
                                        ' fnToDbl and divided by 1000 before the new quantity is
                                        ' added. For example, a stored reading of 2500 gives 2.5,
                                        ' and adding 1.5 gives 4.
                                        .Registro60M(p_intIndex60M).Registro60D(i).Quantidade = fnToDbl(.Registro60M(p_intIndex60M).Registro60D(i).Quantidade) / 1000 + oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).Quantidade
                                    End If

                                    If .Registro60M(p_intIndex60M).Registro60D(i).ValProduto Is Nothing Then
                                        .Registro60M(p_intIndex60M).Registro60D(i).ValProduto = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorTotal
                                    Else
                                        ' The money fields follow the same pattern but divide by
                                        ' 100: a stored reading of 1050 gives 10.5 before the
                                        ' item's ValorTotal is added.
                                        .Registro60M(p_intIndex60M).Registro60D(i).ValProduto = fnToDbl(.Registro60M(p_intIndex60M).Registro60D(i).ValProduto) / 100 + oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorTotal
                                    End If

                                    If .Registro60M(p_intIndex60M).Registro60D(i).BaseICMS Is Nothing Then
                                        .Registro60M(p_intIndex60M).Registro60D(i).BaseICMS = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorBaseICMS
                                    Else
                                        .Registro60M(p_intIndex60M).Registro60D(i).BaseICMS = fnToDbl(.Registro60M(p_intIndex60M).Registro60D(i).BaseICMS) / 100 + oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorBaseICMS
                                    End If

                                    ' The situation is rewritten on every merge, but it always
                                    ' equals the value the lookup matched on.
                                    .Registro60M(p_intIndex60M).Registro60D(i).SitTribAliquota = strSitTributaria.Trim

                                    If .Registro60M(p_intIndex60M).Registro60D(i).ValICMS Is Nothing Then
                                        .Registro60M(p_intIndex60M).Registro60D(i).ValICMS = oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorICMS
                                    Else
                                        .Registro60M(p_intIndex60M).Registro60D(i).ValICMS = fnToDbl(.Registro60M(p_intIndex60M).Registro60D(i).ValICMS) / 100 + oApuracao.ECFs(p_IndexECF).ReducoesZ(p_IndexReducao).Cupons(z).Itens(c1).ValorICMS
                                    End If
                                    ' Brancos is 19 spaces of fixed filler.
                                    .Registro60M(p_intIndex60M).Registro60D(i).Brancos = StrDup(19, " ")
                                End With
                            End If
                        Next
                    End If
                Next
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    Private Sub sbGera61()

    End Sub

#Region "registro70"

    ''' <summary>
    ''' Emits one 70 record per note whose TipoNota is exactly "ENTRADA TRA" or "SAIDA TRA". Unlike
    ''' record 50 there is one record per note, and it uses the note's own totals.
    ''' </summary>
    Private Sub sbGera70()
        Try
            If oApuracao.NotasFiscais.Count > 0 Then
                For d1 As Long = 0 To oApuracao.NotasFiscais.Count - 1
                    If (oApuracao.NotasFiscais(d1).TipoNota = "ENTRADA TRA" Or oApuracao.NotasFiscais(d1).TipoNota = "SAIDA TRA") Then
                        Dim MaxId As Integer
                        If Not oSintegra.Registro70 Is Nothing Then
                            ReDim Preserve oSintegra.Registro70(oSintegra.Registro70.Length)
                            MaxId = oSintegra.Registro70.Length - 1
                        Else
                            ReDim oSintegra.Registro70(0)
                            MaxId = 0
                        End If

                        With oSintegra
                            .Registro70(MaxId) = New basRegistro_70

                            .Registro70(MaxId).CNPJ = oApuracao.NotasFiscais(d1).Participante.CNPJ
                            .Registro70(MaxId).InscEst = oApuracao.NotasFiscais(d1).Participante.InscEstadual 'campo pode ser outra UF
                            .Registro70(MaxId).Data = Format(oApuracao.NotasFiscais(d1).DataEntSai.Year, "0000") + Format(oApuracao.NotasFiscais(d1).DataEntSai.Month, "00") + Format(oApuracao.NotasFiscais(d1).DataEntSai.Day, "00")
                            .Registro70(MaxId).UF = oApuracao.NotasFiscais(d1).UF
                            .Registro70(MaxId).Modelo = oApuracao.NotasFiscais(d1).ModeloNf
                            .Registro70(MaxId).Serie = oApuracao.NotasFiscais(d1).SerieNf
                            .Registro70(MaxId).Subserie = ""
                            .Registro70(MaxId).NumNf = oApuracao.NotasFiscais(d1).Numnf
                            ' Only the first CFOP summary line is used. A selected note with an
                            ' empty AnaliticoCFOP list makes this index fail, which aborts the
                            ' whole sequence.
                            .Registro70(MaxId).CFOP = oApuracao.NotasFiscais(d1).AnaliticoCFOP(0).CFOP
                            .Registro70(MaxId).ValTotal = oApuracao.NotasFiscais(d1).ValorTotalNota
                            .Registro70(MaxId).BaseICMS = oApuracao.NotasFiscais(d1).ValorBaseICMS
                            .Registro70(MaxId).ValICMS = oApuracao.NotasFiscais(d1).ValorICMS
                            .Registro70(MaxId).ValIsentoICMS = oApuracao.NotasFiscais(d1).ValorIsentosICMS
                            .Registro70(MaxId).Outras = oApuracao.NotasFiscais(d1).ValorOutrosICMS
                            ' A freight type of "CIF" (ignoring case and spaces) gives 1; any
                            ' other value, including empty, gives 2.
                            .Registro70(MaxId).ModalidadeFrete = IIf(oApuracao.NotasFiscais(d1).TipoFrete.Trim.ToUpper = "CIF", 1, 2)
                            .Registro70(MaxId).Situacao = IIf(oApuracao.NotasFiscais(d1).StatusDaNota.Trim.ToUpper = "OK", "N", "S")
                        End With

                        oSintegra.Contadores.contRegistro70 = oSintegra.Contadores.contRegistro70 + 1
                    End If
                Next


            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

    Private Sub sbGera71()

    End Sub


    ''' <summary>
    ''' Builds the 74 inventory records when blnGerarInventario is set, and registers each inventory
    ''' product in the 75 list. The inventory is run for December 31 of the year before the period
    ''' start.
    ''' </summary>
    Private Sub sbGera74()
        Try
            Dim strDataInventario As String

            If blnGerarInventario Then
                ' A start date in any month of year N gives N-1 followed by "1231", so the
                ' inventory date never depends on the start month.
                strDataInventario = Format(oDataInicial.Year - 1, "0000") + "1231"

                objNegocioInventario = New Inventario.negInventario(Configuracao.Config.Empresa, strDataInventario)
                objInventario = objNegocioInventario.fnExecutarInventario("")
                ' Every inventory item produces exactly one 74 record; there is no merging here.
                For i2 As Integer = 0 To objInventario.Itens.Count - 1
                    Dim MaxId As Integer
                    If Not oSintegra.Registro74 Is Nothing Then
                        ReDim Preserve oSintegra.Registro74(oSintegra.Registro74.Length)
                        MaxId = oSintegra.Registro74.Length - 1
                    Else
                        ReDim oSintegra.Registro74(0)
                        MaxId = 0
                    End If

                    With oSintegra
                        .Registro74(MaxId) = New basRegistro_74

                        .Registro74(MaxId).DataInventario = strDataInventario
                        ' The code is "I" plus the item code left-padded with zeros to 13
                        ' characters, giving 14 in total for codes up to 13 long. For example,
                        ' "123" becomes "I0000000000123".
                        .Registro74(MaxId).CodProduto = "I" + objInventario.Itens(i2).Codigo.PadLeft(13, "0")
                        .Registro74(MaxId).Quantidade = objInventario.Itens(i2).Quantidade
                        ' IN_PrecoInventario picks the value source: 1 for product price, 2 for
                        ' last purchase, 3 for last sale, 4 for accounting cost, 5 for management
                        ' cost, 6 for average cost and 7 for standard cost. Any other value,
                        ' including empty, falls back to product price.
                        Select Case Configuracao.Config.IN_PrecoInventario.Trim
                            Case "1"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.PrecoProduto
                            Case "2"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.PrecoUltimaCompra
                            Case "3"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.PrecoUltimaVenda
                            Case "4"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.CustoContabil
                            Case "5"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.CustoGerencial
                            Case "6"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.CustoMedio
                            Case "7"
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.CustoPadrao
                            Case Else
                                .Registro74(MaxId).ValProduto = objInventario.Itens(i2).ValoresTotais.PrecoProduto

                        End Select


                        ' Ownership fields are fixed: CodPosse 1, CNPJprop "0" and empty owner
                        ' state registration, UF and filler.
                        .Registro74(MaxId).CodPosse = 1
                        .Registro74(MaxId).CNPJprop = "0"
                        .Registro74(MaxId).InscEstProp = ""
                        .Registro74(MaxId).UFprop = ""
                        .Registro74(MaxId).Brancos = ""
                    End With


                    oSintegra.Contadores.contRegistro74 = oSintegra.Contadores.contRegistro74 + 1

                    ' A product is built with the same "I"-prefixed code so that the 75 entry
                    ' matches the 74 record. A code that is already 14 characters survives
                    ' normalization in sbInserir75 unchanged.
                    Dim produto As New sa_fis_Escrituracao.basProduto
                    produto.Codigo = "I" + objInventario.Itens(i2).Codigo.PadLeft(13, "0")
                    produto.CodigoMaterial = ""
                    produto.Descricao = objInventario.Itens(i2).Descricao
                    produto.DescricaoUnidade = objInventario.Itens(i2).Unidade
                    produto.NCM = objInventario.Itens(i2).CodNCM
                    produto.QuantidadeUnidade = 1
                    produto.Referencia = objInventario.Itens(i2).CodReferencia
                    produto.Unidade = objInventario.Itens(i2).Unidade
                    produto.AliquotaICMS = objInventario.Itens(i2).PercICMS

                    sbInserir75(produto)
                Next

                objNegocioInventario = Nothing

            End If

        Catch ex As Exception
            ' A failure whose message contains "Sem dados" is treated as an empty inventory. The
            ' inventory objects are released and generation continues, keeping any 74 records
            ' already added. Any other error is rethrown, which makes sbSequencia delete the file.
            If ex.Message.IndexOf("Sem dados") = -1 Then
                Throw ex
            Else
                objInventario = Nothing
                objNegocioInventario = Nothing
            End If
        End Try
    End Sub

#Region "registro75"

    ''' <summary>
    ''' Adds or refreshes the 75 product record. The incoming code is normalized (trimmed,
    ''' upper-cased, commas and dots removed, cut or zero-padded to 14) and compared with each
    ''' stored CodProduto after trimming and upper-casing.
    ''' </summary>
    Private Sub sbInserir75(p_objProduto As sa_fis_Escrituracao.basProduto)

        Dim i1 As Integer
        Dim i2 As Integer
        Try
            If Not oSintegra.Registro75 Is Nothing Then

                i2 = -1
                Dim strCodProduto As String

                strCodProduto = p_objProduto.Codigo.Trim.ToUpper
                strCodProduto = strCodProduto.Replace(",", "")
                strCodProduto = strCodProduto.Replace(".", "")

                If strCodProduto.Length > 14 Then
                    strCodProduto = strCodProduto.Substring(0, 14)
                ElseIf strCodProduto.Length < 14 Then
                    strCodProduto = strCodProduto.PadLeft(14, "0")
                End If

                For i1 = 0 To oSintegra.Registro75.Length - 1
                    If oSintegra.Registro75(i1).CodProduto.Trim.ToUpper = strCodProduto Then
                        i2 = i1
                        Exit For
                    End If
                Next

                ' No match appends a new record and increments contRegistro75. A match reuses that
                ' record without recounting it, so the counter equals the number of distinct
                ' entries.
                If i2 = -1 Then
                    ReDim Preserve oSintegra.Registro75(oSintegra.Registro75.Length)
                    i2 = oSintegra.Registro75.Length - 1
                    oSintegra.Registro75(i2) = New basRegistro_75

                    oSintegra.Contadores.contRegistro75 = oSintegra.Contadores.contRegistro75 + 1
                End If

            Else
                ' The first product of the generation creates the array with one record.
                ReDim oSintegra.Registro75(0)
                i2 = 0
                oSintegra.Registro75(i2) = New basRegistro_75

                oSintegra.Contadores.contRegistro75 = oSintegra.Contadores.contRegistro75 + 1

            End If

            With oSintegra
                ' Reached for new and matched records alike, so a repeated product has its fields
                ' overwritten by the latest call. The period dates are always the generation's
                ' start and end.
                .Registro75(i2).DataInicial = Format(oDataInicial.Year, "0000") + Format(oDataInicial.Month, "00") + Format(oDataInicial.Day, "00")
                .Registro75(i2).DataFinal = Format(oDataFinal.Year, "0000") + Format(oDataFinal.Month, "00") + Format(oDataFinal.Day, "00")
                ' The raw product code is stored, not the normalized one. The lookup above only
                ' finds it again when the raw code, after trimming and upper-casing, already
                ' equals its normalized form.
                .Registro75(i2).CodProduto = p_objProduto.Codigo
                .Registro75(i2).CodNCM = p_objProduto.NCM
                .Registro75(i2).Descricao = p_objProduto.Descricao
                .Registro75(i2).Unidade = p_objProduto.Unidade
                ' IPI rate, ICMS base reduction and ICMSS base are fixed at "0"; only the ICMS
                ' rate comes from the product.
                .Registro75(i2).AliquotaIPI = "0"
                .Registro75(i2).AliquotaICMS = p_objProduto.AliquotaICMS
                .Registro75(i2).RedBaseCalculoICMS = "0"
                .Registro75(i2).BaseICMSS = "0"
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#End Region

    Private Sub sbGera76()

    End Sub

    Private Sub sbGera77()

    End Sub

#Region "registro90"

    ''' <summary>
    ''' Builds the single trailer record. It has two parallel arrays listing each record type with
    ''' its count, formatted to eight digits; for example, 42 becomes "00000042". It must run after
    ''' every other builder, because it reads their counters.
    ''' </summary>
    Private Sub sbGera90()

        Try
            Dim Max90 As Integer
            If Not oSintegra.Registro90 Is Nothing Then
                ReDim Preserve oSintegra.Registro90(oSintegra.Registro90.Length)
                Max90 = oSintegra.Registro90.Length - 1
            Else
                ReDim oSintegra.Registro90(0)
                Max90 = 0
            End If

            With oSintegra
                .Registro90(Max90) = New basRegistro_90
                .Registro90(Max90).CNPJ = oApuracao.Empresa.CNPJ
                .Registro90(Max90).InscEst = oApuracao.Empresa.InscEstadual

                ' Types 10 and 11 are always listed, at positions 0 and 1, even with a count of
                ' zero.
                ReDim Preserve .Registro90(Max90).TipoRegistro(0)
                ReDim Preserve .Registro90(Max90).TotalRegistro(0)

                .Registro90(Max90).TipoRegistro(0) = "10"
                .Registro90(Max90).TotalRegistro(0) = Format(.Contadores.contRegistro10, "00000000")

                ReDim Preserve .Registro90(Max90).TipoRegistro(1)
                ReDim Preserve .Registro90(Max90).TotalRegistro(1)
                .Registro90(Max90).TipoRegistro(1) = "11"
                .Registro90(Max90).TotalRegistro(1) = Format(.Contadores.contRegistro11, "00000000")

                If .Contadores.contRegistro50 > 0 Then
                    ' Each optional type is added only when its counter is above zero.
                    ' TipoRegistro grows first, and its new Length then sets the size
                    ' TotalRegistro is grown to.
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "50"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro50, "00000000")
                End If

                If .Contadores.contRegistro53 > 0 Then
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "53"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro53, "00000000")
                End If


                If .Contadores.contRegistro54 > 0 Then
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "54"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro54, "00000000")
                End If


                ' All type-60 lines share one entry, "60". The entry is listed when there is any
                ' 60M or 60A record, and its count also includes the 60D lines.
                If (.Contadores.contRegistro60M + .Contadores.contRegistro60A) > 0 Then
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "60"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro60M + .Contadores.contRegistro60A + .Contadores.contRegistro60D, "00000000")
                End If


                If .Contadores.contRegistro70 > 0 Then
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "70"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro70, "00000000")
                End If

                If .Contadores.contRegistro74 > 0 Then
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "74"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro74, "00000000")
                End If

                If .Contadores.contRegistro75 > 0 Then
                    ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                    ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                    .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "75"
                    .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contRegistro75, "00000000")
                End If

                ReDim Preserve .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length)
                ReDim Preserve .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length)
                ' The closing "99" entry uses contTotalGeral plus one; contRegistro90 is
                ' incremented only after this.
                .Registro90(Max90).TipoRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = "99"
                .Registro90(Max90).TotalRegistro(.Registro90(Max90).TipoRegistro.Length - 1) = Format(.Contadores.contTotalGeral + 1, "00000000")

                ' Total90 is fixed at "1", matching the single 90 record built here.
                .Registro90(Max90).Total90 = "1"
            End With

            oSintegra.Contadores.contRegistro90 = oSintegra.Contadores.contRegistro90 + 1

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Writes every built record as one line, in a fixed order: 10, 11, 50, 51, 53, 54, 55, 56,
    ''' then each 60M followed by its 60A and its 60D lines, then 61, 70, 71, 74, 75, 76, 77 and
    ''' finally 90. Types whose array is Nothing are skipped. It needs oSintegra and an open
    ''' oArquivo, so it only works within sbGerarArquivo after sbSequencia.
    ''' </summary>
    Public Sub sbGravaRegistros()

        Dim i1 As Integer
        Dim i2 As Integer

        Try
            If Not oSintegra.Registro10 Is Nothing Then
                For i1 = 0 To oSintegra.Registro10.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro10(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro11 Is Nothing Then
                For i1 = 0 To oSintegra.Registro11.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro11(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro50 Is Nothing Then
                For i1 = 0 To oSintegra.Registro50.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro50(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro51 Is Nothing Then
                For i1 = 0 To oSintegra.Registro51.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro51(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro53 Is Nothing Then
                For i1 = 0 To oSintegra.Registro53.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro53(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro54 Is Nothing Then
                For i1 = 0 To oSintegra.Registro54.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro54(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro55 Is Nothing Then
                For i1 = 0 To oSintegra.Registro55.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro55(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro56 Is Nothing Then
                For i1 = 0 To oSintegra.Registro56.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro56(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro60M Is Nothing Then
                For i1 = 0 To oSintegra.Registro60M.Length - 1
                    ' Children are written right after their own 60M, so the lines of each
                    ' reduction stay together in the file.
                    oArquivo.WriteLine(oSintegra.Registro60M(i1).ToString)

                    If Not oSintegra.Registro60M(i1).Registro60A Is Nothing Then
                        For i2 = 0 To oSintegra.Registro60M(i1).Registro60A.Length - 1
                            oArquivo.WriteLine(oSintegra.Registro60M(i1).Registro60A(i2).ToString)
                        Next
                    End If

                    If Not oSintegra.Registro60M(i1).Registro60D Is Nothing Then
                        For i2 = 0 To oSintegra.Registro60M(i1).Registro60D.Length - 1
                            oArquivo.WriteLine(oSintegra.Registro60M(i1).Registro60D(i2).ToString)
                        Next
                    End If

                Next
            End If

            If Not oSintegra.Registro61 Is Nothing Then
                For i1 = 0 To oSintegra.Registro61.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro61(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro70 Is Nothing Then
                For i1 = 0 To oSintegra.Registro70.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro70(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro71 Is Nothing Then
                For i1 = 0 To oSintegra.Registro71.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro71(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro74 Is Nothing Then
                For i1 = 0 To oSintegra.Registro74.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro74(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro75 Is Nothing Then
                For i1 = 0 To oSintegra.Registro75.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro75(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro76 Is Nothing Then
                For i1 = 0 To oSintegra.Registro76.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro76(i1).ToString)
                Next
            End If

            If Not oSintegra.Registro77 Is Nothing Then
                For i1 = 0 To oSintegra.Registro77.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro77(i1).ToString)
                Next
            End If


            If Not oSintegra.Registro90 Is Nothing Then
                For i1 = 0 To oSintegra.Registro90.Length - 1
                    oArquivo.WriteLine(oSintegra.Registro90(i1).ToString)
                Next
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Funções Públicas"

    ''' <summary>
    ''' Returns the criticisms from the most recent successful data load. It is Nothing until
    ''' sbGerarArquivo has loaded data at least once.
    ''' </summary>
    Public ReadOnly Property Criticas() As String()
        Get
            Criticas = strCriticas
        End Get
    End Property

#End Region


End Class
