' Turns the first table of a query result into a list of basProduto objects, one per row, in row
' order. The one private helper here reads each column by name and copies it into the matching
' property. Text columns are copied as their string form. Numeric columns are guarded so that an
' empty or null value becomes 0. The class is partial and implements IProduto, so this part only
' adds the row-to-object mapping.
Imports System.Data.SqlClient
Imports BancoDados
Imports sa_glo_FuncoesGlobais

Partial Class repProduto_SqlServer
    Implements IProduto

#Region "Métodos Auxiliares"

#Region "Métodos de Retorno"

    ''' <summary>
    ''' Builds the result by reading only p_Entrada.Tables(0); any other tables in the DataSet are
    ''' ignored. Every column named in the projection must be in that table, because the DataRow
    ''' indexer throws on an unknown name, and that exception ends the whole mapping. An empty table
    ''' gives an empty list, not Nothing. Duplicate rows are not merged: each row becomes its own
    ''' basProduto, so two identical rows give two equal entries.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basProduto)
        ' The Try covers the whole query, including the final ToList. ToList forces every row to
        ' be read here, so column and conversion errors surface inside this block rather than
        ' later, when a caller enumerates the list.
        Try
            Return (From Registro As DataRow In p_Entrada.Tables(0).Rows
                    Select New basProduto With {
                        .Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                       .Coditem = Registro("CODITEM").ToString,
                       .Dscitem = Registro("DSCITEM").ToString,
                       .Grpitem = Registro("GRPITEM").ToString,
                       .Grpitem2 = Registro("GRPITEM2").ToString,
                       .Grpitem3 = Registro("GRPITEM3").ToString,
                       .Grpitem4 = Registro("GRPITEM4").ToString,
                       .Dispon = Registro("DISPON").ToString,
                       .Dtultvend = Registro("DTULTVEND").ToString,
                       .Horaultvend = Registro("HORAULTVEND").ToString,
                       .Ultnfvend = Registro("ULTNFVEND").ToString,
                       .Valultvend = IIf(Registro("VALULTVEND").ToString <> "", Registro("VALULTVEND").ToString, 0),
                       .Dtba = Registro("DTBA").ToString,
                       .Qtditant = IIf(Registro("QTDITANT").ToString <> "", Registro("QTDITANT").ToString, 0),
                       .Qtditentr = IIf(Registro("QTDITENTR").ToString <> "", Registro("QTDITENTR").ToString, 0),
                       .Qtditsaida = IIf(Registro("QTDITSAIDA").ToString <> "", Registro("QTDITSAIDA").ToString, 0),
                       .Qtditatu = IIf(Registro("QTDITATU").ToString <> "", Registro("QTDITATU").ToString, 0),
                       .Qtditbloq = IIf(Registro("QTDITBLOQ").ToString <> "", Registro("QTDITBLOQ").ToString, 0),
                       .Qtditdan = IIf(Registro("QTDITDAN").ToString <> "", Registro("QTDITDAN").ToString, 0),
                       .Prcitem = IIf(Registro("PRCITEM").ToString <> "", Registro("PRCITEM").ToString, 0),
                       .Prcprom = IIf(Registro("PRCPROM").ToString <> "", Registro("PRCPROM").ToString, 0),
                       .Dtiprom = Registro("DTIPROM").ToString,
                       .Dtfprom = Registro("DTFPROM").ToString,
                       .Ultcdata = Registro("ULTCDATA").ToString,
                        .Ultcforn = IIf(Registro("ULTCFORN").ToString <> "", Registro("ULTCFORN").ToString, 0),
                        .Razfornec = Registro("RAZFORNEC").ToString,
                        .Ultcqtd = IIf(Registro("ULTCQTD").ToString <> "", Registro("ULTCQTD").ToString, 0),
                        .Ultcvalor = IIf(Registro("ULTCVALOR").ToString <> "", Registro("ULTCVALOR").ToString, 0),
                        .Custmed = IIf(Registro("CUSTMED").ToString <> "", Registro("CUSTMED").ToString, 0),
                        .Custpadr = IIf(Registro("CUSTPADR").ToString <> "", Registro("CUSTPADR").ToString, 0),
                        .Unditem = Registro("UNDITEM").ToString,
                        .Embal = Registro("EMBAL").ToString,
                        .Qtdembal = IIf(Registro("QTDEMBAL").ToString <> "", Registro("QTDEMBAL").ToString, 0),
                        .Estreserva = IIf(Registro("ESTRESERVA").ToString <> "", Registro("ESTRESERVA").ToString, 0),
                        .Estmin = IIf(Registro("ESTMIN").ToString <> "", Registro("ESTMIN").ToString, 0),
                        .Estmax = IIf(Registro("ESTMAX").ToString <> "", Registro("ESTMAX").ToString, 0),
                        .Ipi = IIf(Registro("IPI").ToString <> "", Registro("IPI").ToString, 0),
                        .Clasabc = Registro("CLASABC").ToString,
                        .Clasfiscal = Registro("CLASFISCAL").ToString,
                        .Sittrib = Registro("SITTRIB").ToString,
                        .Percisen = IIf(Registro("PERCISEN").ToString <> "", Registro("PERCISEN").ToString, 0),
                        .Codicmss = IIf(Registro("CODICMSS").ToString <> "", Registro("CODICMSS").ToString, 0),
                        .Redicms = IIf(Registro("REDICMS").ToString <> "", Registro("REDICMS").ToString, 0),
                        .Loteecon = IIf(Registro("LOTEECON").ToString <> "", Registro("LOTEECON").ToString, 0),
                        .Percomis = IIf(Registro("PERCOMIS").ToString <> "", Registro("PERCOMIS").ToString, 0),
                        .Perdesc = IIf(Registro("PERDESC").ToString <> "", Registro("PERDESC").ToString, 0),
                        .Margvend = IIf(Registro("MARGVEND").ToString <> "", Registro("MARGVEND").ToString, 0),
                        .Giroideal = IIf(Registro("GIROIDEAL").ToString <> "", Registro("GIROIDEAL").ToString, 0),
                        .Foto = Registro("FOTO").ToString,
                        .Mensagem = Registro("MENSAGEM").ToString,
                        .Seqmat = IIf(Registro("SEQMAT").ToString <> "", Registro("SEQMAT").ToString, 0),
                        .Numdoccomp = IIf(Registro("NUMDOCCOMP").ToString <> "", Registro("NUMDOCCOMP").ToString, 0),
                        .Numdocvend = IIf(Registro("NUMDOCVEND").ToString <> "", Registro("NUMDOCVEND").ToString, 0),
                        .Ultnfcomp = Registro("ULTNFCOMP").ToString,
                        .Qtdultvend = IIf(Registro("QTDULTVEND").ToString <> "", Registro("QTDULTVEND").ToString, 0),
                        .Multvenda = IIf(Registro("MULTVENDA").ToString <> "", Registro("MULTVENDA").ToString, 0),
                        .Gondola = Registro("GONDOLA").ToString,
                        .Codequiv = Registro("CODEQUIV").ToString,
                        .Prcitem2 = IIf(Registro("PRCITEM2").ToString <> "", Registro("PRCITEM2").ToString, 0),
                        .Prcitem3 = IIf(Registro("PRCITEM3").ToString <> "", Registro("PRCITEM3").ToString, 0),
                        .Prcitem4 = IIf(Registro("PRCITEM4").ToString <> "", Registro("PRCITEM4").ToString, 0),
                        .Percprc1 = IIf(Registro("PERCPRC1").ToString <> "", Registro("PERCPRC1").ToString, 0),
                        .Percprc2 = IIf(Registro("PERCPRC2").ToString <> "", Registro("PERCPRC2").ToString, 0),
                        .Percprc3 = IIf(Registro("PERCPRC3").ToString <> "", Registro("PERCPRC3").ToString, 0),
                        .Clasabcvol = Registro("CLASABCVOL").ToString,
                        .Tpdist = IIf(Registro("TPDIST").ToString <> "", Registro("TPDIST").ToString, 0),
                        .Sttr = IIf(Registro("STTR").ToString <> "", Registro("STTR").ToString, 0),
                        .Dtval = Registro("DTVAL").ToString,
                        .Dtatmat = Registro("DTATMAT").ToString,
                        .Custoctb = IIf(Registro("CUSTOCTB").ToString <> "", Registro("CUSTOCTB").ToString, 0),
                        .Temautld = IIf(Registro("TEMAUTLD").ToString <> "", Registro("TEMAUTLD").ToString, 0),
                        .Codreticms = IIf(Registro("CODRETICMS").ToString <> "", Registro("CODRETICMS").ToString, 0),
                        .Nbm = Registro("NBM").ToString,
                        .Pistrib = IIf(Registro("PISTRIB").ToString <> "", Registro("PISTRIB").ToString, 0),
                        .Cofinstrib = IIf(Registro("COFINSTRIB").ToString <> "", Registro("COFINSTRIB").ToString, 0),
                        .Dtinc = Registro("DTINC").ToString,
                        .Hrinc = Registro("HRINC").ToString,
                        .Dtatu = Registro("DTATU").ToString,
                        .Hratu = Registro("HRATU").ToString,
                        .Redicmsent = IIf(Registro("REDICMSENT").ToString <> "", Registro("REDICMSENT").ToString, 0),
                        .Natoper = IIf(Registro("NATOPER").ToString <> "", Registro("NATOPER").ToString, 0),
                        .Incluijuros = Registro("INCLUIJUROS").ToString,
                        .Ccusto = Registro("CCUSTO").ToString,
                        .Redcredicms = IIf(Registro("REDCREDICMS").ToString <> "", Registro("REDCREDICMS").ToString, 0),
                        .Percprodepe = IIf(Registro("PERCPRODEPE").ToString <> "", Registro("PERCPRODEPE").ToString, 0),
                        .Liberacao = IIf(Registro("LIBERACAO").ToString <> "", Registro("LIBERACAO").ToString, 0),
                        .Flaggrp = Registro("FLAGGRP").ToString,
                        .Meta = IIf(Registro("META").ToString <> "", Registro("META").ToString, 0),
                        .Codtabela = IIf(Registro("CODTABELA").ToString <> "", Registro("CODTABELA").ToString, 0),
                        .Seqconv = IIf(Registro("SEQCONV").ToString <> "", Registro("SEQCONV").ToString, 0),
                        .Prodsoft = Registro("PRODSOFT").ToString,
                        .Naturezaprod = IIf(Registro("NATUREZAPROD").ToString <> "", Registro("NATUREZAPROD").ToString, 0),
                        .Obrigalote = IIf(Registro("OBRIGALOTE").ToString <> "", Registro("OBRIGALOTE").ToString, 0),
                        .Leiinfo = Registro("LEIINFO").ToString,
                        .Codticket = Registro("CODTICKET").ToString,
                        .Chavereg = Registro("CHAVEREG").ToString,
                        .Cstentradapis = Registro("CSTENTRADAPIS").ToString,
                        .Cstsaidapis = Registro("CSTSAIDAPIS").ToString,
                        .Aliquotapis = IIf(Registro("ALIQUOTAPIS").ToString <> "", Registro("ALIQUOTAPIS").ToString, 0),
                        .Multbasepis = IIf(Registro("MULTBASEPIS").ToString <> "", Registro("MULTBASEPIS").ToString, 0),
                        .Multsubpis = IIf(Registro("MULTSUBPIS").ToString <> "", Registro("MULTSUBPIS").ToString, 0),
                        .Cstentradacofins = Registro("CSTENTRADACOFINS").ToString,
                        .Cstsaidacofins = Registro("CSTSAIDACOFINS").ToString,
                        .Aliquotacofins = IIf(Registro("ALIQUOTACOFINS").ToString <> "", Registro("ALIQUOTACOFINS").ToString, 0),
                        .Multbasecofins = IIf(Registro("MULTBASECOFINS").ToString <> "", Registro("MULTBASECOFINS").ToString, 0),
                        .Multsubcofins = IIf(Registro("MULTSUBCOFINS").ToString <> "", Registro("MULTSUBCOFINS").ToString, 0),
                        .Marca = Registro("MARCA").ToString,
                        .Observacao = Registro("OBSERVACAO").ToString,
                        .AliquotaPisSaida = IIf(Registro("AliquotaPisSaida").ToString <> "", Registro("AliquotaPisSaida").ToString, 0),
                        .AliquotaCofinsSaida = IIf(Registro("AliquotaCofinsSaida").ToString <> "", Registro("AliquotaCofinsSaida").ToString, 0),
                        .StatusCalces = Registro("StatusCalces").ToString,
                        .StatusVertis = Registro("StatusVertis").ToString,
                        .CSTIPIENTRADA = Registro("CSTIPIENTRADA").ToString,
                        .CSTIPISAIDA = Registro("CSTIPISAIDA").ToString,
                        .CEST = Registro("CEST").ToString
                    }).ToList
        Catch ex As Exception
            ' Any exception from the query, such as a missing table, an unknown column or a failed
            ' conversion, is thrown again to the caller. In that case no partial list is returned,
            ' even if earlier rows mapped correctly.
            Throw ex
        End Try
    End Function

#End Region

#End Region

End Class
