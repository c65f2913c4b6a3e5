''' <summary>
''' Applies one database update step to SQL Server by overriding the absUpdateDB hooks, each of
''' which builds T-SQL text and hands it, batch by batch, to objRepositorio.sbExecutar. Most batches
''' are wrapped in IF EXISTS or IF NOT EXISTS checks against the system catalogs or the target rows,
''' so running a hook again skips work that is already done. Each hook has its own Try/Catch: the
''' first failing batch ends that hook and is written through sbGravaLog, and the exception does not
''' leave the hook. Order inside a hook matters, because later tables reference earlier ones by
''' foreign key and some fills assume the column was just added. sbExecutarAssincrono runs VB code
''' with its own repository instead of SQL.
''' </summary>
Friend NotInheritable Class clsUpdate_06044500
    Inherits absUpdateDB

    ''' <summary>
    ''' Passes the update code to the base class twice, once as text and once as an integer literal,
    ''' together with False; in the integer form the leading zero disappears, so 06044500 is the
    ''' number 6044500.
    ''' </summary>
    Public Sub New()
        MyBase.New("06044500", 06044500, False)
    End Sub

    ''' <summary>
    ''' Rotina de criação de tabelas, o sistema automaticamente verifica se ela exite,
    ''' assim permitindo que seja executado mais de uma vez
    ''' </summary>
    Protected Overrides Sub sbExecutarCriacaoTabelas()
        ' One Try covers all five CREATE TABLE batches, so if one fails, for example because TBTRA
        ' has no primary key or unique constraint on EMPRESA and CodTransp, the tables after it
        ' are not attempted in this run; the error is only logged, and a later run retries the
        ' missing ones because each batch checks sysobjects first.
        Try
            Dim strSQL As String

            'TABELA missing from the documentation
            strSQL = "if not exists (select * from sysobjects where name = 'satbcad_transportadora_veiculos' and type = 'U') "
            strSQL += "begin "
            ' The pieces are concatenated with nothing in between, so the trailing space of one
            ' piece or the leading vbTab of the next is what separates tokens; removing both would
            ' glue words such as 'begin' and 'CREATE' together and the batch would not parse.
            strSQL += vbTab & "CREATE TABLE satbcad_transportadora_veiculos( "
            strSQL += vbTab & vbTab & "EMPRESA smallint not null, "
            strSQL += vbTab & vbTab & "CODTRA int NOT NULL, "
            strSQL += vbTab & vbTab & "PLACA varchar(50) NOT NULL, "
            strSQL += vbTab & vbTab & "DESCRICAO varchar(50) NOT NULL, "
            strSQL += vbTab & vbTab & "TIPO varchar(50) NOT NULL, "
            strSQL += vbTab & vbTab & "PROPRIO varchar(50) NOT NULL, "
            ' KM is the only nullable column of this table; every other column, including CapKg
            ' and Tara, is stored as varchar and required, so an insert must supply text for each
            ' of them.
            strSQL += vbTab & vbTab & "KM varchar(50) NULL, "
            strSQL += vbTab & vbTab & "CapKg varchar(50) not null, "
            strSQL += vbTab & vbTab & "Tara varchar(50) not null, "
            strSQL += vbTab & vbTab & "Renavan varchar(100) not null,  "
            strSQL += vbTab & vbTab & "UF varchar(2) not null, "
            strSQL += vbTab & vbTab & "tpRod varchar(10) not null, "
            strSQL += vbTab & vbTab & "tpCar varchar(10) not null, "
            ' The composite key lets one transporter own many plates and the same plate appear
            ' under another transporter or empresa, but never twice under one pair; satblog_mdfe's
            ' three-column foreign key points at exactly this key, so this table must be created
            ' before it.
            strSQL += vbTab & vbTab & "primary key (EMPRESA, CODTRA, PLACA), "
            ' SQL Server accepts a foreign key only if the referenced columns form a primary key
            ' or unique constraint of TBTRA; EMPRESA pairs with EMPRESA and CODTRA with CodTransp
            ' by position, not by name.
            strSQL += vbTab & vbTab & "foreign key (EMPRESA, CODTRA) references TBTRA (EMPRESA, CodTransp) "
            strSQL += vbTab & ") "
            ' A non-unique index on PLACA alone serves searches by plate, which the primary key
            ' cannot, because PLACA is its third column behind EMPRESA and CODTRA.
            strSQL += vbTab & "create index Isatbcad_transportadora_veiculos1 on satbcad_transportadora_veiculos(PLACA)	 "
            strSQL += "end "

            objRepositorio.sbExecutar(strSQL)

            'TABELA missing from the documentation
            strSQL = "if not exists (select * from sysobjects where name = 'satbcad_motorista' and type = 'U') "
            strSQL += "begin "
            strSQL += vbTab & "create table satbcad_motorista ( "
            strSQL += vbTab & vbTab & "Empresa smallint not null, "
            strSQL += vbTab & vbTab & "CodMotorista int not null, "
            strSQL += vbTab & vbTab & "CodTransp int not null, "
            strSQL += vbTab & vbTab & "Nome varchar(200) not null, "
            strSQL += vbTab & vbTab & "Cpf varchar(11) not null, "
            ' The key includes codTransp, so the same CodMotorista number may be reused under a
            ' different transporter; satblog_mdfe_motorista references exactly these three
            ' columns.
            strSQL += vbTab & vbTab & "primary key (empresa, codMotorista, codTransp), "
            strSQL += vbTab & vbTab & "foreign key (empresa, codTransp) references tbtra(empresa, codTransp) "
            strSQL += vbTab & ") "
            ' Unlike the key, this unique index is on cpf alone, so a given Cpf value can be
            ' stored only once in the whole table, across every empresa and transporter; a second
            ' insert with the same Cpf fails even with a different codTransp.
            strSQL += vbTab & "create unique index Isatbcad_motorista1 on satbcad_motorista(cpf) "
            ' Serves searches for all drivers of one transporter in an empresa; the primary key
            ' cannot, because CodMotorista sits between those two columns.
            strSQL += vbTab & "create index Isatbcad_motorista2 on satbcad_motorista(empresa, codTransp) "
            strSQL += "end "

            objRepositorio.sbExecutar(strSQL)

            ' These pieces end in vbCrLf instead of starting with tabs; line breaks and spaces are
            ' equivalent whitespace to SQL Server, so this batch behaves like the tab-joined ones.
            strSQL = "if not exists (select * from sysobjects where name = 'satblog_mdfe' and type = 'U') " & vbCrLf
            strSQL += "begin " & vbCrLf
            strSQL += "create table satblog_mdfe ( " & vbCrLf
            strSQL += "    Empresa smallint not null, " & vbCrLf
            strSQL += "    Id int not null, " & vbCrLf
            strSQL += "    NumMDFe int not null, " & vbCrLf
            strSQL += "    SerieMDFe varchar(50) not null, " & vbCrLf
            strSQL += "    Chave varchar(500) not null, " & vbCrLf
            strSQL += "    Status int not null, " & vbCrLf
            strSQL += "    Recibo varchar(100) not null, " & vbCrLf
            strSQL += "    ProtocoloOK varchar(100) not null, " & vbCrLf
            strSQL += "    ProtocoloENC varchar(100) not null, " & vbCrLf
            strSQL += "    ProtocoloCANC varchar(100) not null, " & vbCrLf
            strSQL += "    sttr int not null, " & vbCrLf
            strSQL += "    mensagem varchar(500) not null, " & vbCrLf
            ' The xml type makes SQL Server parse the stored value, so text that is not
            ' well-formed XML is rejected on insert or update.
            strSQL += "    Xml xml not null, " & vbCrLf
            strSQL += "    OBS varchar(500) not null, " & vbCrLf
            strSQL += "    CodTransp int not null, " & vbCrLf
            strSQL += "    Placa varchar(50) not null, " & vbCrLf
            strSQL += "    CodCidadeCarrega int not null, " & vbCrLf
            strSQL += "    codCidadeDescarrega int not null, " & vbCrLf
            strSQL += "    ufOrigem varchar(2) not null, " & vbCrLf
            strSQL += "    ufDestino varchar(2) not null, " & vbCrLf
            ' decimal(12,4) keeps four digits after the point and eight before it, so the largest
            ' storable value is 99999999.9999; a total of 100000000 overflows and the statement
            ' fails.
            strSQL += "    valorTotal decimal(12,4) not null, " & vbCrLf
            strSQL += "    pesoTotal decimal(12,4) not null, " & vbCrLf
            strSQL += "    unidadeCarga int not null, " & vbCrLf
            ' Dates and times are fixed-width text, eight characters for dates and six for times,
            ' and all are NOT NULL, so a trip end or cancel time that is not known yet must still
            ' be stored as some text, such as an empty string.
            strSQL += "    DTINIVIAGEM varchar(8) not null, " & vbCrLf
            strSQL += "    HRINIVIAGEM varchar(6) not null, " & vbCrLf
            strSQL += "    DTFIMVIAGEM varchar(8) not null, " & vbCrLf
            strSQL += "    HRFIMVIAGEM varchar(6) not null, " & vbCrLf
            strSQL += "    DTATU varchar(8) not null, " & vbCrLf
            strSQL += "    HRATU varchar(6) not null, " & vbCrLf
            strSQL += "    DTEMISS varchar(8) not null, " & vbCrLf
            strSQL += "    HREMISS varchar(6) not null, " & vbCrLf
            strSQL += "    DTCANC varchar(8) not null, " & vbCrLf
            strSQL += "    HRCANC varchar(6) not null,	 " & vbCrLf
            ' Usuario is the only nullable column of satblog_mdfe; the tab characters after some
            ' commas are whitespace only.
            strSQL += "    Usuario varchar(100),		 " & vbCrLf
            ' Id is unique only within an Empresa, so satblog_mdfe_item and satblog_mdfe_motorista
            ' carry both columns to reference a row.
            strSQL += "    primary key (Empresa, Id), " & vbCrLf
            ' Each row must point at an existing vehicle of the same empresa and transporter,
            ' which is why the vehicle table is created first; the column list follows that
            ' table's primary key order.
            strSQL += "    foreign key (Empresa, CodTransp, Placa) references satbcad_transportadora_veiculos(Empresa, CODTRA, Placa)" & vbCrLf
            strSQL += ") " & vbCrLf
            ' Three non-unique indexes serve searches by number, key text and status; none of them
            ' starts with Empresa, so each search spans every empresa.
            strSQL += "create index Isatblog_mdfe1 on satblog_mdfe(numMDFe) " & vbCrLf
            strSQL += "create index Isatblog_mdfe2 on satblog_mdfe(chave) " & vbCrLf
            strSQL += "create index Isatblog_mdfe3 on satblog_mdfe(status) " & vbCrLf
            strSQL += "end " & vbCrLf
            objRepositorio.sbExecutar(strSQL)

            ' Items and drivers both reference satblog_mdfe by (Empresa, Id), so their batches
            ' must run after the one above has created it.
            strSQL = "if not exists (select * from sysobjects where name = 'satblog_mdfe_item' and type = 'U') "
            strSQL += "begin "
            strSQL += vbTab & "create table satblog_mdfe_item ( "
            strSQL += vbTab & vbTab & "Empresa smallint not null, "
            strSQL += vbTab & vbTab & "IdMdfe int not null, "
            strSQL += vbTab & vbTab & "Sequencia int not null, "
            strSQL += vbTab & vbTab & "SeqDoc int not null, "
            strSQL += vbTab & vbTab & "Chave varchar(500) not null, "
            ' Sequencia numbers the lines of one record and is unique only together with Empresa
            ' and IdMdfe.
            strSQL += vbTab & vbTab & "primary key (Empresa, IdMdfe, Sequencia), "
            strSQL += vbTab & vbTab & "foreign key (Empresa, IdMdfe) references satblog_mdfe(Empresa, Id) "
            strSQL += vbTab & ") "
            ' The unique index leaves Empresa out, so the same chave cannot be attached twice to a
            ' given IdMdfe value, even when the two rows belong to different empresas.
            strSQL += vbTab & "create unique index Isatblog_mdfe_item2 on satblog_mdfe_item(IdMdfe, chave) "
            strSQL += "end "
            objRepositorio.sbExecutar(strSQL)

            ' This table depends on both satblog_mdfe and satbcad_motorista, so it is created
            ' last; if either were missing, the foreign keys would be refused and the Catch would
            ' only log it.
            strSQL = "if not exists (select * from sysobjects where name = 'satblog_mdfe_motorista' and type = 'U')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += vbTab & "create table satblog_mdfe_motorista (" & vbCrLf
            strSQL += vbTab & vbTab & "Empresa smallint not null," & vbCrLf
            strSQL += vbTab & vbTab & "IdMdfe int not null," & vbCrLf
            strSQL += vbTab & vbTab & "Sequencia int not null," & vbCrLf
            strSQL += vbTab & vbTab & "CodMotorista int not null," & vbCrLf
            strSQL += vbTab & vbTab & "CodTransp int not null,		" & vbCrLf
            strSQL += vbTab & vbTab & "primary key (Empresa, IdMdfe, Sequencia)," & vbCrLf
            strSQL += vbTab & vbTab & "foreign key (empresa, IdMdfe) references satblog_mdfe(empresa, Id)," & vbCrLf
            ' Uses satbcad_motorista's full key, so the driver must be registered under the same
            ' empresa and the same transporter code stored in this row.
            strSQL += vbTab & vbTab & "foreign key (empresa, CodMotorista, codTransp) references satbcad_motorista(empresa, CodMotorista, codTransp)" & vbCrLf
            strSQL += vbTab & ")" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller sees this hook return
            ' normally even when some tables were not created.
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rotina de alteração de tabelas, o sistema automaticamente verifica se houver alguma
    ''' alteração pendente de ser executada, se não houver ele ignora a matéria
    ''' </summary>
    Protected Overrides Sub sbExecutarAlteracaoTabelas()
        ' All alterations share one Try, so they run strictly top to bottom and the first batch
        ' that raises an error ends the method; everything after it waits for a later run, in
        ' which the existence checks let completed steps pass without effect.
        Try
            Dim strSQL As String

            'TABELA Missing from the documentation
            strSQL = "If Not exists(Select * from syscolumns where id = object_id('TBVEN') and name = 'timestamp')"
            strSQL += " Begin"
            strSQL += "    ALTER TABLE TBVEN ADD timestamp timestamp"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = "If Not exists(Select * from syscolumns where id = object_id('TBVEN') and name = 'CPFCNPJ')"
            strSQL += " Begin"
            strSQL += "    ALTER TABLE TBVEN ADD CPFCNPJ VARCHAR(14)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)


            'TABELA Missing from the documentation
            strSQL = " if not exists(select * from sys.indexes where object_id = object_id('tbfxa') and name = 'ITBFXA1')"
            strSQL += " begin "
            strSQL += " CREATE INDEX ITBFXA1 ON tbfxa (Empresa, Codigo)"
            strSQL += " end"

            objRepositorio.sbExecutar(strSQL)


            'TABELA Missing from the documentation
            strSQL = " if not exists(select * from sys.indexes where object_id = object_id('tbfxa') and name = 'ITBFXA2')"
            strSQL += " begin"
            strSQL += " CREATE INDEX ITBFXA2 ON tbfxa (Empresa, Codigo, SeqFaixa)"
            strSQL += " end"

            objRepositorio.sbExecutar(strSQL)


            'TABELA Missing from the documentation
            strSQL = " If Not exists(select * from syscolumns where id = OBJECT_ID('TBCLI') and length = 3 and name = 'RETEMIMPOSTO')"
            strSQL += " begin"
            strSQL += " ALTER TABLE TBCLI ALTER COLUMN RETEMIMPOSTO VARCHAR (3)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = " If Not exists(select * from sys.sysindexes where name = 'itbdocit6')"
            strSQL += " begin"
            strSQL += " create nonclustered index itbdocit6 On TBDOCIT (Empresa, stformimp) include (seq, codmat2, seqmat) "
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = "if not exists (select * from syscolumns where id = object_id('TBCLI') and name = 'RETEMIMPOSTO')"
            strSQL += " begin"
            strSQL += " ALTER TABLE TBCLI ALTER COLUMN RETEMIMPOSTO VARCHAR (3)"
            strSQL += " end"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = "If Not exists(select * from syscolumns where id = object_id('satbpdv_NFCE') and name = 'StatusTela')" & vbCrLf
            strSQL += "  begin" & vbCrLf
            strSQL += " alter table satbpdv_NFCE add StatusTela int" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = "If Not exists(select * from syscolumns where id = object_id('satbpdv_NFCE') and name = 'Mensagem')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table satbpdv_NFCE add Mensagem varchar(500)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = " If Not exists(select * from syscolumns where id = OBJECT_ID('TBCRE') and name = 'NUMDUP' and length = 20)" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table tbcre alter column numdup varchar(20)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Missing from the documentation
            strSQL = "If Not exists(select * from syscolumns where id = object_id('TBBAN') and name = 'TipoRemessa')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table TBBAN add TipoRemessa smallint" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)
            'Tabela Missing from the documentation
            strSQL = " If Not exists(Select * from TBBAN where TipoRemessa Is Not null)" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " update tbban set TipoRemessa = 5" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'Tabela Missing from the documentation
            strSQL = "If exists(select * from syscolumns where id = object_id('satbfis_Situacao') and name = 'SatusCalces')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " EXEC sp_RENAME 'satbfis_Situacao.SatusCalces' , 'StatusCalces', 'COLUMN'" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'Tabela Missing from the documentation
            strSQL = "If exists(Select * from syscolumns where id = object_id('satbfis_Situacao') and name = 'SatusVertis')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " EXEC sp_RENAME 'satbfis_Situacao.SatusVertis' , 'StatusVertis', 'COLUMN'" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'Tabela Missing from the documentation
            strSQL = "If exists(Select * from syscolumns where id = object_id('SATBFIS_TRIBUTACAO') and name = 'SatusCalces')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " EXEC sp_RENAME 'SATBFIS_TRIBUTACAO.SatusCalces' , 'StatusCalces', 'COLUMN'" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'Tabela Missing from the documentation
            strSQL = "If exists(select * from syscolumns where id = object_id('SATBFIS_TRIBUTACAO') and name = 'SatusVertis')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " EXEC sp_RENAME 'SATBFIS_TRIBUTACAO.SatusVertis' , 'StatusVertis', 'COLUMN'" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'Tabela Missing from the documentation
            strSQL = "If Not exists(select * from syscolumns where id = object_id('TBPNF') and name = 'INDICADORDEPRESENCA ')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "alter table TBPNF add INDICADORDEPRESENCA smallint null" & vbCrLf
            strSQL += "End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'Tabela Missing from the documentation
            strSQL = "if not exists (select * from syscolumns where id = object_id('TBPNF') and name = 'NFE')" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' Adding a NOT NULL column needs the DEFAULT: SQL Server writes 'NAO' into every
            ' existing row, and later inserts that omit NFE get the same value.
            strSQL += " alter table TBPNF add NFE varchar(3) not null default 'NAO'	" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "if not exists(select * from sysindexes where name = 'Isatbfin_remessa1')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += vbTab & "create unique index Isatbfin_remessa1 on satbfin_remessa(Empresa, CodBco, CodAge, CodCta, NossoNum, Lote)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_remessa2 on satbfin_remessa(Empresa, TpCodigo, NumDup)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_remessa3 on satbfin_remessa(Empresa, CodBco, CodAge, CodCta)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_remessa4 on satbfin_remessa(Empresa, NossoNum)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_remessa5 on satbfin_remessa(Empresa, CodBco, CodAge, CodCta)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_remessa6 on satbfin_remessa(Empresa, DtGeracao)" & vbCrLf
            strSQL += "end"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "if not exists(select * from sysindexes where name = 'Isatbfin_boleto1')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += vbTab & "create unique index Isatbfin_boleto1 on satbfin_boleto(Empresa, CodBco, CodAge, CodCta, NossoNum)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_boleto2 on satbfin_boleto(Empresa, TpCodigo, NumDup)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_boleto3 on satbfin_boleto(Empresa, CodBco, CodAge, CodCta)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_boleto4 on satbfin_boleto(Empresa, NossoNum)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_boleto5 on satbfin_boleto(Empresa, CodBco, CodAge, CodCta)" & vbCrLf
            strSQL += vbTab & "create index Isatbfin_boleto6 on satbfin_boleto(Empresa, DtImpressao)" & vbCrLf
            strSQL += "end"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If Not exists(select * from syscolumns where id = object_id('TBBAN') and name = 'Mora')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "alter table TBBAN add Mora Decimal(18,4) null" & vbCrLf
            strSQL += "End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If Not exists(select * from syscolumns where id = object_id('TBBAN') and name = 'Multa')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "alter table TBBAN add Multa Decimal(18,4) null" & vbCrLf
            strSQL += "End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If Not exists(select * from syscolumns where id = object_id('TBBAN') and name = 'TpMora')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "alter table TBBAN add TpMora varchar(1) null" & vbCrLf
            strSQL += "End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If Not exists(select * from syscolumns where id = object_id('tbban') and name = 'TipoRemessa')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "alter table tbban add TipoRemessa int null" & vbCrLf
            strSQL += "End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If Not exists(select * from syscolumns where id = object_id('SATBFIN_REMESSA') and name = 'Situacao')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "alter table SATBFIN_REMESSA add Situacao int null" & vbCrLf
            strSQL += "End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "if not exists (select * from syscolumns where id = object_id('tbduptp') and name = 'LimiteCredito')" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' Existing rows receive 'SIM' through the DEFAULT when the column is added;
            ' sbExecutarUpdates sets LimiteCredito to 'NAO' on every row whenever it runs,
            ' replacing these values.
            strSQL += " alter table tbduptp add LimiteCredito varchar(3) not null default 'SIM'	" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "if not exists (select * from syscolumns where id = object_id('tbcli') and name = 'timestamp')" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' The server sets a timestamp column by itself on every insert and update of the row,
            ' so application code can read it but not write it.
            strSQL += " alter table tbcli add timestamp timestamp" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "if not exists (select * from syscolumns where id = object_id('tbcli') and name = 'DTINCCLI')" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' DTINCCLI is added as nullable varchar(8), so every existing client starts as NULL;
            ' the next batch fills it.
            strSQL += " alter table tbcli add DTINCCLI varchar(8) null" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "if exists (select * from TBCLI where DTINCCLI is null)" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' Only rows of TBCLI whose dtinccli is null are rewritten; the outer check only
            ' decides whether the update runs at all. Each client gets the smallest dtatdoc among
            ' its TBDOC rows in the same empresa with tipofc = 1 and codfc equal to its
            ' codcliente. ISNULL falls back to the client's own dtatcli only when MIN finds no
            ' row. MIN compares the stored strings, so of '20140102' and '20150310' it picks
            ' '20140102'.
            strSQL += " update tbcli set dtinccli = (select isnull(min(y.dtatdoc), x.dtatcli) from tbdoc y where y.empresa = x.empresa and y.tipofc = 1 and y.codfc = x.codcliente) from tbcli x where x.dtinccli is null " & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If not exists (Select * from syscolumns where id = OBJECT_ID('TBSEG') and name = 'DOMINIO')" & vbCrLf
            strSQL += "Begin" & vbCrLf
            strSQL += vbTab & "alter table TBSEG add DOMINIO varchar(50) null" & vbCrLf
            strSQL += vbTab & "alter table TBSEG add USUARIO_DOMINIO varchar(50) null" & vbCrLf
            strSQL += vbTab & "alter table TBSEG add HASH_SENHA varchar(1000) null" & vbCrLf
            strSQL += "End " & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = "If not exists (Select * from syscolumns where id = OBJECT_ID('TBPAR') and name = 'USA_DOMINIO')" & vbCrLf
            strSQL += "Begin" & vbCrLf
            strSQL += vbTab & "alter table TBPAR add USA_DOMINIO varchar(3) null" & vbCrLf
            strSQL += "End " & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBPAR') and C.name = 'UtilizaTributacao')"
            strSQL += " Begin"
            strSQL += " Alter Table TBPAR Add UtilizaTributacao Varchar(3) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'CSCNFCE')"
            strSQL += " begin"
            strSQL += " alter table TBPAR add CSCNFCE varchar(100) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBBAN') and name = 'Mensagem')"
            strSQL += " begin"
            strSQL += " alter table TBBAN add Mensagem varchar(250) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)


            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBPDV_PDV') and name = 'TURNO')"
            ' TURNO and STATUS_TURNO are checked and added separately, both nullable, so existing
            ' PDV rows get NULL; STATUS_TURNO holds at most seven characters.
            strSQL += " begin"
            strSQL += " alter table SATBPDV_PDV add TURNO INTEGER null"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBPDV_PDV') and name = 'STATUS_TURNO')"
            strSQL += " begin"
            strSQL += " alter table SATBPDV_PDV add STATUS_TURNO varchar(7) null"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)


            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBPDV_DEVOLUCAO') and name = 'IDNFCEDEVOLUCAO')"
            strSQL += " begin"
            strSQL += " alter table SATBPDV_DEVOLUCAO add IDNFCEDEVOLUCAO INTEGER null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBPDV_DEVOLUCAO') and name = 'NFCEVINCULADO')"
            strSQL += " begin"
            strSQL += " alter table SATBPDV_DEVOLUCAO add NFCEVINCULADO INTEGER null"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBICMUF') and name = 'INSCESTAD')"
            strSQL += " begin"
            strSQL += " alter table TBICMUF add INSCESTAD varchar(20) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)


            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('tbmateq') and name = 'QTDATACADO')"
            strSQL += " begin"
            ' Adding NOT NULL with DEFAULT 0 writes 0 into every existing tbmateq row;
            ' decimal(10,3) holds at most 9999999.999.
            strSQL += " alter table tbmateq add QTDATACADO decimal(10,3) NOT NULL default 0"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('tbmateq') and name = 'VALATACADO')"
            strSQL += " begin"
            strSQL += " alter table tbmateq add VALATACADO decimal(10,3) NOT NULL default 0"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('tbmateq') and name = 'PERCVALATACADO')"
            strSQL += " begin"
            strSQL += " alter table tbmateq add PERCVALATACADO decimal(10,3) NOT NULL default 0"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBDOC') and name = 'ValIPIDevol')"
            strSQL += " begin"
            ' float stores an approximate binary value, so an amount such as 0.1 is not held
            ' exactly; existing TBDOC rows receive 0.
            strSQL += " alter table TBDOC add ValIPIDevol float NOT NULL default 0"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'LocRealizServ')"
            ' Each SATBLOG_ORDEMSERVICO column is checked and added in its own batch, so a failure
            ' on one keeps those before it and leaves those after it for the next run.
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add LocRealizServ varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Iventario')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Iventario varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Fabricante')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Fabricante varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Modelo')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Modelo varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'NumeroPortaria')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add NumeroPortaria varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'EtiquetaRetirada')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add EtiquetaRetirada varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Lacre01Retirado')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Lacre01Retirado varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Lacre02Retirado')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Lacre02Retirado varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'EtiquetaAfixada')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add EtiquetaAfixada varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Lacre01Afixado')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Lacre01Afixado varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Lacre02Afixado')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Lacre02Afixado varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'Observacao')"
            strSQL += " begin"
            ' Observacao is the only column of this group wider than 50 characters, at 260.
            strSQL += " alter table SATBLOG_ORDEMSERVICO add Observacao varchar(260)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'CCUSTO')"
            strSQL += " begin"
            strSQL += " alter table SATBLOG_ORDEMSERVICO add CCUSTO varchar(50)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPEV') and name = 'CPFCNPJ')"
            strSQL += " begin"
            ' CPFCNPJ is varchar(14) here, the same width as the CPFCNPJ column added to TBVEN
            ' above.
            strSQL += " alter table TBPEV add CPFCNPJ varchar(14) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPEV') and name = 'dataHoraAtualizacao')"
            strSQL += " begin"
            ' dataHoraAtualizacao is text of up to 19 characters on both TBPEV and TBVEN; nothing
            ' in this update fills it, so existing rows keep NULL.
            strSQL += " alter table TBPEV add dataHoraAtualizacao varchar(19) null"
            strSQL += " End"


            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBVEN') and name = 'dataHoraAtualizacao')"
            strSQL += " begin"
            strSQL += " alter table TBVEN add dataHoraAtualizacao varchar(19) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBVEN') and name = 'SENHA')"
            strSQL += " begin"
            ' SENHA is varchar(32) on TBVEN and satblog_ordemservico; nothing in this update
            ' writes to it.
            strSQL += " alter table TBVEN add SENHA varchar(32) null"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('satblog_ordemservico') and name = 'SENHA')"
            strSQL += " begin"
            strSQL += " alter table satblog_ordemservico add SENHA varchar(32) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            'TABELA Alterada de lugar na documentação
            strSQL = " if not exists (select * from syscolumns where id = object_id('satblog_ordemservico') and name = 'OSORIGEM')"
            strSQL += " begin"
            strSQL += " alter table satblog_ordemservico add OSORIGEM int null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)
            strSQL = "If Not exists(Select * from syscolumns where id = object_id('TBMAT') and name = 'ITEMPRODUCAO')"
            strSQL += " Begin"
            ' Created as NOT NULL DEFAULT 0, so every existing TBMAT row gets 0 at once.
            strSQL += "    alter table TBMAT add ItemProducao int NOT NULL default 0"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' The update only finds rows when the column already existed as nullable before this
            ' hook ran; on a column created by the batch above, NOT NULL means no row is NULL and
            ' nothing changes.
            strSQL = "If exists(Select * from syscolumns where id = object_id('TBMAT') and name = 'ITEMPRODUCAO')"
            strSQL += " Begin"
            strSQL += "   update TBMAT set ItemProducao = 0 where Itemproducao is null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rotina de execução de Procedures, as procedures são recriadas sempre que essa matéria
    ''' é executada, isso é controlado pelo campo [ForceExec] da tabela de [ControleUpdateDB]
    ''' onde se deve passar o da start das Procedures alteradas
    ''' </summary>
    Protected Overrides Sub sbExecutarProcedures()
        ' The Try block is empty, so this hook sends no SQL and its Catch can never run.
        Try

        Catch ex As Exception
            sbGravaLog("Erro ao executar Procedures.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rotina de execução de Tarefas, essa rotina é executada para quem já tem o
    ''' sa_apl_Historico com versão igual ou maior que 4.2.6.6
    ''' </summary>
    Protected Overrides Sub sbExecutarTarefas()
        Try
            Dim strSQL As String

            'Tabela Missing
            strSQL = " If Not exists(select * from tbapm where CODAPM = 'ALTVALITEM' and PROJETO = 'CALNOTEC')"
            strSQL += " begin"
            strSQL += " INSERT INTO tbapm (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, STATUSCALCES, STATUSVERTIS)"
            strSQL += " VALUES(1, 'CALNOTEC', 'ALTVALITEM', 'NFCE - Altera Valor Unitario do Item', 'Não', '', 'Não', 'Não','PENDENTE', 'PENDENTE');"
            strSQL += " end"

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Tarefas.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rotina de execução de Views, as views são recriadas sempre que essa matéria
    ''' é executada, isso é controlado pelo campo [ForceExec] da tabela de [ControleUpdateDB]
    ''' onde se deve passar o da start das Procedures alteradas
    ''' </summary>
    Protected Overrides Sub sbExecutarViews()
        Try
            Dim strSQL As String

            ' object_id finds the name whatever the object's type; CREATE VIEW must be the first
            ' statement of its batch in SQL Server, which is why the drop and the create go
            ' through two separate sbExecutar calls.
            strSQL = "if exists (select * from sysobjects where id = object_id('savw_pdv_CaixaNFCE'))" & vbCrLf
            strSQL += "drop view savw_pdv_CaixaNFCE" & vbCrLf
            objRepositorio.sbExecutar(strSQL)

            ' The view is rebuilt on every call; if this CREATE fails after the drop succeeded,
            ' the view stays absent until a later run, and the Catch only logs it.
            strSQL = "CREATE VIEW savw_pdv_CaixaNFCE as " & vbCrLf
            strSQL += "SELECT " & vbCrLf
            strSQL += "T1.EMPRESA AS Empresa," & vbCrLf
            strSQL += "T1.NUMEROPDV as NumeroPDV," & vbCrLf
            strSQL += "T1.NUMNFCE as NumeroNFCE," & vbCrLf
            strSQL += "T1.TURNO as Turno," & vbCrLf
            strSQL += "T1.DATAINICIO as Data," & vbCrLf
            strSQL += "T1.HORAINICIO as Hora," & vbCrLf
            strSQL += "T2.TIPOTRANSACAO as TipoTransacao," & vbCrLf
            strSQL += "T2.DESCRICAO as DescricaoTransacao," & vbCrLf
            strSQL += "T2.VALORTRANSACAO as ValorTransacao," & vbCrLf
            strSQL += "T2.QTDPARCELAS as QuantidadeParcelas," & vbCrLf
            strSQL += "T2.NSU," & vbCrLf
            strSQL += "T2.NUMEROCHEQUE as NumeroCheque," & vbCrLf
            strSQL += "T1.Vendedor as Vendedor," & vbCrLf
            strSQL += "T1.STATUS AS StatusNFCE" & vbCrLf
            strSQL += "FROM SATBPDV_NFCE AS T1" & vbCrLf
            ' The INNER JOIN leaves out NFCE rows whose ID_CAIXA has no SATBPDV_CAIXA row with the
            ' same EMPRESA and terminal.
            strSQL += "INNER JOIN SATBPDV_CAIXA AS T2 ON T1.EMPRESA = T2.EMPRESA" & vbCrLf
            strSQL += "AND T1.ID_CAIXA = T2.ID AND T1.NUMEROPDV = T2.NUMEROPDV"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Views.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rotina de execução de Updates, essa rotina é utilizada quando precisamos
    ''' atualizar alguma tabela CADASTRO, ou FIXA com dados que não podem ser preenchidos
    ''' manualmente.
    ''' </summary>
    Protected Overrides Sub sbExecutarUpdates()
        Try
            Dim strSQL As String

            ' With no WHERE and no existence check, every call resets LimiteCredito to 'NAO' on
            ' all TBDUPTP rows, including values set after the column was added.
            strSQL = "UPDATE TBDUPTP SET LimiteCredito = 'NAO'"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Updates.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rotina de execução de Inserts, essa rotina é utilizada quando precisamos
    ''' preencher alguma tabela CADASTRO, ou FIXA com dados que não podem ser preenchidos
    ''' manualmente.
    ''' </summary>
    Protected Overrides Sub sbExecutarInserts()
        Try
            Dim strSQL As String

            'tabela substituida conforme a nova documentação
            strSQL = " if not exists(select * from SATB_GLO_LOG_CODIGOS where Codigo = 11)"
            strSQL += " begin"
            strSQL += " INSERT INTO SATB_GLO_LOG_CODIGOS (CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO)"
            strSQL += " VALUES (11, 'SEGURANCA',  'AUTORIZADO', 'SEGURANCA', 'sa_seg_Seguranca', 'Solicitação de segurança autorizado')"
            strSQL += " end"
            objRepositorio.sbExecutar(strSQL)

            'tabela substituida conforme a nova documentação
            strSQL = " if not exists(select * from SATB_GLO_LOG_CODIGOS where Codigo = 12)"
            strSQL += " begin"
            strSQL += " INSERT INTO SATB_GLO_LOG_CODIGOS (CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO)"
            strSQL += " VALUES (12, 'SEGURANCA',  'NEGADO', 'SEGURANCA', 'sa_seg_Seguranca', 'Solicitação de segurança negado')"
            strSQL += " end"
            objRepositorio.sbExecutar(strSQL)

            'tabela substituida conforme a nova documentação
            strSQL = " if not exists(select * from SATB_GLO_LOG_CODIGOS where Codigo = 13)"
            strSQL += " begin"
            strSQL += " INSERT INTO SATB_GLO_LOG_CODIGOS (CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO)"
            strSQL += " VALUES (13, 'SEGURANCA',  'INCLUSAO', 'SEGURANCA', 'sa_seg_Seguranca', 'Inclusão em TBSEG')"
            strSQL += " end"
            objRepositorio.sbExecutar(strSQL)

            'tabela substituida conforme a nova documentação
            strSQL = " if not exists(select * from SATB_GLO_LOG_CODIGOS where Codigo = 14)"
            strSQL += " begin"
            strSQL += " INSERT INTO SATB_GLO_LOG_CODIGOS (CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO)"
            strSQL += " VALUES (14, 'SEGURANCA',  'ALTERACAO', 'SEGURANCA', 'sa_seg_Seguranca', 'Alteração em TBSEG')"
            strSQL += " end"
            objRepositorio.sbExecutar(strSQL)


            ' Like the guarded inserts above, each TBAPM insert first checks PROJETO and CODAPM.
            ' If any of them raises an error, control
            ' jumps to the Catch. None of the later statements in this method then run, including
            ' the card-acquirer and PJOLEFOR seeds, and only that first error is logged.
            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'ABRIR' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'ABRIR', 'Abrir o NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'ALTVALITEM' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'ALTVALITEM', 'NFCE - Altera Valor Unitario do Item', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'CANCIT' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'CANCIT', 'Cancelar Item NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'CANCNF' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'CANCNF', 'Cancelar NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'CONFIG' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'CONFIG', 'Configuracao NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'CONTINGENCIA' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'CONTINGENCIA', 'Modo de contingencia da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'DEVOLUCAO' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'DEVOLUCAO', 'Devolução da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'FECHAR' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'FECHAR', 'Fechar o NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'SANG' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'SANG', 'Sangria da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'STKNEG' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'STKNEG', 'Liberar Estoque Negativo da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'SUPRI' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'SUPRI', 'Suprimento da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'TURNO' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'TURNO', 'Trocar turno da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            'Funcionalidades pendentes de programação
            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'DESCMAX' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'DESCMAX', 'Desconto máximo na NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'DESCIT' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'DESCIT', 'Desconto no item da NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'RELMOV' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'RELMOV', 'Relatório Movimentação NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'GAVETA' and PROJETO = 'CALNOTEC') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALNOTEC', 'GAVETA', 'Abrir a gaveta NFCE', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

            ' PROJETO is part of each guard, so CODAPM 'ABRIR' under SA_PDV_PDV does not collide
            ' with 'ABRIR' under CALNOTEC.
            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'LIB' and PROJETO = 'SA_PDV_PDV') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'SA_PDV_PDV', 'LIB', 'Liberar PDV em uso NFCE', 'Não', '', 'Não', 'Não', 'PROCESSADO', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'SALVAR' and PROJETO = 'SA_PDV_PDV') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'SA_PDV_PDV', 'SALVAR', 'Salvar PDV NFCE', 'Não', '', 'Não', 'Não', 'PROCESSADO', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'ABRIR' and PROJETO = 'SA_PDV_PDV') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'SA_PDV_PDV', 'ABRIR', 'Abrir Cadastro PDV NFCE', 'Não', '', 'Não', 'Não', 'PROCESSADO', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If Not exists(select * from TBAPM where CODAPM = 'ENTRIB' and PROJETO = 'CALCULO') Insert Into TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values('1', 'CALCULO', 'ENTRIB', 'Abrir tela de tributação ou situação', 'Não', '', 'Não', 'Não', 'PENDENTE', 'PROCESSADO')"
            objRepositorio.sbExecutar(strSQL)

            ' The four rows are inserted together only when empresa 1 has none yet; if even one
            ' row for empresa 1 exists, none of the four is added.
            strSQL = "IF NOT EXISTS(SELECT * FROM TbAdministradoraCartao WHERE EMPRESA = 1)"
            strSQL += "  BEGIN"
            strSQL += "      Insert Into TbAdministradoraCartao(EMPRESA, RAZSOCIAL, PAIS, CNPJ, INSCESTAD, CODCIDADE, ENDERECO, NUMERO, COMPLEMENTO, BAIRRO, Status) Values('1', 'CIELO S/A', 'Brasil', '01027058000191', 'ISENTO', '4708', 'Alameda Xingu', '512', 'ANDAR 21 AO 31', 'ALPHAVILLE INDUSTRIA', '')"
            strSQL += "      Insert Into TbAdministradoraCartao(EMPRESA, RAZSOCIAL, PAIS, CNPJ, INSCESTAD, CODCIDADE, ENDERECO, NUMERO, COMPLEMENTO, BAIRRO, Status) Values('1', 'REDE S/A', 'Brasil', '01425787000104', 'ISENTO', '4708', 'Av. Doutor Marcos Penteado de Ulhôa Rodrigues', '939', 'LOJA 1 ANDAR 12 AO 14', 'TAMBORE', '')"
            strSQL += "      Insert Into TbAdministradoraCartao(EMPRESA, RAZSOCIAL, PAIS, CNPJ, INSCESTAD, CODCIDADE, ENDERECO, NUMERO, COMPLEMENTO, BAIRRO, Status) Values('1', 'GERTEC BRASIL LTDA', 'Brasil', '03654119000176', 'ISENTO', '374', 'A. Milton Santos', '102', '102 A, 102 B', 'BOA VISTA', '')"
            strSQL += "      Insert Into TbAdministradoraCartao(EMPRESA, RAZSOCIAL, PAIS, CNPJ, INSCESTAD, CODCIDADE, ENDERECO, NUMERO, COMPLEMENTO, BAIRRO, Status) Values('1', 'CONDUCTOR TECNOLOGIA S/A','Brasil','03645772000179','ISENTO','5267','Rua Gilberto Sabino','215','','PINHEIROS','')"
            strSQL += "  END"
            objRepositorio.sbExecutar(strSQL)

            ' The six rows are guarded only by CODADM = 1; any row with that code skips every
            ' insert in the batch, and three of the inserted rows themselves carry CODADM 1.
            strSQL = "IF NOT EXISTS(SELECT * FROM TbAdministradoraCartao_Rede WHERE CODADM = 1)"
            strSQL += "  BEGIN"
            strSQL += "      Insert Into TbAdministradoraCartao_Rede(CODADM, REDE) Values('1', 'VISANET')"
            strSQL += "      Insert Into TbAdministradoraCartao_Rede(CODADM, REDE) Values('2', 'REDECARD')"
            strSQL += "      Insert Into TbAdministradoraCartao_Rede(CODADM, REDE) Values('3', 'GETNET')"
            strSQL += "      Insert Into TbAdministradoraCartao_Rede(CODADM, REDE) Values('1', 'CIELO')"
            strSQL += "      Insert Into TbAdministradoraCartao_Rede(CODADM, REDE) Values('1', 'STONE')"
            strSQL += "      Insert Into TbAdministradoraCartao_rede(CODADM, REDE) Values('4', 'CONDUCTOR')"
            strSQL += "  END"
            objRepositorio.sbExecutar(strSQL)

            ' The PJOLEFOR entries are guarded and inserted one per batch, with BLOQUEIO as an
            ' empty string and both statuses 'PROCESSADO'.
            strSQL = " If Not exists(select * from tbapm where CODAPM = 'RELFORCOMP' and PROJETO = 'PJOLEFOR')"
            strSQL += " begin"
            strSQL += " INSERT INTO tbapm (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, STATUSCALCES, STATUSVERTIS)"
            strSQL += " VALUES (1,'PJOLEFOR','RELFORCOMP','Rel de Melhores Fornec por Compra','','','Não','Não','PROCESSADO','PROCESSADO')"
            strSQL += " end"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If Not exists(select * from tbapm where CODAPM = 'RELFORVEN' and PROJETO = 'PJOLEFOR')"
            strSQL += " begin"
            strSQL += " INSERT INTO tbapm (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, STATUSCALCES, STATUSVERTIS)"
            strSQL += " VALUES (1,'PJOLEFOR','RELFORVEN','Rel de Melhores Fornec por Venda','','','Não','Não','PROCESSADO','PROCESSADO')"
            strSQL += " end"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Inserts.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rotina de execução de triggers, as Triggers serão recriadas sempre que essa matéria
    ''' é executada, isso é controlado pelo campo [ForceExec] da tabela de [ControleUpdateDB]
    ''' onde se deve passar o da start das Triggers alteradas
    ''' </summary>
    Protected Overrides Sub sbExecutarTriggers()
        ' The Try block is empty, so this hook sends no SQL.
        Try

        Catch ex As Exception
            sbGravaLog("Erro ao executar Triggers.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rotina de registro de update, essa rotina é para ser utilizada quando
    ''' for necessário fazer um update que não existe rotina para tal, então
    ''' essa rotina é executada uma única vez, ou seja depois de rodada o seu
    ''' cod é gravado no repositório de [ControleUpdateDB]
    ''' </summary>
    Protected Overrides Sub sbExecutarRegistro()
        ' The Try block is empty, so this hook does nothing.
        Try

        Catch ex As Exception
            sbGravaLog("Erro ao executar Registros.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Procedimento de registro de update que inicia de forma assincrona, ou seja,
    ''' não é possível utilizar qualquer comando SQL, a utilização deste espaço
    ''' dar-se apenas para rotinas VB.NET
    ''' </summary>
    Protected Overrides Sub sbExecutarAssincrono()
        Try
            ' The repository argument is strVersao with "1" appended, so a strVersao of "ABC"
            ' yields "ABC1".
            Dim objRepositorioADA As New repPririLio(strVersao & "1")

            ' The inner Try/Finally disposes the repository even when sbExecutarArquivos throws;
            ' the exception then reaches the outer Catch and is logged.
            Try
                sbExecutarArquivos(objRepositorioADA)
            Finally
                objRepositorioADA.Dispose()
            End Try
            ' Clearing the local after Dispose has no effect beyond this method, since the
            ' variable goes out of scope at End Sub.
            objRepositorioADA = Nothing

        Catch ex As Exception
            sbGravaLog("Erro ao executar processo assincrono.", ex)
        End Try
    End Sub

End Class
