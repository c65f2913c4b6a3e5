''' <summary>
''' Upgrade step for one database version. Each overridden step builds T-SQL text and sends it
''' through objRepositorio.sbExecutar one call at a time. Each step has a single Try, so a failure
''' is logged with sbGravaLog and the rest of that step's statements are skipped.
''' </summary>
Friend NotInheritable Class clsUpdate_06044301
    Inherits absUpdateDB

    ''' <summary>
    ''' Builds the upgrade step for this version and passes the version on to absUpdateDB, which the
    ''' later step methods of this class rely on for strVersao, objRepositorio and sbGravaLog.
    ''' </summary>
    Sub New()
        ' The version is given twice: as eight-character text, which keeps the leading zero, and
        ' as the integer 6044301, where that zero is lost. Both forms carry the same digits. The
        ' meaning of the final True is set by absUpdateDB, not here.
        MyBase.New("06044301", 6044301, True)
    End Sub

    ''' <summary>
    ''' Each block checks the catalog before creating, so a re-run leaves existing tables and their
    ''' data untouched. A column added to one of these CREATE statements will not reach databases
    ''' where the table already exists; such changes belong in sbExecutarAlteracaoTabelas. Creation
    ''' order follows the foreign keys: SATBEST_ESTOQUE before SATBEST_LOCALIDADE, which the
    ''' material, transfer, movement, order and class tables reference, and the production lot
    ''' before its items and peripherals. One Try covers the whole method, so the first error is
    ''' logged and every block after it is skipped.
    ''' </summary>
    Protected Overrides Sub sbExecutarCriacaoTabelas()
        ' Each block below goes to the database as a separate call. Nothing in this method opens a
        ' transaction around those calls, so blocks sent before a failing one stay applied. Only
        ' the blocks after the failure are skipped.
        Try
            ' strSQL is reused for every block. Each block starts with a plain assignment, which
            ' discards the previous text. A block that began with += instead would send the
            ' previous batch again ahead of its own.
            Dim strSQL As String

            'VSprint MENUADAPTA        
            strSQL = " if not exists(select * from sysobjects C where type = 'U' and name = 'satbglo_MenuElroro')"
            ' Everything up to the matching end runs only when the catalog has no user table of
            ' this name. The unique index is therefore built with the table and is not added to a
            ' satbglo_MenuElroro that already exists.
            strSQL += " Begin"
            strSQL += " Create Table satbglo_MenuElroro ("
            strSQL += " Empresa int not null,"
            ' Menu is typed xml, so SQL Server parses each value on insert and rejects text that
            ' is not well-formed XML. NOT NULL means a company row cannot be stored without a
            ' menu.
            strSQL += " Menu xml not null,"
            ' The creation and change stamps are plain eight-character text, with no default and
            ' no format check. They stay NULL unless the writing code supplies them.
            strSQL += " DataCriacao varchar(8),"
            strSQL += " HoraCriacao varchar(8),"
            strSQL += " DataAlteracao varchar(8),"
            strSQL += " HoraAlteracao varchar(8),"
            strSQL += " UsuarioAlteracao varchar(100))"
            ' One menu per company; a second row with the same Empresa is rejected.
            strSQL += " Create unique index Isaglo_MenuElroro1 on satbglo_MenuElroro(Empresa)"
            strSQL += " end"

            ' The guard, the CREATE TABLE and the CREATE INDEX travel in one batch string, so the
            ' single IF decides for all of them together.
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT LOGORDEMSERVICO
            strSQL = " if not exists (select * from dbo.sysobjects where id = object_id(N'dbo.SATBLOG_ORDEMSERVICO') and OBJECTPROPERTY(id, N'IsTable') = 1)"
            ' object_id finds dbo.SATBLOG_ORDEMSERVICO and OBJECTPROPERTY confirms it is a table.
            ' If an object of that name exists but is not a table, the condition stays true, the
            ' CREATE fails on the name clash, and control goes to the Catch.
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE [dbo].[SATBLOG_ORDEMSERVICO]("
            strSQL += " [Empresa] [SmallInt] NOT NULL,"
            ' idordemservico is a plain int, not an identity, so each order number has to come
            ' from the inserting code. The table declares no primary key.
            strSQL += " [idordemservico] [int] NOT NULL,"
            strSQL += " [codcli] [int] NOT NULL,"
            ' retorno is limited to three characters. Unlike categoria and status, it has no check
            ' constraint.
            strSQL += " [retorno] [varchar](3) NOT NULL,"
            ' categoria is varchar(25). The longest allowed value, 'GARANTIA DO FABRICANTE', has
            ' 22 characters: 8 for GARANTIA, 2 for DO, 10 for FABRICANTE and 2 spaces.
            strSQL += " [categoria] [varchar](25) NOT NULL,"
            strSQL += " [problema] [varchar](5000) NOT NULL,"
            strSQL += " [material] [varchar](1000) NOT NULL,"
            ' status is varchar(25). 'AGUARDANDO APROVACAO', the longest value in either status
            ' list, has 20 characters, so the wider list added later still fits.
            strSQL += " [status] [varchar](25) NOT NULL,"
            strSQL += " [dtinc] [varchar](8) NOT NULL,"
            ' The dates here hold eight characters and the times six. A time written with colons,
            ' such as 10:15:30, is eight characters long and is rejected with a truncation error
            ' under the default ANSI_WARNINGS setting rather than being stored.
            strSQL += " [hrinc] [varchar](6) NOT NULL,"
            strSQL += " [dtatu] [varchar](8) NOT NULL,"
            strSQL += " [hratu] [varchar](6) NOT NULL,"
            strSQL += " [usuario] [varchar](50) NOT NULL,"
            strSQL += " [dtabertura] [varchar](8) NOT NULL,"
            strSQL += " [hrabertura] [varchar](6) NOT NULL,"
            ' osref is the only nullable column in this table. Every other column must be supplied
            ' on insert, because none of them has a default.
            strSQL += " [osref] [int] NULL "
            strSQL += " ) ON [PRIMARY]"

            ' WITH CHECK validates rows already present, and the table was just created, so there
            ' are none. Any categoria outside this list is rejected on insert or update.
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO]  WITH CHECK ADD  CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_CATEGORIA] CHECK  (([categoria]='GARANTIA' OR [categoria]='CONTRATO' OR [categoria]='AVULSO' OR [categoria]='PARCERIA' OR [categoria]='FORA DA GARANTIA' OR [categoria]='LOCACAO' OR [categoria]='GARANTIA DO FABRICANTE'))"
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO] CHECK CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_CATEGORIA]"
            ' sbExecutarAlteracaoTabelas replaces this status list with one that also allows
            ' PENDENTE and ENTREGUE. A new status has to be added to that replacement as well.
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO]  WITH CHECK ADD  CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS] CHECK  (([status]='PENDENTE DE PECAS' OR [status]='EM AVALIACAO' OR [status]='ENVIAR ORCAMENTO' OR [status]='EM ANDAMENTO' OR [status]='AGUARDANDO APROVACAO' OR [status]='FINALIZADA' OR [status]='CANCELADA'))"
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO] CHECK CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS]"

            ' The index is neither unique nor clustered. The table therefore stays a heap, and
            ' repeated (Empresa, idordemservico, codcli) triples are accepted. The index serves
            ' lookups that start with the company and the order number.
            strSQL += " CREATE NONCLUSTERED INDEX [saidlog_ordemservico_1] ON [dbo].[SATBLOG_ORDEMSERVICO]"
            strSQL += " ("
            strSQL += " [Empresa] ASC,"
            strSQL += " [idordemservico] ASC,"
            strSQL += " [codcli] ASC"
            ' ONLINE = OFF holds a table lock while the index is built. The table was created
            ' earlier in the same batch and has no rows yet, so the lock is brief.
            strSQL += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            ' This END closes the BEGIN opened after the guard. Both check constraints and the
            ' index are therefore added only when the table itself is created here.
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT LOGORDEMSERVICO
            strSQL = " if not exists (select * from dbo.sysobjects where id = object_id(N'dbo.SATBLOG_ORDEMSERVICO_HISTORICO') and OBJECTPROPERTY(id, N'IsTable') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE [dbo].[SATBLOG_ORDEMSERVICO_HISTORICO]("
            ' History rows carry idordemservico with no foreign key to SATBLOG_ORDEMSERVICO. The
            ' database accepts history for an order number that has no order row, and deleting an
            ' order leaves its history rows in place.
            strSQL += " [idordemservico] [int] NOT NULL,"
            strSQL += " [descricao] [varchar](5000) NOT NULL,"
            strSQL += " [usuario] [varchar](50) NOT NULL,"
            strSQL += " [dtinc] [varchar](8) NOT NULL,"
            strSQL += " [hrinc] [varchar](6) NOT NULL,"
            strSQL += " [dtatu] [varchar](8) NOT NULL,"
            strSQL += " [hratu] [varchar](6) NOT NULL,"
            strSQL += " [status] [varchar](25) NOT NULL"
            strSQL += " ) ON [PRIMARY]"

            ' Rows inserted without a status get an empty string; this table has no check on
            ' status.
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO_HISTORICO] ADD  DEFAULT ('') FOR [status]"

            ' This nonclustered, non-unique index on idordemservico alone supports reading the
            ' whole history of one order. Nothing makes the key unique, so any number of rows per
            ' order is accepted.
            strSQL += " CREATE NONCLUSTERED INDEX [saidlog_ordemservico_historico_1] ON [dbo].[SATBLOG_ORDEMSERVICO_HISTORICO]"
            strSQL += " ("
            strSQL += " [idordemservico] ASC"
            strSQL += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT LOGORDEMSERVICO
            strSQL = " if not exists (select * from dbo.sysobjects where id = object_id(N'dbo.SATBLOG_ORDEMSERVICO_ITM') and OBJECTPROPERTY(id, N'IsTable') = 1)"
            ' Like the history table, the items table refers to an order only through
            ' idordemservico, with no foreign key and no cascade.
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE [dbo].[SATBLOG_ORDEMSERVICO_ITM]("
            strSQL += " [idordemservico] [int] NOT NULL,"
            strSQL += " [coditem] [varchar](20) NOT NULL,"
            strSQL += " [descricao] [varchar](700) NOT NULL,"
            strSQL += " [numeroserie] [varchar](30) NOT NULL,"
            ' situacaolacre is varchar(15). Its three allowed values, 'REGULAR', 'IRREGULAR' and
            ' 'SEM LACRE', need at most nine characters.
            strSQL += " [situacaolacre] [varchar](15) NOT NULL,"
            ' decimal(10,3) keeps three decimals and seven integer digits, so the largest quantity
            ' is 9999999.999. A value of 10000000 fails with an arithmetic overflow instead of
            ' being stored.
            strSQL += " [quantidade] [decimal](10, 3) NOT NULL,"
            strSQL += " [dtinc] [varchar](8) NOT NULL,"
            strSQL += " [hrinc] [varchar](6) NOT NULL,"
            strSQL += " [dtatu] [varchar](8) NOT NULL,"
            strSQL += " [hratu] [varchar](6) NOT NULL,"
            strSQL += " [usuario] [varchar](50) NOT NULL"
            strSQL += " ) ON [PRIMARY]"

            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO_ITM]  WITH CHECK ADD  CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_ITM_SITUACAOLACRE] CHECK  (([situacaolacre]='REGULAR' OR [situacaolacre]='IRREGULAR' OR [situacaolacre]='SEM LACRE'))"
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO_ITM] CHECK CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_ITM_SITUACAOLACRE]"

            ' The index is non-unique on (idordemservico, coditem), so the same item code may
            ' appear more than once under one order.
            strSQL += " CREATE NONCLUSTERED INDEX [saidlog_ordemservico_itm_1] ON [dbo].[SATBLOG_ORDEMSERVICO_ITM]"
            strSQL += " ("
            strSQL += " [idordemservico] ASC,"
            strSQL += " [coditem] ASC"
            strSQL += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strSQL += " END "

            objRepositorio.sbExecutar(strSQL)

            'VSprint CEP
            strSQL = "if not exists (select * from sysobjects where id = OBJECT_ID('satbglo_CEP'))"
            ' This guard checks OBJECT_ID alone, with no type filter. Any object already named
            ' satbglo_CEP, whether a table or not, skips the whole block.
            strSQL += " Begin"
            strSQL += " create table satbglo_CEP("
            ' CEP holds up to eight characters. The table has no primary key, so the unique index
            ' added after it is its only key.
            strSQL += " CEP varchar(8) not null,"
            strSQL += " UF varchar(2) not null,"
            strSQL += " Logradouro varchar(500) not null,"
            strSQL += " Cidade Varchar(100) not null,"
            strSQL += " Bairro Varchar(100) not null,"
            ' CodCidade and CodIBGE are the only nullable columns, so an address row can be stored
            ' without either code.
            strSQL += " CodCidade int,"
            strSQL += " CodIBGE Int"
            strSQL += " )"
            ' One row per CEP; a repeated CEP is rejected.
            strSQL += " Create unique index Isatbglo_CEP1 on satbglo_CEP (CEP)"
            strSQL += " Create index Isatbglo_CEP2 on satbglo_CEP (UF)"
            ' The two non-unique indexes serve searches by UF and by UF with Cidade. A query
            ' filtering on both columns can use Isatbglo_CEP3, and one filtering on UF alone can
            ' use either index.
            strSQL += " Create index Isatbglo_CEP3 on satbglo_CEP (UF, CIDADE)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'VSprint TbMatEstEmp
            strSQL = " If not exists(select * from sysobjects where name = 'TbMatEstEmp' and type = 'U')"
            ' The status columns, their constraints and both status indexes are part of this
            ' CREATE. For a table that already exists, sbExecutarAlteracaoTabelas adds the same
            ' columns, looking the table up by the upper-case name TBMATESTEMP.
            strSQL += " Begin"
            strSQL += " CREATE TABLE [dbo].[TbMatEstEmp]("
            strSQL += " [Empresa] [smallint] NOT NULL,"
            ' CodItem is char(20) and padded with spaces. SQL Server ignores trailing spaces in =
            ' comparisons, so varchar item codes still match it.
            strSQL += " [CodItem] [char](20) NOT NULL,"
            ' QtdItAtu is float, an approximate binary type. A quantity such as 0.1 is stored as
            ' the nearest binary value, and sums of many rows can show tiny rounding differences.
            strSQL += " [QtdItAtu] [float] NOT NULL,"
            strSQL += " [StatusCalces] [varchar](10),"
            strSQL += " [StatusVertis] [varchar](10),"
            ' Both status columns are nullable, and a CHECK that evaluates to unknown passes, so
            ' NULL is accepted alongside the two listed values. The same holds for every status
            ' constraint in this class.
            strSQL += " CONSTRAINT CNS_TbMatEstEmpStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO')),"
            strSQL += " CONSTRAINT CNS_TbMatEstEmpStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += " ) ON [PRIMARY]"

            ' Unique and clustered on (Empresa, CodItem): one stock row per item per company.
            strSQL += " CREATE UNIQUE CLUSTERED INDEX [ITbMatEstEmp1] ON [dbo].[TbMatEstEmp] "
            strSQL += " ("
            strSQL += " [Empresa] ASC,"
            strSQL += " [CodItem] ASC"
            ' IGNORE_DUP_KEY = OFF makes a duplicate (Empresa, CodItem) raise an error that fails
            ' the whole insert statement. It does not drop just the duplicate row with a warning.
            strSQL += " )WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"

            ' This is a nonclustered, non-unique index on (Empresa, StatusCalces), for finding a
            ' company's rows by that status. Rows whose status is NULL are indexed too.
            strSQL += " CREATE INDEX [ITbMatEstEmp2] ON [dbo].[TbMatEstEmp] "
            strSQL += " ("
            strSQL += " [Empresa] ASC,"
            strSQL += " [StatusCalces] Asc"
            strSQL += " )"

            ' ITbMatEstEmp3 has the same shape as ITbMatEstEmp2 but uses StatusVertis, so each
            ' status column can be searched per company on its own.
            strSQL += " CREATE INDEX [ITbMatEstEmp3] ON [dbo].[TbMatEstEmp] "
            strSQL += " ("
            strSQL += " [Empresa] ASC,"
            strSQL += " [StatusVertis] Asc"
            strSQL += " )"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)


            'VSprint SATBEST_ESTOQUE
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_ESTOQUE') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_ESTOQUE("
            ' IDENTITY without arguments starts at 1 and steps by 1. Numbers taken by failed or
            ' rolled-back inserts are not reused, so ID values can have gaps.
            strSQL += " ID   INT NOT NULL IDENTITY,"
            strSQL += " DESCRICAO VARCHAR(50) NOT NULL,"
            strSQL += " EMPRESA  SMALLINT NOT NULL,"
            ' STATUS is varchar(7), exactly the length of 'INATIVO', the longer of its two allowed
            ' values.
            strSQL += " STATUS      VARCHAR(7) NOT NULL,"
            ' OBRIGASERIALIZACAO is varchar(7), the length of 'ENTRADA'. It is nullable and NULL
            ' passes its check, so a stock can be stored without this setting.
            strSQL += " OBRIGASERIALIZACAO VARCHAR(7) NULL,"
            strSQL += " CONSTRAINT CNS_SATBEST_ESTOQUE_STATUS CHECK ((STATUS='ATIVO' OR STATUS='INATIVO')),"
            ' The "no" value here is 'NÃO' with the accent, while PADRAO in SATBEST_LOCALIDADE
            ' uses 'NAO' without it. Writes must use the exact spelling each constraint lists.
            strSQL += " CONSTRAINT CNS_SATBEST_ESTOQUE_OBRIGASERIALIZACAO CHECK ((OBRIGASERIALIZACAO='ENTRADA' OR OBRIGASERIALIZACAO='SAIDA' OR OBRIGASERIALIZACAO='NÃO')),"
            ' This primary key is declared without NONCLUSTERED and the table has no other
            ' clustered index, so it becomes the clustered index and rows are stored in ID order.
            strSQL += " PRIMARY KEY (ID)"
            strSQL += " )"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'VSprint SATBEST_LOCALIDADE
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_LOCALIDADE') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_LOCALIDADE("
            strSQL += " ID    INT NOT NULL IDENTITY,"
            ' IDESTOQUE is NOT NULL and checked by the foreign key further down, so every location
            ' belongs to exactly one existing stock.
            strSQL += " IDESTOQUE  INT NOT NULL,"
            ' CODIGO has no unique index, so two locations, even in the same stock, may share a
            ' code.
            strSQL += " CODIGO   VARCHAR(100) NOT NULL,"
            strSQL += " DESCRICAO  VARCHAR(100) NOT NULL,"
            ' IDPAI has no foreign key, so the database does not check that it points at an
            ' existing location.
            strSQL += " IDPAI   INT NULL,"
            strSQL += " TIPO   VARCHAR(9) NOT NULL,"
            ' The three dimensions are optional decimal(10,3) values, each up to 9999999.999. No
            ' check ties them to TIPO, so any location type may carry them or leave them NULL.
            strSQL += " ALTURA   DECIMAL(10,3) NULL,"
            strSQL += " LARGURA   DECIMAL(10,3) NULL,"
            strSQL += " PROFUNDIDADE DECIMAL(10,3) NULL,"
            strSQL += " STATUS   VARCHAR(7) NOT NULL,"
            ' VARCHAR(6) fits 'COMPRA', the longest allowed value. Rows inserted without PADRAO
            ' get 'NAO'.
            strSQL += " PADRAO   VARCHAR(6) NOT NULL DEFAULT 'NAO',"
            strSQL += " PRIMARY KEY (ID) ,"
            ' The foreign key has no ON DELETE clause. A stock that still has locations cannot be
            ' deleted; the delete fails until those locations are removed or repointed.
            strSQL += " FOREIGN KEY (IDESTOQUE) REFERENCES SATBEST_ESTOQUE(ID),"
            ' VARCHAR(9) is exactly the length of 'SINTÉTICO' and 'ANALÍTICO'; the accents are
            ' part of the allowed values.
            strSQL += " CONSTRAINT CNS_SATBEST_LOCALIDADE_TIPO CHECK ((TIPO='SINTÉTICO' OR TIPO='ANALÍTICO')),"
            strSQL += " CONSTRAINT CNS_SATBEST_LOCALIDADE_STATUS CHECK ((STATUS='ATIVO' OR STATUS='INATIVO')),"
            strSQL += " CONSTRAINT CNS_SATBEST_LOCALIDADE_PADRAO CHECK ((PADRAO='VENDA' OR PADRAO='COMPRA' OR PADRAO='NAO'))"
            strSQL += " )"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT SATBEST_LOCALIDADE
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_LOCALIDADE_MATERIAL') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_LOCALIDADE_MATERIAL("
            ' Every row must name an existing location. With no cascade, a location that still
            ' holds material rows cannot be deleted.
            strSQL += " IDLOCALIDADE INT NOT NULL,"
            strSQL += " CODIGO VARCHAR(20) NOT NULL,"
            ' QUANTIDADE is NOT NULL, so an empty slot is either a row holding 0 or no row at all.
            ' VWMULTIPLOESTOQUE shows both cases as 0 through its ISNULL.
            strSQL += " QUANTIDADE DECIMAL(10,3) NOT NULL,"
            ' TIPO is varchar(4), exactly the length of 'LOTE'. Its check allows 'MAT' and 'LOTE',
            ' and NOT NULL rules out NULL, so only those two values can be stored.
            strSQL += " TIPO VARCHAR(4) NOT NULL,"
            ' CODIGO holds an item code when TIPO is 'MAT' and a lot id when TIPO is 'LOTE';
            ' VWMULTIPLOESTOQUE joins it that way.
            strSQL += " FOREIGN KEY (IDLOCALIDADE) REFERENCES SATBEST_LOCALIDADE(ID),"
            strSQL += " CONSTRAINT CNS_SATBEST_LOCALIDADE_MATERIAL_TIPO CHECK ((TIPO='MAT' OR TIPO='LOTE')),"
            strSQL += " )"
            ' At most one quantity row per location, code and type.
            strSQL += " CREATE  UNIQUE  INDEX SATBEST_LOCALIDADE_MATERIAL1 ON DBO.SATBEST_LOCALIDADE_MATERIAL(IDLOCALIDADE, CODIGO, TIPO) "
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT SATBEST_TRANSFERENCIA
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_TRANSFERENCIA') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_TRANSFERENCIA("
            ' ID is an identity primary key, so each transfer gets its own number even when every
            ' other column repeats.
            strSQL += " ID      INT NOT NULL IDENTITY,"
            strSQL += " IDLOCALIDADEORIGEM  INT NOT NULL,"
            strSQL += " IDLOCALIDADEDESTINO  INT NOT NULL,"
            strSQL += " CODIGO     VARCHAR(20) NOT NULL,"
            ' TIPO has no check constraint in this table, unlike in SATBEST_LOCALIDADE_MATERIAL,
            ' so any text of up to four characters is accepted.
            strSQL += " TIPO     VARCHAR(4) NOT NULL,"
            strSQL += " USUARIO     VARCHAR(20) NOT NULL,"
            ' DATA and HORA are both varchar(8) text with no format check, so their layout depends
            ' on the writing code.
            strSQL += " DATA     VARCHAR(8) NOT NULL,"
            strSQL += " HORA     VARCHAR(8) NOT NULL,"
            strSQL += " QUANTIDADE    DECIMAL(10,3) NOT NULL,"
            strSQL += " PRIMARY KEY (ID),"
            ' Both ends of a transfer must be existing locations. With no cascade, a location that
            ' appears in any transfer, as origin or destination, cannot be deleted.
            strSQL += " FOREIGN KEY (IDLOCALIDADEORIGEM) REFERENCES SATBEST_LOCALIDADE(ID),"
            strSQL += " FOREIGN KEY (IDLOCALIDADEDESTINO) REFERENCES SATBEST_LOCALIDADE(ID)"
            strSQL += " )"
            strSQL += " END"


            objRepositorio.sbExecutar(strSQL)

            'VSPRINT SATBGLO_HDR
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBGLO_HDR') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE DBO.SATBGLO_HDR ("
            strSQL += " GRPEMPRESA SMALLINT NOT NULL ,"
            strSQL += " EMPRESA SMALLINT NOT NULL ,"
            strSQL += " CHAVE VARCHAR (20) NOT NULL ,"
            ' SEQ is text, not a number, so ordering or comparing SEQ values works on strings. For
            ' example, '10' sorts before '9'. Code that treats SEQ as a counter has to convert it
            ' first.
            strSQL += " SEQ VARCHAR (20) NOT NULL ,"
            ' STATUS is a smallint with no check and no default. The seed rows store 0.
            strSQL += " STATUS SMALLINT NOT NULL "
            strSQL += " ) "
            ' One row per GRPEMPRESA, EMPRESA and CHAVE; sbExecutarInserts seeds two of these
            ' rows.
            strSQL += " CREATE  UNIQUE  INDEX SAIDGLO_HDR1 ON DBO.SATBGLO_HDR(GRPEMPRESA, EMPRESA, CHAVE) "
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'vsprint SATBCAD_PRODUCAO_LOTE
            strSQL = " If exists(Select * from sysobjects T inner join syscolumns C on C.id = T.id where T.name = 'SATBCAD_PRODUCAO_LOTE' and T.type = 'U' and C.name = 'CodItem')"
            ' The test joins sysobjects to syscolumns and fires only when the table exists and has
            ' a column named CodItem, which the layout created below does not have. A table
            ' already in the new layout is left alone, while an older one is dropped together with
            ' all its rows.
            strSQL += " Begin "
            ' DROP TABLE is refused while another table's foreign key references this one. That
            ' error sends control to the Catch and skips every block after it.
            strSQL += " Drop Table SATBCAD_PRODUCAO_LOTE"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' Must run after the drop above, so that a table just dropped is seen as missing here.
            strSQL = " If not exists(Select * from sysobjects T where T.name = 'SATBCAD_PRODUCAO_LOTE' and T.type = 'U')"
            strSQL += " Begin "
            strSQL += " Create Table SATBCAD_PRODUCAO_LOTE("
            strSQL += " Empresa Smallint not null,"
            ' IdLote is a plain int, not an identity, so the inserting code supplies the lot
            ' number. The primary key rejects a repeated number within the same company.
            strSQL += " IdLote Int Not null,"
            strSQL += " CodCliente int not null,"
            strSQL += " CodMat varchar(30) not null,"
            strSQL += " Descricao Varchar(700),"
            strSQL += " QtdMat int not null,"
            ' Status is varchar(10), the exact length of 'FINALIZADO', the longest of its four
            ' values. It is NOT NULL, so unlike the nullable status columns here it cannot be left
            ' empty.
            strSQL += " Status Varchar(10) not null,"
            strSQL += " MotCancelamento varchar(150),"
            strSQL += " DataInclusao varchar(8),"
            strSQL += " HoraInclusao varchar(8),"
            strSQL += " Usuario varchar(30),"
            strSQL += " SeqSaida Int,"
            strSQL += " SeqEntrada Int,"
            ' The composite key (Empresa, IdLote) is what the items and non-distributed peripheral
            ' tables reference. No other clustered index is declared, so it also becomes the
            ' clustered index.
            strSQL += " Primary Key (Empresa, IdLote),"
            strSQL += " CONSTRAINT CNS_SATBCAD_PRODUCAO_LOTE_STATUS CHECK (Status='PENDENTE' OR Status='CANCELADO' OR Status='CONCLUIDO' OR Status='FINALIZADO'))"
            ' All three secondary indexes begin with Empresa and end with Status. They serve
            ' company-wide lists filtered by status, by customer and status, and by material and
            ' status.
            strSQL += " Create Index ISATBCAD_PRODUCAO_LOTE1 on SATBCAD_PRODUCAO_LOTE(Empresa, Status)"
            strSQL += " Create Index ISATBCAD_PRODUCAO_LOTE2 on SATBCAD_PRODUCAO_LOTE(Empresa, codCliente, Status)"
            strSQL += " Create Index ISATBCAD_PRODUCAO_LOTE3 on SATBCAD_PRODUCAO_LOTE(Empresa, CodMat, Status)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)


            'VSprint SATBCAD_PRODUCAO_ITENS
            strSQL = " If not exists(Select * from sysobjects T where T.name = 'SATBCAD_PRODUCAO_ITENS' and T.type = 'U')"
            strSQL += " Begin"
            strSQL += " Create Table SATBCAD_PRODUCAO_ITENS("
            strSQL += " Empresa Smallint not null,"
            strSQL += " IdLote Int not null,"
            ' IdItem numbers items within a lot. Together with Empresa and IdLote it forms the
            ' three-column key that peripherals reference.
            strSQL += " IdItem int not null,"
            strSQL += " Etiqueta varchar(50),"
            ' Status here is varchar(9), matching 'CANCELADO'. It is nullable, so an item can be
            ' stored with no status, and NULL passes the check.
            strSQL += " Status varchar(9),"
            strSQL += " MotCancelamento varchar(150),"
            strSQL += " Primary Key (Empresa, IdLote, IdItem),"
            ' Deleting a lot removes its items, and through the peripheral table's own cascade,
            ' their peripherals as well.
            strSQL += " Foreign Key (Empresa, IdLote) references SATBCAD_PRODUCAO_LOTE(Empresa, IdLote) on delete cascade,"
            strSQL += " CONSTRAINT CNS_SATBCAD_PRODUCAO_ITENS_STATUS CHECK (Status='OK' OR Status='CANCELADO'))"
            strSQL += " Create Index ISATBCAD_PRODUCAO_ITENS1 on SATBCAD_PRODUCAO_ITENS(Empresa, IdLote)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'VSprint SATBCAD_PRODUCAO_PERIFERICO
            strSQL = " If exists(Select * from sysobjects T inner join syscolumns C on C.id = T.id where T.name = 'SATBCAD_PRODUCAO_PERIFERICO' and T.type = 'U' and C.name = 'IdPai')"
            ' This block follows the same drop-if-old-layout rule as the lot table, keyed here on
            ' a column named IdPai that the layout below lacks. The drop loses every peripheral
            ' row stored in the old layout.
            strSQL += " Begin "
            strSQL += " Drop Table SATBCAD_PRODUCAO_PERIFERICO"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists(Select * from sysobjects T where T.name = 'SATBCAD_PRODUCAO_PERIFERICO' and T.type = 'U')"
            strSQL += " Begin "
            strSQL += " Create Table SATBCAD_PRODUCAO_PERIFERICO("
            strSQL += " Empresa Smallint not null,"
            strSQL += " IdLote Int Not null,"
            strSQL += " IdItem int not null,"
            ' IdPeriferico numbers peripherals within one item. Because it is the last column of
            ' the four-column key, the same number may appear under different items.
            strSQL += " IdPeriferico int not null,"
            strSQL += " CodMat varchar(30) not null,"
            strSQL += " Descricao Varchar(700),"
            strSQL += " Serie Varchar(50),"
            ' Serializa is varchar(3), with room for 'SIM' or 'NAO'. It is nullable, and NULL
            ' passes its check alongside those two values.
            strSQL += " Serializa varchar(3),"
            strSQL += " Primary Key (Empresa, IdLote, IdItem, IdPeriferico),"
            ' The key (Empresa, IdLote, IdItem) must match an item row, which in turn needs its
            ' lot.
            strSQL += " Foreign Key (Empresa, IdLote, IdItem) References SATBCAD_PRODUCAO_ITENS(Empresa, IdLote, IdItem) on delete cascade,"
            strSQL += " CONSTRAINT CNS_SATBCAD_PRODUCAO_PERIFERICO_SERIALIZA CHECK (Serializa='SIM' OR Serializa='NAO'))"
            strSQL += " Create Index ISATBCAD_PRODUCAO_PERIFERICO1 on SATBCAD_PRODUCAO_PERIFERICO(Empresa, IdLote)"
            strSQL += " Create Index ISATBCAD_PRODUCAO_PERIFERICO2 on SATBCAD_PRODUCAO_PERIFERICO(Empresa, CodMat)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'VSprint SATBCAD_PRODUCAO_NAODISTRIBUIDOS
            strSQL = " If not exists(Select * from sysobjects T where T.name = 'SATBCAD_PRODUCAO_NAODISTRIBUIDOS' and T.type = 'U')"
            ' This table holds a lot's peripherals that are not tied to an item. It has no IdItem
            ' column, and its rows go away with the lot through the cascade below.
            strSQL += " Begin "
            strSQL += " Create Table SATBCAD_PRODUCAO_NAODISTRIBUIDOS("
            strSQL += " Empresa Smallint not null,"
            strSQL += " IdLote Int Not null,"
            strSQL += " IdPeriferico int not null,"
            strSQL += " CodMat varchar(30) not null,"
            strSQL += " Descricao Varchar(700),"
            strSQL += " Serializa varchar(3),"
            ' The key is (Empresa, IdLote, IdPeriferico), so a peripheral number appears at most
            ' once per lot in this table.
            strSQL += " Primary Key (Empresa, IdLote, IdPeriferico),"
            ' Cascades straight from the lot, not through an item.
            strSQL += " Foreign Key (Empresa, IdLote) References SATBCAD_PRODUCAO_LOTE(Empresa, IdLote) on delete cascade,"
            strSQL += " CONSTRAINT CNS_SATBCAD_PRODUCAO_NAODISTRIBUIDOS_SERIALIZA CHECK (Serializa='SIM' OR Serializa='NAO'))"
            strSQL += " Create Index ISATBCAD_PRODUCAO_NAODISTRIBUIDOS1 on SATBCAD_PRODUCAO_NAODISTRIBUIDOS(Empresa, IdLote)"
            strSQL += " Create Index ISATBCAD_PRODUCAO_NAODISTRIBUIDOS2 on SATBCAD_PRODUCAO_NAODISTRIBUIDOS(Empresa, CodMat)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'VSprint TBOBS
            strSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('TBOBS') AND ID > 0)"
            ' OBJECT_ID returns NULL when nothing has the name TBOBS, and NULL > 0 is unknown, so
            ' the guard finds no row and the table is created. An existing object of that name has
            ' a positive id and skips the block.
            strSQL += "BEGIN"
            ' The pieces of this batch are joined with no leading spaces, so ')BEGIN' and ')END'
            ' come out fused. They still parse because a parenthesis ends a token, but a piece
            ' ending in a word would merge with the next word.
            strSQL += "    CREATE TABLE TBOBS ("
            strSQL += "       CODIGO   INTEGER NOT NULL,"
            strSQL += "       TPMOV    VARCHAR(100) NOT NULL,"
            strSQL += "       EMPRESA  SMALLINT NOT NULL,"
            ' STATUS is a smallint with no check constraint, unlike the text status columns
            ' elsewhere in this class.
            strSQL += "       STATUS   SMALLINT NOT NULL,"
            strSQL += "       OBS      VARCHAR(1000) NOT NULL,"
            strSQL += "       DTINC    VARCHAR (8) NOT NULL,"
            strSQL += "       HRINC    VARCHAR (6) NOT NULL,"
            strSQL += "       DTATU    VARCHAR (8) NOT NULL,"
            strSQL += "       HRATU    VARCHAR (6) NOT NULL,"
            strSQL += "       USUARIO  VARCHAR (20) NOT NULL)"
            ' ITBOBS1 makes (EMPRESA, CODIGO) unique, so a CODIGO is used once per company.
            ' ITBOBS2 extends that key with TPMOV and STATUS for filtered lookups.
            strSQL += "    CREATE  UNIQUE INDEX ITBOBS1 ON TBOBS (  EMPRESA ,CODIGO )"
            strSQL += "    CREATE INDEX ITBOBS2 ON TBOBS (  EMPRESA ,CODIGO ,TPMOV ,STATUS )"
            strSQL += "END"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT ADMINISTRADORA DE CARTAO                
            strSQL = "If not exists (Select * from sysobjects where name = 'TbAdministradoraCartao' and type = 'U')"
            strSQL += " Begin"
            strSQL += "     CREATE TABLE TbAdministradoraCartao("
            strSQL += "      EMPRESA SMALLINT NOT NULL,"
            ' CODADM is an identity, so its numbers run across all companies rather than
            ' restarting for each EMPRESA. The table has no primary key and no index.
            strSQL += "      CODADM INT IDENTITY NOT NULL,"
            strSQL += "      RAZSOCIAL VARCHAR (50) NOT NULL,"
            strSQL += "      PAIS VARCHAR (50) NOT NULL,"
            ' CNPJ, INSCESTAD and the address fields are free text of up to 50 characters, with no
            ' check on their format.
            strSQL += "      CNPJ VARCHAR (50)NOT NULL,"
            strSQL += "      INSCESTAD VARCHAR (50) NOT NULL,"
            strSQL += "      CODCIDADE INT NULL,"
            strSQL += "      ENDERECO VARCHAR (50)NOT NULL,"
            strSQL += "      NUMERO VARCHAR (50)NULL,"
            strSQL += "      COMPLEMENTO VARCHAR (50) NULL,"
            strSQL += "      BAIRRO VARCHAR (50)NULL,"
            ' Status is varchar(50) with no check constraint, so any text up to that length is
            ' accepted.
            strSQL += "      Status VarChar(50) Not null"
            strSQL += "     )"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBADMINISTRADORACARTAO_REDE
            strSQL = "If not exists (Select * from sysobjects where name = 'TbAdministradoraCartao_Rede' and type = 'U')"
            strSQL += " Begin"
            strSQL += "     CREATE TABLE TbAdministradoraCartao_Rede("
            ' CODADM refers to an administrator by value only. There is no foreign key, key or
            ' index, so one administrator can have several REDE rows, including repeated ones.
            strSQL += "      CODADM INT NOT NULL,"
            strSQL += "      REDE VarChar(50) Not Null"
            strSQL += "     )"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT MULTIESTOQUE
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_MOVIMENTACAO') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_MOVIMENTACAO("
            strSQL += "     EMPRESA SMALLINT NOT NULL,"
            ' SEQ is a plain int with no identity. The table has neither a primary key nor a
            ' unique index, so every movement row inserted is kept, even when it repeats another.
            strSQL += "     SEQ INT NOT NULL,"
            strSQL += "     IDLOCALIDADE INT NOT NULL,"
            strSQL += "     CODIGO VARCHAR(20) NOT NULL,"
            strSQL += "     TIPO VARCHAR(4) NOT NULL,"
            ' QTD is decimal(9,3), one integer digit narrower than the location quantities. Its
            ' largest value is 999999.999, while SATBEST_LOCALIDADE_MATERIAL accepts up to
            ' 9999999.999, so a quantity of 1500000 fits there but overflows here.
            strSQL += "     QTD DECIMAL(9,3) NOT NULL,"
            strSQL += "     USUARIO VARCHAR(20) NOT NULL,"
            ' A foreign key target must be a primary key or unique constraint. This needs
            ' TBPAR.EMPRESA to be one, or the CREATE fails and the rest of the method is skipped.
            strSQL += "     FOREIGN KEY (EMPRESA) REFERENCES TBPAR(EMPRESA),"
            ' Each movement row needs an existing location. With no cascade, a location that has
            ' movements cannot be deleted.
            strSQL += "     FOREIGN KEY (IDLOCALIDADE) REFERENCES SATBEST_LOCALIDADE(ID)"
            strSQL += " )"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)


            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_MOVIMENTACAO_DOCUMENTO') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_MOVIMENTACAO_DOCUMENTO("
            strSQL += "     EMPRESA SMALLINT NOT NULL,"
            ' TIPOPED and NUMPED are ints here, while SATBEST_PEDIDO_LOCALIDADE below stores its
            ' order number as varchar(20). Joining the two tables therefore compares an int with
            ' text and relies on implicit conversion.
            strSQL += "     TIPOPED INT NOT NULL,"
            strSQL += "     NUMPED INT NOT NULL,"
            strSQL += "     IDLOCALIDADE INT NOT NULL,"
            strSQL += "     "
            ' This is the same TBPAR foreign key as in the movement table, with the same need for
            ' TBPAR.EMPRESA to be a primary key or unique column.
            strSQL += "     FOREIGN KEY (EMPRESA) REFERENCES TBPAR(EMPRESA),"
            strSQL += "     FOREIGN KEY (IDLOCALIDADE) REFERENCES SATBEST_LOCALIDADE(ID)"
            strSQL += " )"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)


            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBEST_PEDIDO_LOCALIDADE') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBEST_PEDIDO_LOCALIDADE ("
            strSQL += "    IdPedidoLocal       int IDENTITY(1,1) NOT NULL,"
            ' EMPRESA is a full int here, while most tables created in this method use smallint.
            strSQL += "    EMPRESA             integer NOT  NULL,"
            strSQL += "    NUMPEDIDO           varChar(20)  NOT  Null,"
            ' ORIGEMPED holds a single character with no check constraint.
            strSQL += "    ORIGEMPED           varChar(1)   NOT  Null,"
            strSQL += "    CODCLI_FOR          integer      NOT  Null,"
            strSQL += "    CODITEM             varChar(20)  NOT  Null,"
            strSQL += "    ITEM                int          NOT  Null,"
            strSQL += "    IDLOCALIDADE        integer NOT  NULL,"
            strSQL += "    "
            ' QUANTIDADE is float and is the only nullable column, so an order line can be linked
            ' to a location without a quantity.
            strSQL += "    QUANTIDADE          FLOAT NULL"
            strSQL += " )   "

            ' The unique key starts with IdPedidoLocal, an identity whose values differ from row
            ' to row. Uniqueness therefore rests on that column, and rows that repeat the other
            ' seven columns are still accepted.
            strSQL += " CREATE  UNIQUE INDEX SAINEST_PEDIDO_LOCALIDADE01 ON SATBEST_PEDIDO_LOCALIDADE (IdPedidoLocal, EMPRESA, NUMPEDIDO, ORIGEMPED, CODCLI_FOR, CODITEM, ITEM, IDLOCALIDADE)"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)

            'VSPRINT SATBSEG_CLASSE_LOCALIDADE
            strSQL = " IF NOT EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'DBO.SATBSEG_CLASSE_LOCALIDADE') AND OBJECTPROPERTY(ID, N'ISTABLE') = 1)"
            strSQL += " BEGIN"
            strSQL += " CREATE TABLE SATBSEG_CLASSE_LOCALIDADE("
            strSQL += "     EMPRESA INT NOT NULL,"
            ' CODCLS is a single character. With EMPRESA and IDLOCALIDADE it forms the primary
            ' key, so within one company a class lists a given location at most once.
            strSQL += "     CODCLS VARCHAR(1) NOT NULL,"
            ' SATBEST_LOCALIDADE must already exist, created earlier in this method.
            strSQL += "     IDLOCALIDADE INT NOT NULL REFERENCES SATBEST_LOCALIDADE(ID),"
            strSQL += "     CONSTRAINT PK_SATBSEG_CLASSE_LOCALIDADE PRIMARY KEY (EMPRESA,CODCLS,IDLOCALIDADE)"
            strSQL += " )"
            strSQL += " CREATE NONCLUSTERED INDEX ISATBSEG_CL1 ON SATBSEG_CLASSE_LOCALIDADE(EMPRESA,CODCLS)"
            strSQL += " CREATE NONCLUSTERED INDEX ISATBSEG_CL2 ON SATBSEG_CLASSE_LOCALIDADE(EMPRESA,CODCLS,IDLOCALIDADE)"
            strSQL += " END"

            objRepositorio.sbExecutar(strSQL)
        Catch ex As Exception
            ' The exception is logged and not rethrown, so control returns normally to whoever
            ' called this step.
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the creation step: one Try for the whole method, so the first failing
    ''' statement is logged and every change after it is skipped. Most blocks test the catalog first
    ''' and do nothing on a re-run. The TBCLI and TBFOR phone changes and the itbcli8 rebuild have
    ''' no such test and run every time.
    ''' </summary>
    Protected Overrides Sub sbExecutarAlteracaoTabelas()

        Try
            Dim strSQL As String

            ' The guard joins syscolumns to sysobjects by name alone, with no type filter. CSTIPI
            ' is added as a nullable varchar(2), so existing TBDOCIT rows get NULL.
            strSQL = "if not exists(select * from syscolumns x, sysobjects y where y.name='TBDOCIT' and x.name='CSTIPI' and x.id=y.id)"
            ' With no BEGIN and END, the IF governs only this one ALTER, which is the whole
            ' change.
            strSQL += "    ALTER TABLE TBDOCIT ADD CSTIPI VARCHAR(2) NULL"

            objRepositorio.sbExecutar(strSQL)

            'VSP PIS Cofins
            strSQL = "If exists (select * from syscolumns where id = object_Id('TBDOCIT') and Name = 'AliquotaPis' and Xtype = 62)" + vbCrLf + _
                    " Begin" + vbCrLf + _
                    " ALTER TABLE TBDOCIT ALTER COLUMN AliquotaPis Decimal(8,2)" + vbCrLf + _
                    " End"

            ' The Xtype = 62 test matches float columns only, so each of these conversions runs
            ' once; afterwards the column is decimal and the test fails. Decimal(8,2) holds up to
            ' 999999.99 and Decimal(18,3) up to 15 integer digits. A stored value beyond that
            ' makes the ALTER fail with an overflow.
            objRepositorio.sbExecutar(strSQL)

            strSQL = "If exists (select * from syscolumns where id = object_Id('TBDOCIT') and Name = 'BasePis' and Xtype = 62)" + vbCrLf + _
                    " Begin" + vbCrLf + _
                    " ALTER TABLE TBDOCIT ALTER COLUMN BasePis Decimal(18,3)" + vbCrLf + _
                    " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If exists (select * from syscolumns where id = object_Id('TBDOCIT') and Name = 'ValPis' and Xtype = 62)" + vbCrLf + _
                    " Begin" + vbCrLf + _
                    " ALTER TABLE TBDOCIT ALTER COLUMN ValPis Decimal(18,3)" + vbCrLf + _
                    " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If exists (select * from syscolumns where id = object_Id('TBDOCIT') and Name = 'AliquotaCofins' and Xtype = 62)" + vbCrLf + _
                    " Begin" + vbCrLf + _
                    " ALTER TABLE TBDOCIT ALTER COLUMN AliquotaCofins Decimal(8,2)" + vbCrLf + _
                    " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If exists (select * from syscolumns where id = object_Id('TBDOCIT') and Name = 'BaseCofins' and Xtype = 62)" + vbCrLf + _
                    " Begin" + vbCrLf + _
                    " ALTER TABLE TBDOCIT ALTER COLUMN BaseCofins Decimal(18,3)" + vbCrLf + _
                    " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If exists (select * from syscolumns where id = object_Id('TBDOCIT') and Name = 'ValCofins' and Xtype = 62)" + vbCrLf + _
                    " Begin" + vbCrLf + _
                    " ALTER TABLE TBDOCIT ALTER COLUMN ValCofins Decimal(18,3)" + vbCrLf + _
                    " End"

            objRepositorio.sbExecutar(strSQL)

            ' The index on the phone columns is dropped before they are altered and recreated with
            ' the same key after the COMMIT. The drop expects itbcli8 to exist; without it the
            ' statement errors and the Catch ends the method.
            strSQL = "DROP INDEX itbcli8 on tbcli "

            ' DROP INDEX comes before BEGIN TRAN, so the drop is outside the transaction that
            ' groups the four column changes. The index rebuild comes after COMMIT, so it is
            ' outside that transaction as well.
            strSQL += " BEGIN TRAN"
            strSQL += " ALTER TABLE TBCLI"
            ' A stored phone longer than nine characters makes the ALTER fail on truncation rather
            ' than being shortened.
            strSQL += " ALTER COLUMN TELEFONE1 VarChar(9)"

            strSQL += " ALTER TABLE TBCLI"
            strSQL += " ALTER COLUMN TELEFONE2 VarChar(9)"

            strSQL += " ALTER TABLE TBCLI"
            strSQL += " ALTER COLUMN TELEFONE3 VarChar(9)"

            strSQL += " ALTER TABLE TBCLI"
            strSQL += " ALTER COLUMN TELEFONE4 VarChar(9)"
            strSQL += " COMMIT"


            ' The index is recreated only after the ALTERs, because ALTER COLUMN is refused on a
            ' column that an index uses. For the same reason it was dropped before them.
            strSQL += " CREATE NONCLUSTERED INDEX [itbcli8] ON [dbo].[TBCLI]"
            strSQL += " ("
            strSQL += "     [EMPRESA] ASC,"
            strSQL += "     [TELEFONE1] ASC,"
            strSQL += "     [TELEFONE2] ASC,"
            strSQL += "     [TELEFONE3] ASC,"
            strSQL += "     [TELEFONE4] Asc"
            strSQL += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON"
            ' ON [Primary] places the rebuilt index on the primary filegroup, the same filegroup
            ' the other index definitions in this class name.
            strSQL += " [Primary]"

            objRepositorio.sbExecutar(strSQL)

            ' Same nine-character limit for suppliers; no index is dropped or rebuilt here.
            strSQL = "ALTER TABLE TBFOR"
            ' Unlike the TBCLI batch, no transaction groups these four ALTERs. Each one is applied
            ' as it runs, so when a later one fails, the earlier ones stay applied.
            strSQL += " ALTER COLUMN TELEFONE1  varChar (9)"

            strSQL += " ALTER TABLE TBFOR"
            strSQL += " ALTER COLUMN TELEFONE2  varChar (9)"

            strSQL += " ALTER TABLE TBFOR"
            strSQL += " ALTER COLUMN TELEFONE3  varChar (9)"

            strSQL += " ALTER TABLE TBFOR"
            strSQL += " ALTER COLUMN TELEFONE4  varChar (9)"

            ' Once the columns are already varchar(9), each ALTER here restates the type the
            ' column already has.
            objRepositorio.sbExecutar(strSQL)


            ' StatusCalces is added to TBTRA as a nullable varchar(10), with no index and no check
            ' constraint, unlike the tables given full status pairs further down.
            strSQL = "if not exists(select * from syscolumns x, sysobjects y where y.name='TBTRA' and x.name='StatusCalces' and x.id=y.id)"
            strSQL += " BEGIN"
            strSQL += " alter table TBTRA add StatusCalces varchar(10)"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' CSTIPIENTRADA and CSTIPISAIDA each have their own guarded block. Each is added as a
            ' nullable varchar(2), so existing TBMAT rows get NULL in both.
            strSQL = "if not exists(select * from syscolumns x, sysobjects y where y.name='TBMAT' and x.name='CSTIPIENTRADA' and x.id=y.id)"
            strSQL += "    ALTER TABLE TBMAT ADD CSTIPIENTRADA VARCHAR(2) NULL"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(select * from syscolumns x, sysobjects y where y.name='TBMAT' and x.name='CSTIPISAIDA' and x.id=y.id)"
            strSQL += "    ALTER TABLE TBMAT ADD CSTIPISAIDA VARCHAR(2) NULL"
            objRepositorio.sbExecutar(strSQL)

            ' Created here rather than in the creation step. The two blocks below add ValorAtual
            ' and PrcPromAtual, so a table created here gets those columns in the same run.
            strSQL = "IF NOT EXISTS(select * from sysobjects where name = 'TBMATEQ_hist' and type = 'U')"
            strSQL += " BEGIN"
            strSQL += "     create Table TBMATEQ_hist("
            strSQL += "         Empresa smallint not null,"
            strSQL += "         CodItem varchar(20) not null,"
            strSQL += "         CodEquiv varchar(20) not null,"
            ' IP holds up to 30 characters. Data and Hora are eight-character text, like the other
            ' date and time fields in this class.
            strSQL += "         IP varchar(30) not null,"
            strSQL += "         Tipo smallint not null,"
            strSQL += "         Data varchar(8) not null,"
            strSQL += "         Hora varchar(8) not null,"
            ' CamposModificados and DadosAnteriores are NOT NULL varchar(500). A caller with
            ' nothing to record must send an empty string, and text longer than 500 characters is
            ' rejected, not cut.
            strSQL += "         CamposModificados varchar(500) not null,"
            strSQL += "         DadosAnteriores varchar(500) not null,"
            strSQL += "         TipoOperacao varchar(10) not null,"
            ' The two promotion dates are the only nullable columns in the layout created here.
            ' ValorAtual and PrcPromAtual, added below, are nullable too.
            strSQL += "         NDtIProm varChar(8),"
            strSQL += "         NDtFProm VarChar(8)"
            strSQL += "    )"
            ' Two changes to the same item and equivalent with the same Tipo, Data and Hora
            ' collide on this unique index, and the second is rejected.
            strSQL += "    Create unique index ITBMATEQ_hist_1 on TBMATEQ_hist (Empresa, CodItem,CodEquiv,Data,Hora,Tipo)"
            strSQL += "End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATEQ_hist' and T.type = 'U' and C.Name = 'ValorAtual')"
            strSQL += " Begin"
            ' Adding a nullable column with no default leaves ValorAtual NULL on every history row
            ' that already exists. PrcPromAtual below gets the same treatment.
            strSQL += " ALTER TABLE TBMATEQ_hist ADD ValorAtual Decimal(18, 3)"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATEQ_hist' and T.type = 'U' and C.Name = 'PrcPromAtual')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBMATEQ_hist ADD PrcPromAtual Decimal(18, 3)"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' Decimal(3,2) holds at most 9.99. A float rate of 10 or more stored in TBMAT makes
            ' this ALTER fail with an overflow, and the Catch then skips every later change. Rates
            ' with more than two decimals are rounded.
            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'AliquotaPis' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN AliquotaPis Decimal(3,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'AliquotaCofins' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN AliquotaCofins Decimal(3,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'AliquotaPisSaida' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN AliquotaPisSaida Decimal(3,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'AliquotaCofinsSaida' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN AliquotaCofinsSaida Decimal(3,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            ' The four multiplier columns become Decimal(8,2), up to 999999.99, which is far wider
            ' than the Decimal(3,2) rate columns above. A stored value such as 1.2345 is rounded
            ' to 1.23.
            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'MultBaseCofins' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN MultBaseCofins Decimal(8,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'MultSubCofins' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN MultSubCofins Decimal(8,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'MultBasePis' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN MultBasePis Decimal(8,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "    If exists (select * from syscolumns where id = object_Id('TBMAT') and Name = 'MultSubPis' and Xtype = 62)"
            strSQL += "    Begin"
            strSQL += "        ALTER TABLE TBMAT ALTER COLUMN MultSubPis Decimal(8,2)"
            strSQL += "    End"
            objRepositorio.sbExecutar(strSQL)

            ' CHAVENFE is added to TBDOCNE as a nullable varchar(100). The guard filters on type
            ' 'U', so only a user table named TBDOCNE counts.
            strSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS T INNER JOIN SYSCOLUMNS C ON C.ID = T.ID WHERE T.NAME = 'TBDOCNE' AND T.TYPE = 'U' AND C.NAME = 'CHAVENFE')"
            strSQL += " BEGIN"
            strSQL += "    ALTER  TABLE TBDOCNE ADD CHAVENFE varchar(100) NULL"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' RedeCartao is added as a nullable varchar(20), so rows already in tbcxa get NULL.
            ' The vbCrLf separators only split the batch text into lines and do not change how it
            ' runs.
            strSQL = "IF NOT EXISTS(SELECT Y.* FROM SYSOBJECTS X, SYSCOLUMNS Y WHERE X.ID = Y.ID AND X.NAME = 'tbcxa' AND Y.NAME = 'RedeCartao')" + vbCrLf + _
                     " BEGIN" + vbCrLf + _
                     " alter table tbcxa add RedeCartao varchar(20)" + vbCrLf + _
                     " END"
            objRepositorio.sbExecutar(strSQL)

            ' TipoTransacaoCartao is added as a nullable varchar(10). The guard finds the column
            ' through object_id('TBCXA') rather than a join on names.
            strSQL = "if not Exists (Select * from syscolumns where id = object_id('TBCXA') and name = 'TipoTransacaoCartao')" + vbCrLf + _
                     " begin" + vbCrLf + _
                     " ALTER TABLE [dbo].[TBCXA] ADD [TipoTransacaoCartao] [varchar](10) NULL" + vbCrLf + _
                     " End"
            objRepositorio.sbExecutar(strSQL)

            ' The guard checks TBPNF for IdLocalidade before adding it. The new column is
            ' nullable, so existing movement types start with no location.
            strSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPNF' AND X.NAME='IdLocalidade' AND X.ID=Y.ID)"
            strSQL += " Begin"
            ' The foreign key needs SATBEST_LOCALIDADE from sbExecutarCriacaoTabelas; if that
            ' table is missing, this ALTER fails.
            strSQL += "    ALTER TABLE TBPNF ADD IdLocalidade INT NULL REFERENCES SATBEST_LOCALIDADE(ID)"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' MenusMaisUtilizados is nullable xml, so stored values must be well-formed XML, and
            ' existing TBSEG rows start as NULL.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBSEG' and T.type = 'U' and C.Name = 'MenusMaisUtilizados')"
            strSQL += " Begin"
            strSQL += " alter table TBSEG add MenusMaisUtilizados xml null"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' TIPO is added to TBMATAG as a nullable int with no default, so existing rows read
            ' NULL.
            strSQL = "if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATAG' and T.type = 'U' and C.Name = 'TIPO')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBMATAG ADD TIPO Int"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'VSprint TBMATTP
            strSQL = "if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATTP' and T.type = 'U' and C.Name = 'TipoPadrao')"
            strSQL += " Begin"
            ' Adding a NOT NULL column with a default fills every existing row with 'PADRAO'.
            strSQL += " ALTER TABLE TBMATTP ADD TipoPadrao VarChar(20) not null Default 'PADRAO'"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT ALTERAÇÃO DE TABELAS NÃO VERSIONADAS
            strSQL = "IF NOT EXISTS(SELECT Y.* FROM SYSOBJECTS X, SYSCOLUMNS Y WHERE X.ID = Y.ID AND X.NAME = 'tbcxa' AND Y.NAME = 'RedeCartao')"
            strSQL += " BEGIN"
            strSQL += " alter table tbcxa add RedeCartao varchar(20)"
            strSQL += " END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not Exists (Select * from syscolumns where id = object_id('TBCXA') and name = 'TipoTransacaoCartao')"
            strSQL += " begin"
            strSQL += " ALTER TABLE [dbo].[TBCXA] ADD [TipoTransacaoCartao] [varchar](10) NULL"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBCUPOAF OBRIGA CAMPOS PARA ENVIO VERTIS X CALCES                
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCUPAF' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCUPAF add StatusCalces Varchar(10) null"
            ' For each sync table, the status column and its (Empresa, status) index are added in
            ' one guarded block, so the index only comes with a new column. The check constraint
            ' is added separately under its own name check, so it is applied even where the column
            ' already existed.
            strSQL += "  Create Index ITBCUPAFCalces on TBCUPAF (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' The name lookup is not tied to TBCUPAF; any check constraint with this name in the
            ' database skips the block.
            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCUPAFStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            ' WITH CHECK tests the rows already in the table. A freshly added column is NULL,
            ' which passes, but any other stored text makes the ADD fail.
            strSQL += "  alter table TBCUPAF WITH CHECK ADD CONSTRAINT CNS_TBCUPAFStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCUPAF' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCUPAF add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBCUPAFVERTIS on TBCUPAF (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCUPAFStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            ' TBCUPAF, like TBCRE, also accepts 'ERRO' for Vertis; most other tables accept only
            ' the two states.
            strSQL += "  alter table TBCUPAF WITH CHECK ADD CONSTRAINT CNS_TBCUPAFStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO' OR StatusVertis='ERRO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' The varchar(10) status columns hold 'PROCESSADO', the longest allowed value, with no
            ' room to spare. 'PENDENTE' takes eight characters.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBREDUCAOZ' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBREDUCAOZ add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBREDUCAOZCALCES on TBREDUCAOZ (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' The constraint guard filters sysobjects on type 'C', which limits the name search to
            ' check constraints.
            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBREDUCAOZStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBREDUCAOZ WITH CHECK ADD CONSTRAINT CNS_TBREDUCAOZStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBREDUCAOZ' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBREDUCAOZ add StatusVertis Varchar(10) null"
            strSQL += "  Create Index ITBREDUCAOZVertis on TBREDUCAOZ (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBREDUCAOZStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBREDUCAOZ WITH CHECK ADD CONSTRAINT CNS_TBREDUCAOZStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' TBMATEX gets the same four blocks. TRG_TBMATEXCalcesVertis, created later, compares
            ' these two columns to decide whether a row goes back to PENDENTE.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATEX' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATEX add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBMATEXCalces on TBMATEX (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATEXStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATEX WITH CHECK ADD CONSTRAINT CNS_TBMATEXStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATEX' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATEX add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBMATEXVERTIS on TBMATEX (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATEXStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATEX WITH CHECK ADD CONSTRAINT CNS_TBMATEXStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBGRPES' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRPES add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBGRPESCalces on TBGRPES (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBGRPESStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRPES WITH CHECK ADD CONSTRAINT CNS_TBGRPESStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBGRPES' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRPES add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBGRPESVERTIS on TBGRPES (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBGRPESStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRPES WITH CHECK ADD CONSTRAINT CNS_TBGRPESStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBICM' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBICM add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBICMCalces on TBICM (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBICMStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBICM WITH CHECK ADD CONSTRAINT CNS_TBICMStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBICM' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBICM add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBICMVERTIS on TBICM (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBICMStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBICM WITH CHECK ADD CONSTRAINT CNS_TBICMStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBPLA' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPLA add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBPLACalces on TBPLA (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBPLAStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPLA WITH CHECK ADD CONSTRAINT CNS_TBPLAStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBPLA' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPLA add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBPLAVERTIS on TBPLA (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBPLAStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPLA WITH CHECK ADD CONSTRAINT CNS_TBPLAStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' TBPNF already received IdLocalidade earlier in this method. These blocks add the two
            ' status columns, which TRG_TBPNFCalcesVertis later watches.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBPNF' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPNF add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBPNFCalces on TBPNF (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBPNFStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPNF WITH CHECK ADD CONSTRAINT CNS_TBPNFStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBPNF' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPNF add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBPNFVERTIS on TBPNF (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBPNFStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPNF WITH CHECK ADD CONSTRAINT CNS_TBPNFStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBCRE
            strSQL = " if not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id Where T.name = 'TBCRE' and C.name = 'SEQ' and T.type = 'U')"
            strSQL += "  Begin"
            ' NOT NULL with default 0 fills existing rows with 0. SEQ has to exist before the next
            ' block, whose index uses it.
            strSQL += "  Alter table TBCRE add SEQ int not null default 0"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id Where T.name = 'TBCRE' and C.name = 'SEQUENCIATRANS' and T.type = 'U')"
            strSQL += "  Begin"
            strSQL += "  Alter table TBCRE add SEQUENCIATRANS int not null default 0"
            ' itbcre2 is recreated with SequenciaTrans and Seq added to the key. All existing rows
            ' hold 0 in both, so CREATE UNIQUE fails unless Empresa, TipoPed, NumPed and NumParc
            ' are already unique. The DROP also expects itbcre2 to exist.
            strSQL += "  DROP INDEX itbcre2 ON TBCRE"
            strSQL += "  CREATE UNIQUE NONCLUSTERED INDEX itbcre2 ON TBCRE"
            strSQL += "  ("
            strSQL += "  Empresa ASC,"
            strSQL += "  TipoPed ASC,"
            strSQL += "  NumPed ASC,"
            strSQL += "  NumParc ASC,"
            strSQL += "  SequenciaTrans ASC,"
            strSQL += "  Seq Asc"
            strSQL += "  )"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' CODTRANS is a nullable int with no default, so existing TBCRE rows hold NULL.
            strSQL = " if not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id Where T.name = 'TBCRE' and C.name = 'CODTRANS' and T.type = 'U')"
            strSQL += "  Begin"
            strSQL += "  Alter table TBCRE add CODTRANS int null"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' XmlCupom is nullable xml. Values written to it are parsed as XML and rejected if
            ' they are not well-formed.
            strSQL = " if not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id Where T.name = 'TBCRE' and C.name = 'XmlCupom' and T.type = 'U')"
            strSQL += "  Begin"
            strSQL += "  Alter table TBCRE add XmlCupom xml null"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' TBCRE receives StatusVertis only, with no StatusCalces column. Its trigger tracks
            ' that single column and passes a Calces flag on to TBDOC instead.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCRE' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCRE add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBCREVERTIS on TBCRE (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCREStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCRE WITH CHECK ADD CONSTRAINT CNS_TBCREStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO' OR StatusVertis='ERRO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'vsp TBDOC
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBDOC' and T.type = 'U' and C.Name = 'NumPDV')"
            strSQL += "  Begin"
            strSQL += "  alter table TBDOC add NumPDV int null"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBDOC' and T.type = 'U' and C.Name = 'NumCupom')"
            strSQL += "  Begin"
            strSQL += "  alter table TBDOC add NumCupom int null"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBDOC' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBDOC add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBDOCCALCES on TBDOC (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBDOCStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBDOC WITH CHECK ADD CONSTRAINT CNS_TBDOCStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBDOC' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            ' Varchar(12) is the length of 'PENDENTE CRE', the longest value TBDOC accepts for
            ' Vertis.
            strSQL += "  alter table TBDOC add StatusVertis Varchar(12) null"
            strSQL += "  create index ITBDOCVERTIS on TBDOC (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBDOCStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBDOC WITH CHECK ADD CONSTRAINT CNS_TBDOCStatusVertis CHECK ((StatusVertis='PENDENTE CRE' or StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO' OR StatusVertis='ERRO CRE' or StatusVertis='ERRO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT UF
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBUND' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBUND add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBUNDCalces on TBUND (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBUNDStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBUND WITH CHECK ADD CONSTRAINT CNS_TBUNDStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBUND' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBUND add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBUNDVERTIS on TBUND (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBUNDStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBUND WITH CHECK ADD CONSTRAINT CNS_TBUNDStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCLI' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "   alter table TBCLI add StatusCalces Varchar(10) null"
            strSQL += "   Create Index ITBCLICALCES on TBCLI (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCLIStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "   alter table TBCLI WITH CHECK ADD CONSTRAINT CNS_TBCLIStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCLI' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "   alter table TBCLI add StatusVertis Varchar(10) null"
            strSQL += "   create index ITBCLIVERTIS on TBCLI (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCLIStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "   alter table TBCLI WITH CHECK ADD CONSTRAINT CNS_TBCLIStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBFOR' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "   alter table TBFOR add StatusCalces Varchar(10) null"
            strSQL += "   Create Index ITBFORCALCES on TBFOR (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBFORStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "   alter table TBFOR WITH CHECK ADD CONSTRAINT CNS_TBFORStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBFOR' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "   alter table TBFOR add StatusVertis Varchar(10) null"
            strSQL += "   create index ITBFORVERTIS on TBFOR (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBFORStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "   alter table TBFOR WITH CHECK ADD CONSTRAINT CNS_TBFORStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMAT' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMAT add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBMATCALCES on TBMAT (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMAT WITH CHECK ADD CONSTRAINT CNS_TBMATStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMAT' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMAT add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBMATVERTIS on TBMAT (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMAT WITH CHECK ADD CONSTRAINT CNS_TBMATStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' For TBTRX the StatusVertis block comes before StatusCalces. Each block is guarded on
            ' its own column, so the order does not change the result.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBTRX' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBTRX add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBTRXVERTIS on TBTRX (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBTRX' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBTRX add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBTRXCALCES on TBTRX (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBTRXStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBTRX WITH CHECK ADD CONSTRAINT CNS_TBTRXStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBTRXStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBTRX WITH CHECK ADD CONSTRAINT CNS_TBTRXStatusCalces CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBGRP' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRP add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBGRPCalces on TBGRP (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBGRPStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRP WITH CHECK ADD CONSTRAINT CNS_TBGRPStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBGRP' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRP add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBGRPVERTIS on TBGRP (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBGRPStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBGRP WITH CHECK ADD CONSTRAINT CNS_TBGRPStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' TBPDV, TBCXA and TBSTS get the same status pairs. Their triggers at the end of
            ' sbExecutarTriggers find the row to flag through keys of two, five and six columns.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBPDV' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPDV add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBPDVCalces on TBPDV (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBPDVStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPDV WITH CHECK ADD CONSTRAINT CNS_TBPDVStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBPDV' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPDV add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBPDVVERTIS on TBPDV (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBPDVStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBPDV WITH CHECK ADD CONSTRAINT CNS_TBPDVStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCXA' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCXA add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBCXACALCES on TBCXA (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCXAStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCXA WITH CHECK ADD CONSTRAINT CNS_TBCXAStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCXA' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCXA add StatusVertis Varchar(10) null"
            strSQL += "  Create Index ITBCXAVertis on TBCXA (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBCXAStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCXA WITH CHECK ADD CONSTRAINT CNS_TBCXAStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBSTS' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBSTS add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBSTSCalces on TBSTS (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBSTSStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBSTS WITH CHECK ADD CONSTRAINT CNS_TBSTSStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBSTS' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBSTS add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBSTSVERTIS on TBSTS (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBSTSStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBSTS WITH CHECK ADD CONSTRAINT CNS_TBSTSStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' Runs only while MENSAGEMVERTIS is missing. In the same pass, the status constraint
            ' is replaced when its definition lacks 'ERRO'. A table that already has
            ' MENSAGEMVERTIS keeps whatever constraint it has.
            strSQL = " If not exists (select * from syscolumns where id = object_id('TBCUPAF') and name = 'MENSAGEMVERTIS')"
            strSQL += "  Begin "
            strSQL += "  Alter table TBCUPAF add MENSAGEMVERTIS varchar(500)"
            ' object_id finds the constraint by name because constraints are schema-scoped
            ' objects.
            strSQL += "  If not exists (select definition from sys.check_constraints where object_id = object_id('CNS_TBCUPAFStatusVertis') and definition like ('%ERRO%'))"
            strSQL += "  Begin"
            ' The inner test lets the drop run only when the constraint exists, so a database that
            ' never had CNS_TBCUPAFStatusVertis still reaches the ADD below.
            strSQL += "  If exists (select definition from sys.check_constraints where object_id = object_id('CNS_TBCUPAFStatusVertis'))"
            strSQL += "  Begin"
            strSQL += "  ALTER TABLE TBCUPAF DROP CONSTRAINT CNS_TBCUPAFStatusVertis"
            strSQL += "  end"
            ' This ADD has no WITH CHECK clause, but SQL Server checks existing rows by default
            ' when a new constraint is added. A stored StatusVertis outside the three values makes
            ' it fail.
            strSQL += "  ALTER TABLE TBCUPAF ADD CONSTRAINT CNS_TBCUPAFStatusVertis check (StatusVertis = 'PENDENTE' or StatusVertis = 'PROCESSADO' or StatusVertis = 'ERRO')"
            strSQL += "  end"
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists (select * from syscolumns where id = object_id('TBDOC') and name = 'MENSAGEMVERTIS')"
            strSQL += "  Begin "
            strSQL += "  Alter table TBDOC add MENSAGEMVERTIS varchar(500)"
            ' For TBDOC the '%ERRO%' match is also satisfied by 'ERRO CRE'.
            strSQL += "  If not exists (select definition from sys.check_constraints where object_id = object_id('CNS_TBDOCStatusVertis') and definition like ('%ERRO%'))"
            strSQL += "  Begin"
            strSQL += "  If exists (select definition from sys.check_constraints where object_id = object_id('CNS_TBDOCStatusVertis'))"
            strSQL += "  Begin"
            strSQL += "  ALTER TABLE TBDOC DROP CONSTRAINT CNS_TBDOCStatusVertis"
            strSQL += "  end"
            ' The replacement TBDOC constraint allows the same five values as the one added
            ' earlier in this method, listed in a different order.
            strSQL += "  ALTER TABLE TBDOC ADD CONSTRAINT CNS_TBDOCStatusVertis check (StatusVertis = 'PENDENTE' or StatusVertis = 'PENDENTE CRE' or StatusVertis = 'PROCESSADO' or StatusVertis = 'ERRO' or StatusVertis = 'ERRO CRE')"
            strSQL += "  end"
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists (select * from syscolumns where id = object_id('TBCRE') and name = 'MENSAGEMVERTIS')"
            strSQL += "  Begin "
            strSQL += "  Alter table TBCRE add MENSAGEMVERTIS varchar(500)"
            strSQL += "  If not exists (select definition from sys.check_constraints where object_id = object_id('CNS_TBCREStatusVertis') and definition like ('%ERRO%'))"
            strSQL += "  Begin"
            strSQL += "  If exists (select definition from sys.check_constraints where object_id = object_id('CNS_TBCREStatusVertis'))"
            strSQL += "  Begin"
            strSQL += "  ALTER TABLE TBCRE DROP CONSTRAINT CNS_TBCREStatusVertis"
            strSQL += "  end"
            ' The replacement TBCRE constraint allows the same three values as its earlier
            ' constraint.
            strSQL += "  ALTER TABLE TBCRE ADD CONSTRAINT CNS_TBCREStatusVertis check (StatusVertis = 'PENDENTE' or StatusVertis = 'PROCESSADO' or StatusVertis = 'ERRO')"
            strSQL += "  end"
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists (select * from syscolumns where id = object_id('TBDOC') and name = 'CODIGOVERTIS')"
            strSQL += "  Begin "
            ' A nullable column added with a default leaves existing rows NULL; only new rows that
            ' omit it get 0.
            strSQL += "  Alter table TBDOC add CODIGOVERTIS int default 0"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' TBCRE and, in the next block, TBCUPAF get CODIGOVERTIS the same way as TBDOC, each
            ' guarded by its own column check.
            strSQL = " If not exists (select * from syscolumns where id = object_id('TBCRE') and name = 'CODIGOVERTIS')"
            strSQL += "  Begin "
            strSQL += "  Alter table TBCRE add CODIGOVERTIS int default 0"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists (select * from syscolumns where id = object_id('TBCUPAF') and name = 'CODIGOVERTIS')"
            strSQL += "  Begin "
            strSQL += "  Alter table TBCUPAF add CODIGOVERTIS int default 0"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSprint TBVEN
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBVEN' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBVEN add StatusCalces Varchar(10) null"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBVENStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBVEN WITH CHECK ADD CONSTRAINT CNS_TBVENStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBVEN' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBVEN add StatusVertis Varchar(10) null"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBVENStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBVEN WITH CHECK ADD CONSTRAINT CNS_TBVENStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' TBMATTP already received TipoPadrao earlier in this method. These four blocks add
            ' the status pair the same way as for the other tables.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATTP' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATTP add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBMATTPCalces on TBMATTP (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATTPStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATTP WITH CHECK ADD CONSTRAINT CNS_TBMATTPStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATTP' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATTP add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBMATTPVERTIS on TBMATTP (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATTPStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATTP WITH CHECK ADD CONSTRAINT CNS_TBMATTPStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)


            ' On a case-insensitive collation these lookups match TbMatEstEmp and its
            ' CNS_TbMatEstEmp constraints from the creation step. A table created there then skips
            ' all four blocks, because each finds what it checks for.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATESTEMP' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATESTEMP add StatusCalces Varchar(10) null"
            strSQL += "  create index ITBMATESTEMPCalces on TBMATESTEMP (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATESTEMPStatusCalces' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATESTEMP WITH CHECK ADD CONSTRAINT CNS_TBMATESTEMPStatusCalces CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBMATESTEMP' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATESTEMP add StatusVertis Varchar(10) null"
            strSQL += "  create index ITBMATESTEMPVERTIS on TBMATESTEMP (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T  where T.name = 'CNS_TBMATESTEMPStatusVertis' and T.type = 'C')"
            strSQL += "  Begin"
            strSQL += "  alter table TBMATESTEMP WITH CHECK ADD CONSTRAINT CNS_TBMATESTEMPStatusVertis CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO'))"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBSEG' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBSEG add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBSEGCALCES on TBSEG (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' The constraint without the suffix is removed before the one named ...2 is added, so
            ' only the ...2 version stays. Later runs skip both blocks.
            strSQL = " if exists(select * from sysobjects where id = OBJECT_ID('CNS_TBSEGStatusCalces'))"
            strSQL += " Begin"
            strSQL += " Alter table TBSEG Drop constraint CNS_TBSEGStatusCalces"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects where id = OBJECT_ID('CNS_TBSEGStatusCalces2'))"
            strSQL += " Begin"
            ' Besides the two states, this accepts an empty string.
            strSQL += " alter table TBSEG WITH CHECK ADD CONSTRAINT CNS_TBSEGStatusCalces2 CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO' OR StatusCalces = NULL OR StatusCalces = ''))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' StatusVertis on TBSEG goes through the same sequence as StatusCalces: column and
            ' index first, then the old constraint is dropped and the suffixed one added.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBSEG' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBSEG add StatusVertis Varchar(10) null"
            strSQL += "  Create Index ITBSEGVertis on TBSEG (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists(select * from sysobjects where id = OBJECT_ID('CNS_TBSEGStatusVertis'))"
            strSQL += " Begin"
            strSQL += " Alter table TBSEG Drop constraint CNS_TBSEGStatusVertis"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects where id = OBJECT_ID('CNS_TBSEGStatusVertis2'))"
            strSQL += " Begin"
            strSQL += " alter table TBSEG WITH CHECK ADD CONSTRAINT CNS_TBSEGStatusVertis2 CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO' OR StatusVertis = NULL OR StatusVertis = ''))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' TBCLS, and TBAPM after it, repeat the TBSEG sequence. The column is added with its
            ' index, the constraint without a suffix is dropped, and the ...2 constraint that also
            ' admits an empty string is added.
            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCLS' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCLS add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBCLSCALCES on TBCLS (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists(select * from sysobjects where id = OBJECT_ID('CNS_TBCLSStatusCalces'))"
            strSQL += " Begin"
            strSQL += " Alter table TBCLS Drop constraint CNS_TBCLSStatusCalces"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects where id = OBJECT_ID('CNS_TBCLSStatusCalces2'))"
            strSQL += " Begin"
            strSQL += " alter table TBCLS WITH CHECK ADD CONSTRAINT CNS_TBCLSStatusCalces2 CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO' OR StatusCalces = NULL OR StatusCalces = ''))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBCLS' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBCLS add StatusVertis Varchar(10) null"
            strSQL += "  Create Index ITBCLSVertis on TBCLS (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists(select * from sysobjects where id = OBJECT_ID('CNS_TBCLSStatusVertis'))"
            strSQL += " Begin"
            strSQL += " Alter table TBCLS Drop constraint CNS_TBCLSStatusVertis"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects where id = OBJECT_ID('CNS_TBCLSStatusVertis2'))"
            strSQL += " Begin"
            strSQL += " alter table TBCLS WITH CHECK ADD CONSTRAINT CNS_TBCLSStatusVertis2 CHECK ((StatusVertis='PENDENTE' OR StatusVertis='PROCESSADO' OR StatusVertis = NULL OR StatusVertis = ''))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBAPM' and T.type = 'U' and C.Name = 'StatusCalces')"
            strSQL += "  Begin"
            strSQL += "  alter table TBAPM add StatusCalces Varchar(10) null"
            strSQL += "  Create Index ITBAPMCALCES on TBAPM (Empresa, StatusCalces)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists(select * from sysobjects where id = OBJECT_ID('CNS_TBAPMStatusCalces'))"
            strSQL += " Begin"
            strSQL += " Alter table TBAPM Drop constraint CNS_TBAPMStatusCalces"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects where id = OBJECT_ID('CNS_TBAPMStatusCalces2'))"
            strSQL += " Begin"
            strSQL += " alter table TBAPM WITH CHECK ADD CONSTRAINT CNS_TBAPMStatusCalces2 CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO' OR StatusCalces = NULL OR StatusCalces = ''))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'TBAPM' and T.type = 'U' and C.Name = 'StatusVertis')"
            strSQL += "  Begin"
            strSQL += "  alter table TBAPM add StatusVertis Varchar(10) null"
            strSQL += "  Create Index ITBAPMVertis on TBAPM (Empresa, StatusVertis)"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists(select * from sysobjects where id = OBJECT_ID('CNS_TBAPMStatusVertis'))"
            strSQL += " Begin"
            strSQL += " Alter table TBAPM Drop constraint CNS_TBAPMStatusVertis"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists(select * from sysobjects where id = OBJECT_ID('CNS_TBAPMStatusVertis2'))"
            strSQL += " Begin"
            strSQL += " alter table TBAPM WITH CHECK ADD CONSTRAINT CNS_TBAPMStatusVertis2 CHECK ((StatusCalces='PENDENTE' OR StatusCalces='PROCESSADO' OR StatusCalces = NULL OR StatusCalces = ''))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBAPM                   

            strSQL = " If not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id where T.name = 'TBAPM' and T.xtype = 'U' and C.name = 'StatusCalces')" + vbCrLf + _
                         " Begin" + vbCrLf + _
                         " Alter Table TBAPM add [StatusCalces] [Varchar](10) NULL" + vbCrLf + _
                         " End" + vbCrLf

            ' These two blocks repeat the TBAPM column additions above and do nothing once those
            ' have run. Their guards test xtype rather than type, and both read 'U' for a user
            ' table.
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id where T.name = 'TBAPM' and T.xtype = 'U' and C.name = 'StatusVertis')" + vbCrLf + _
                      " Begin" + vbCrLf + _
                      " Alter Table TBAPM add [StatusVertis] [Varchar](10) NULL" + vbCrLf + _
                      " End" + vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Runs only while TBAPM has no IdTarefa column. It copies the table to TempTBAPM,
            ' first dropping any TempTBAPM already there. It then drops TBAPM, recreates it with
            ' IdTarefa as an identity column, and refills it row by row in Projeto, CODAPM order,
            ' so IdTarefa numbers follow that order. A row whose EMPRESA, PROJETO and CODAPM are
            ' already in the new table is skipped, so the first copy of a repeated key is the one
            ' kept. Every refilled row gets 'PROCESSADO' in both status columns, whatever the copy
            ' held. TempTBAPM is left in place afterwards.
            strSQL = " If not exists(select * from sysobjects T inner join syscolumns C on C.id = T.id where T.name = 'TBAPM' and T.xtype = 'U' and C.name = 'IdTarefa')" + vbCrLf + _
                      " Begin" + vbCrLf + _
                      " If exists (Select * from sysobjects where name = 'TempTBAPM' and type = 'U')" + vbCrLf + _
                      " Begin" + vbCrLf + _
                      " drop table TempTBAPM" + vbCrLf + _
                      " End" + vbCrLf + _
                      " Select * into TempTBAPM from TBAPM order by Projeto, CODAPM " + vbCrLf + _
                      " Drop table TBAPM" + vbCrLf + _
                      " CREATE TABLE [dbo].[TBAPM](" + vbCrLf + _
                      " [EMPRESA] [smallint] NOT NULL," + vbCrLf + _
                      " [PROJETO] [varchar](20) NOT NULL," + vbCrLf + _
                      " [CODAPM] [varchar](20) NOT NULL," + vbCrLf + _
                      " [MODULO] [varchar](100) NULL," + vbCrLf + _
                      " [BLOQUEIO] [varchar](3) NOT NULL," + vbCrLf + _
                      " [CLASSE] [varchar](30) NOT NULL," + vbCrLf + _
                      " [CARTAO] [varchar](3) NOT NULL," + vbCrLf + _
                      " [SEQOBRIG] [varchar](3) NOT NULL," + vbCrLf + _
                      " [IdTarefa] [int] identity NOT NULL," + vbCrLf + _
                      " [StatusCalces] [Varchar](10) NULL," + vbCrLf + _
                      " [StatusVertis] [Varchar](10) NULL" + vbCrLf + _
                      " ) ON [PRIMARY]" + vbCrLf + _
                      " CREATE UNIQUE NONCLUSTERED INDEX [itbapm1] ON [dbo].[TBAPM]" + vbCrLf + _
                      " (" + vbCrLf + _
                      " [EMPRESA] ASC," + vbCrLf + _
                      " [PROJETO] ASC," + vbCrLf + _
                      " [CODAPM] ASC" + vbCrLf + _
                      " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" + vbCrLf + _
                      " Declare @EMPRESA smallint, @PROJETO varchar(15), @CODAPM varchar(6), @MODULO varchar(100), @BLOQUEIO varchar(3), @CLASSE varchar(26), @CARTAO varchar(3), @SEQOBRIG varchar(3)" + vbCrLf + _
                      " DECLARE Cur_Tarefas CURSOR FORWARD_ONLY STATIC FOR select EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG from TempTBAPM order by Projeto, CODAPM " + vbCrLf + _
                      " open Cur_Tarefas" + vbCrLf + _
                      " FETCH NEXT FROM Cur_Tarefas INTO @EMPRESA, @PROJETO, @CODAPM, @MODULO, @BLOQUEIO, @CLASSE, @CARTAO, @SEQOBRIG" + vbCrLf + _
                      " WHILE @@FETCH_STATUS = 0" + vbCrLf + _
                      " BEGIN" + vbCrLf + _
                      " If Not Exists(Select * from TBAPM Where Empresa = @EMPRESA and Projeto = @Projeto and CODAPM = @CODAPM)" + vbCrLf + _
                      " Begin" + vbCrLf + _
                      " insert into TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) Values(@EMPRESA, @PROJETO, @CODAPM, @MODULO, @BLOQUEIO, @CLASSE, @CARTAO, @SEQOBRIG, 'PROCESSADO', 'PROCESSADO')" + vbCrLf + _
                      " End" + vbCrLf + _
                      " FETCH NEXT FROM Cur_Tarefas INTO @EMPRESA, @PROJETO, @CODAPM, @MODULO, @BLOQUEIO, @CLASSE, @CARTAO, @SEQOBRIG" + vbCrLf + _
                      " END" + vbCrLf + _
                      " Close Cur_Tarefas" + vbCrLf + _
                      " Deallocate Cur_Tarefas" + vbCrLf + _
                      " End" + vbCrLf
            ' Dropping TBAPM also removes every index, check constraint and trigger on it,
            ' including those added earlier in this method. The rebuilt table starts with itbapm1
            ' as its only index. The STATIC cursor reads a copy of TempTBAPM taken when it opens.
            objRepositorio.sbExecutar(strSQL)

            'VSprint LOGORDEMSERVICO
            strSQL = " If not exists(Select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'satblog_ordemservico' and T.type = 'U' and C.Name = 'seqDocServico')"
            ' Five nullable int columns are added to satblog_ordemservico, each in its own guarded
            ' block, and existing orders get NULL in each of them.
            strSQL += " Begin"
            strSQL += " alter table satblog_ordemservico add seqDocServico int"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists(Select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'satblog_ordemservico' and T.type = 'U' and C.Name = 'seqDocComercio')"
            strSQL += " Begin"
            strSQL += " alter table satblog_ordemservico add seqDocComercio int"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists(Select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'satblog_ordemservico' and T.type = 'U' and C.Name = 'numPedServico')"
            strSQL += " Begin"
            strSQL += " alter table satblog_ordemservico add numPedServico int"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists(Select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'satblog_ordemservico' and T.type = 'U' and C.Name = 'numPedComercio')"
            strSQL += " Begin"
            strSQL += " alter table satblog_ordemservico add numPedComercio int"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " If not exists(Select * from sysobjects T inner join syscolumns C on C.Id = T.id where T.name = 'satblog_ordemservico' and T.type = 'U' and C.Name = 'previsaoEntrega')"
            strSQL += " Begin"
            strSQL += " alter table satblog_ordemservico add previsaoEntrega int"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' Replaces the status list from the create step with one that also accepts PENDENTE
            ' and ENTREGUE. When the constraint is missing altogether, the Else branch adds it.
            ' The new constraint is WITH CHECK, so a stored status outside the list makes it fail.
            strSQL = " If exists(select * from sys.check_constraints where parent_object_id = object_id('satblog_ordemservico') and name = 'CNS_SATBLOG_ORDEMSERVICO_STATUS')"
            strSQL += " Begin"
            strSQL += " If not exists(select * from sys.check_constraints where parent_object_id = object_id('satblog_ordemservico') and name = 'CNS_SATBLOG_ORDEMSERVICO_STATUS' and definition like '%PEDENTE%')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO]  drop CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS]"
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO]  WITH CHECK ADD  CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS] CHECK  (([status]='PENDENTE DE PECAS' OR [status]='EM AVALIACAO' OR [status]='ENVIAR ORCAMENTO' OR [status]='EM ANDAMENTO' OR [status]='AGUARDANDO APROVACAO' OR [status]='FINALIZADA' OR [status]='CANCELADA' OR [status]='PENDENTE' OR [status]='ENTREGUE'))"
            strSQL += " End"
            strSQL += " End"
            ' This Else belongs to the outer IF. It runs only when the table has no constraint of
            ' this name at all, not when the inner definition test fails.
            strSQL += " Else"
            strSQL += " Begin"
            strSQL += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO]  WITH CHECK ADD  CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS] CHECK  (([status]='PENDENTE DE PECAS' OR [status]='EM AVALIACAO' OR [status]='ENVIAR ORCAMENTO' OR [status]='EM ANDAMENTO' OR [status]='AGUARDANDO APROVACAO' OR [status]='FINALIZADA' OR [status]='CANCELADA' OR [status]='PENDENTE' OR [status]='ENTREGUE'))"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)


            ' IDLOCALIDADE is added to TBDOCLT with no foreign key, unlike the TBPNF column, so
            ' the database does not check that it names an existing location.
            strSQL = " IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOCLT' AND X.NAME='IDLOCALIDADE' AND X.ID=Y.ID)"
            strSQL += " BEGIN"
            strSQL += " ALTER TABLE TBDOCLT ADD IDLOCALIDADE INT NULL"
            strSQL += " END"
            objRepositorio.sbExecutar(strSQL)

            ' MULTIPLOESTOQUE is added to TBPAR as a nullable varchar(3), so existing companies
            ' get NULL.
            strSQL = " IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPAR' AND X.NAME='MULTIPLOESTOQUE' AND X.ID=Y.ID)"
            strSQL += " BEGIN"
            strSQL += " ALTER TABLE TBPAR ADD MULTIPLOESTOQUE VARCHAR(3) NULL"
            strSQL += " END"
            objRepositorio.sbExecutar(strSQL)

            'VSP Indice unico da TBDOCLT
            strSQL = " IF NOT EXISTS ("
            ' Looks for any index column on TBDOCLT named IdLocalidade. When there is none,
            ' ITBDOCLT1 is rebuilt to include it; the DROP expects ITBDOCLT1 to exist.
            strSQL += " SELECT * FROM sys.index_columns i INNER JOIN syscolumns c on i.object_id = c.id and i.column_id = c.colid"
            strSQL += " WHERE object_id = OBJECT_ID(N'[dbo].[TBDOCLT]') AND c.name = 'IdLocalidade'"
            strSQL += " )"
            strSQL += " BEGIN"
            strSQL += " DROP INDEX [ITBDOCLT1] ON [dbo].[TBDOCLT] WITH ( ONLINE = OFF )"

            strSQL += " CREATE UNIQUE NONCLUSTERED INDEX [ITBDOCLT1] ON [dbo].[TBDOCLT]"
            strSQL += " ("
            strSQL += " [Empresa] ASC,"
            strSQL += " [TipoPed] ASC,"
            strSQL += " [Lote] ASC,"
            strSQL += " [Serie] ASC,"
            strSQL += " [NumPed] ASC,"
            strSQL += " [Item] ASC,"
            ' With IdLocalidade in the key, the same Empresa, TipoPed, Lote, Serie, NumPed and
            ' Item may appear once per location. A unique index treats NULLs as equal, so rows
            ' still holding NULL keep the previous uniqueness.
            strSQL += " [IdLocalidade] ASC"
            ' The new key needs IdLocalidade, which was added earlier in this method. If that
            ' column is missing, the CREATE fails and the Catch skips everything after it.
            strSQL += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strSQL += " END"
            objRepositorio.sbExecutar(strSQL)


            ' Counts the key columns of itbdocne2 under sysindexes indid 1, the clustered index,
            ' that are empresa at key position 1 or seq at key position 2. Any total other than 2
            ' rebuilds the index.
            strSQL = "if (select count(*) from sysindexkeys x, sysindexes y, syscolumns z, sysobjects w where w.id=z.id and x.id=y.id and x.indid=y.indid and x.id=z.id"
            strSQL += " and x.colid=z.colid and y.indid = 1 and y.name='itbdocne2' and w.name='tbdocne' and("
            strSQL += " (x.keyno = 1 and z.name ='empresa') or (x.keyno = 2 and z.name ='seq'))) <> 2"
            strSQL += " BEGIN"
            ' This drop has its own existence check, unlike the itbcli8 and ITBDOCLT1 drops. A
            ' TBDOCNE without ITBDOCNE2 goes straight to the CREATE.
            strSQL += " if exists(select * from sysindexes y, sysobjects w where w.name='TBDOCNE' and y.name='ITBDOCNE2' and y.id=w.id) DROP INDEX TBDOCNE.ITBDOCNE2"
            ' Created without CLUSTERED, so the index is nonclustered. Repeated (Empresa, Seq)
            ' pairs make the CREATE fail.
            strSQL += " CREATE  UNIQUE  INDEX ITBDOCNE2 ON dbo.TBDOCNE(Empresa, Seq)"
            strSQL += " END"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBPNF
            strSQL = " IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPNF' AND X.NAME='IdLocalidade' AND X.ID=Y.ID)"
            ' Repeats the TBPNF column added earlier with its foreign key; once that has run, this
            ' does nothing.
            strSQL += "     ALTER TABLE TBPNF ADD IdLocalidade INT NULL"
            objRepositorio.sbExecutar(strSQL)

            ' The guard finds the column through OBJECT_ID('TBATV'). If TBATV does not exist,
            ' OBJECT_ID is NULL, no column matches, and the ALTER then fails on the missing table.
            strSQL = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBATV') and C.name = 'Orgao')"
            ' Existing rows get NULL; new rows that omit Orgao get '1'.
            strSQL += "     Alter Table TBATV Add Orgao Varchar(1) null default '1'"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty override: calling it sends nothing to the database.
    ''' </summary>
    Protected Overrides Sub sbExecutarProcedures()
    End Sub

    ''' <summary>
    ''' Registers access entries in TBAPM. Each insert is guarded by PROJETO and CODAPM alone, so a
    ''' matching row for any company skips it. New rows go in for EMPRESA 1 with both statuses
    ''' PENDENTE. The column list needs TBAPM in the layout built in sbExecutarAlteracaoTabelas.
    ''' </summary>
    Protected Overrides Sub sbExecutarTarefas()
        Try
            Dim strSQL As String

            'VSPRINT MULTIESTOQUE
            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'MULTIESTOQUE' AND CODAPM = 'ATU') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'MULTIESTOQUE','ATU','Atualizacao de estoque/localidade','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            ' Each insert puts 'Não' in BLOQUEIO, CARTAO and SEQOBRIG, three characters that fit
            ' the varchar(3) columns of the rebuilt TBAPM, and a single space in CLASSE.
            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'MULTIESTOQUE' AND CODAPM = 'DIG') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'MULTIESTOQUE','DIG', 'Digitacao Multiplo estoque','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            ' IdTarefa is not listed, so the identity of the rebuilt TBAPM numbers each new row.
            ' If TRG_TBAPMCalcesVertis exists, the insert fires it; it sees equal statuses and
            ' writes PENDENTE over PENDENTE.
            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'MULTIESTOQUE' AND CODAPM = 'REL') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'MULTIESTOQUE','REL','acesso ao modulo de relatorios de multiplo estoque','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT LOGORDEMSERVICO
            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'LOGORDEMSERVICO' AND CODAPM = 'acesso') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'LOGORDEMSERVICO','acesso','acesso ao modulo de ordem de serviço.','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            ' CODAPM 'acesso' is lower case. The guard's equality test also matches 'ACESSO' only
            ' under a case-insensitive collation.
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT CADASTRO DE PRODUCAO
            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'CAD_PRODUCAO' AND CODAPM = 'acesso') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CAD_PRODUCAO','acesso','acesso ao modulo de producao.','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            ' Besides the guard, the unique index itbapm1 on EMPRESA, PROJETO and CODAPM rejects a
            ' second CAD_PRODUCAO/acesso row for company 1.
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT Tarefa Configuração Adaptativa de Layout
            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'MENUADAPTA' AND CODAPM = 'CFGMNU') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'MENUADAPTA','CFGMNU','Configuração de menu Elroro.','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

            'VSprint Tarefa de inclusão de empresa
            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'PSOLVINEX' AND CODAPM = 'INC') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'PSOLVINEX','INC','Inclusão de empresa.','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            ' The two PSOLVINEX entries differ only in CODAPM, so each has its own guard and is
            ' inserted independently of the other.
            objRepositorio.sbExecutar(strSQL)

            'VSprint Tarefa de alteração de empresa
            strSQL = "if not exists(SELECT * FROM TBAPM WHERE PROJETO = 'PSOLVINEX' AND CODAPM = 'ALT') INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'PSOLVINEX','ALT','Alteração de empresa.','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Tarefas.", ex)
        End Try


    End Sub

    ''' <summary>
    ''' Recreates three views. Each one is dropped if present and created from the text here, so a
    ''' successful run leaves these definitions in place whatever the database held before.
    ''' </summary>
    Protected Overrides Sub sbExecutarViews()
        Try
            Dim strSQL As String

            'VSprint VwFiscalItem + VwFiscalNota
            strSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'VwFiscalItem') and OBJECTPROPERTY(id, N'IsView') = 1)"
            ' With no BEGIN and END, the IF covers only the DROP VIEW, which is the only statement
            ' in this batch.
            strSQL += " drop view VwFiscalItem"

            objRepositorio.sbExecutar(strSQL)

            ' CREATE VIEW must be the first statement of its batch, hence the separate drop call
            ' above. VWFiscalNota reads this view in two subqueries, so this view has to be
            ' created before it.
            strSQL = "create View [dbo].[VwFiscalItem] as"
            strSQL += " select "
            strSQL += " I.Empresa, "
            strSQL += " I.Seq, "
            strSQL += " I.Numnf, "
            strSQL += " D.Status, "
            ' The item's NatOper wins when nonzero; otherwise the document's is used.
            strSQL += " NatOper = "
            ' For example, an item NatOper of 0 with a document NatOper of 5100 gives 5100, and an
            ' item NatOper of 5400 gives 5400 whatever the document holds. A NULL item NatOper
            ' fails the <> test and falls back to the document's value.
            strSQL += " case "
            strSQL += " when I.NatOper <> 0 then I.NatOper "
            strSQL += " Else D.NatOper "
            strSQL += " end, "
            strSQL += " I.SitTrib, "
            strSQL += " SitTribIPI = "
            strSQL += " case "
            ' PERCIPI 10 gives '1' and 0 gives '0'. A negative rate also counts as nonzero. NULL
            ' gives '0', because the test is then unknown.
            strSQL += " when I.PERCIPI <> 0 then '1' Else '0' end, "
            ' Text concatenation, with '0' and '90' standing in for NULLs. Example: both NULL give
            ' '0' + '90' = '090'.
            strSQL += " Convert(varchar, isnull(M.prcItem3, '0')) + convert(varchar, isnull(I.codSitTrib, '90')) as codSitTrib, "
            strSQL += " codSitTribIPI = "
            strSQL += " case "
            ' Tests the first character of NatOper as text. Digits 4 to 6 give '50' with IPI and
            ' '53' without; digits 1 to 3 give '00' and '03'; anything else gives '99'. Example:
            ' NatOper 5100 with PERCIPI 10 gives '50'.
            strSQL += " when I.percipi > 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('4', '5', '6') then '50' "
            strSQL += " when I.percipi = 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('4', '5', '6') then '53' "
            strSQL += " when I.percipi > 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('1', '2', '3') then '00' "
            strSQL += " when I.percipi = 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('1', '2', '3') then '03' "
            ' A NULL percipi or NatOper, or a negative percipi, fails all four tests and also
            ' lands here.
            strSQL += " Else '99' "
            strSQL += " end, "
            strSQL += " I.Item, "
            ' The view's CodMat is the item's CodMat2, the column joined to TBMAT.CodItem below.
            ' The item's own CodMat is published as CodEquiv, and M.CodEquiv appears further down
            ' as CodReferencia.
            strSQL += " I.CodMat as CodEquiv, "
            strSQL += " I.Codmat2 as CodMat, "
            strSQL += " M.DscItem as DscMat, "
            strSQL += " M.Mensagem as DscAlt, "
            strSQL += " I.UndMat, "
            strSQL += " I.QtdUnd, "
            strSQL += " I.QtdMat, "
            strSQL += " I.QtdEst, "
            strSQL += " I.Valtotal, "
            strSQL += " I.VALUNIT, "
            strSQL += " I.BaseICMS, "
            strSQL += " I.PERCICMS, "
            ' PercICMSF comes from the left-joined TBICM and is NULL when the item's material has
            ' no matching row there.
            strSQL += " C.PercICMSF, "
            strSQL += " I.ValICMS, "
            strSQL += " BaseIPI = "
            strSQL += " case "
            ' For example, BaseIPI 100 with ValIPI 0 gives 0, while with ValIPI 10 it stays 100. A
            ' base of 0 or less passes through unchanged.
            strSQL += " when I.BaseIPI > 0 and I.ValIPI = 0 then 0 "
            strSQL += " else I.BaseIPI "
            strSQL += " end, "
            strSQL += " I.PERCIPI, "
            strSQL += " I.ValIPI, "
            strSQL += " I.BaseICMSS, "
            strSQL += " I.PERCICMSS, "
            strSQL += " I.ValICMSS, "
            strSQL += " valIsentoICMS = "
            strSQL += " case "
            ' Untaxed part of the item for ICMS, zero for the four NatOper codes listed. Example:
            ' VALTOTAL 100 and BASEICMS 60 give 40.
            strSQL += " when (I.VALTOTAL - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then (I.VALTOTAL - I.BASEICMS) "
            ' A NULL VALTOTAL or BASEICMS makes the test unknown, so the result is 0 rather than
            ' NULL.
            strSQL += " else 0 "
            strSQL += " end, "
            strSQL += " valIsentoIPI = "
            strSQL += " case "
            ' A base with no IPI value counts wholly as exempt. Otherwise the part of the total
            ' above the base counts, except when TIPOFC is 2.
            strSQL += " when I.BaseIPI > 0 and I.valipi = 0 then I.Baseipi "
            ' For example, VALTOTAL 150, BaseIPI 100, ValIPI 10 and TIPOFC 1 give 50. BaseIPI 100
            ' with ValIPI 0 gives 100 through the first branch, whatever the total is.
            strSQL += " when I.VALTOTAL - I.BaseIPI > 0 and D.TIPOFC <> 2 then (I.VALTOTAL - I.BaseIPI) "
            strSQL += " else 0 "
            strSQL += " end, "
            strSQL += " isnull(N.PerRetISS,0) as PercISS, "
            strSQL += " ValISS = "
            strSQL += " case "
            ' The THEN branch is the text '0' and the ELSE is numeric. CASE takes the type of
            ' higher precedence, so '0' is converted and the column comes out numeric.
            strSQL += " when isnull(N.PerRetISS,0) = 0 then '0' "
            ' Example: valtotal 200 with PerRetISS 5 gives 10. No TBDOCNF row or a zero rate gives
            ' 0.
            strSQL += " else(I.valtotal*(N.PerRetISS/100)) "
            strSQL += " end, "
            strSQL += " I.Valdesc as ValDesconto, "
            strSQL += " I.ValdescZona, "
            ' If either ValDespAcess or ValAcresc is NULL, the sum for that item is NULL.
            strSQL += " (I.ValDespAcess + I.ValAcresc)as ValAcrescimo, "
            strSQL += " I.Valfrete, "
            strSQL += " I.ValSeguro, "
            strSQL += " D.DtEmDoc, "
            strSQL += " D.DtEsDoc, "
            strSQL += " M.PercProdepe as PercIsentivo, "
            ' Example: PercProdepe 75 on ValICMS 20 gives 15.
            strSQL += " ((m.PercProdepe/100)* I.VALICMS) as isentivoFiscal, "
            strSQL += " ValDifAliquota = "
            strSQL += " case "
            ' Example: base 100, PercICMS 18 and PercICMSF 12 give 6. A negative result, or no
            ' matching TBICM row, gives 0.
            strSQL += " when isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) < 0 then 0 "
            strSQL += " else isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) "
            strSQL += " end, "
            ' NaturezaProd reads 0 when the material has no value stored.
            strSQL += " isnull(M.NaturezaProd,0) as NaturezaProd, "
            strSQL += " M.NBM as NCM, "
            ' The PIS and COFINS columns pass straight through from the item. Their types follow
            ' the Decimal conversions applied to TBDOCIT in sbExecutarAlteracaoTabelas.
            strSQL += " I.CSTPis as sitTribPIS, "
            strSQL += " I.BasePis,"
            strSQL += " I.AliquotaPis as PerPis, "
            strSQL += " I.ValPis,"
            strSQL += " I.BaseSubPis,"
            strSQL += " I.ValSubPis, "
            strSQL += " I.CSTCofins as sitTribCOFINS, "
            strSQL += " I.BaseCofins,"
            strSQL += " I.AliquotaCofins as PerCOFINS, "
            strSQL += " I.ValCofins, "
            strSQL += " I.BaseSubCofins,"
            strSQL += " I.ValSubCofins, "
            strSQL += " isnull(I.PercRedCred,0) as PercRedCred, "
            strSQL += " isnull(I.ValorRedCred,0) as ValorRedCred, "
            strSQL += " M.ClasFiscal, "
            strSQL += " M.CodEquiv as CodReferencia, "
            strSQL += " I.CSTIPI "
            strSQL += " From "
            strSQL += " TBDOC D "
            ' TBDOCNF is left-joined, so a document with no TBDOCNF row still appears, with
            ' PercISS 0 and ValISS 0 from the isnull and the CASE above.
            strSQL += " left join TBDOCNF N on "
            strSQL += " N.Empresa = D.EMPRESA "
            strSQL += " and N.Seq = D.seq "
            strSQL += " and N.NumNF = D.NUMNF "
            ' TBPNF is an inner join on TPMOV, so a document whose movement type has no TBPNF row
            ' is left out.
            strSQL += " inner join TBPNF T on "
            strSQL += " T.Empresa = D.EMPRESA "
            strSQL += " and T.Codigo = D.TPMOV, "
            strSQL += " TBDOCIT I, "
            strSQL += " TBMAT M "
            ' Commas separate table sources, so this left join pairs TBICM with TBMAT only.
            ' TBDOCIT, TBMAT and TBPAR are matched to the document through the WHERE clause.
            strSQL += " left join TBICM C on "
            strSQL += " M.Empresa = C.Empresa "
            strSQL += " and M.PercIsen = C.Codigo, "
            ' P contributes no columns; the P.Empresa condition keeps only items of companies that
            ' have a TBPAR row.
            strSQL += " TBPAR P "
            ' The WHERE conditions act as inner joins. An item needs its document and a TBMAT row
            ' in the same company whose CodItem equals the item's CodMat2.
            strSQL += " Where "
            strSQL += " I.Empresa = D.Empresa "
            strSQL += " and D.Empresa = M.Empresa "
            strSQL += " and P.Empresa = I.empresa "
            strSQL += " and I.Seq = D.Seq "
            strSQL += " and I.CodMat2 = M.Coditem "
            ' Only documents with a positive Seq are included. The item must carry a note number
            ' that is neither empty nor '0', the status must lie outside '0', '3', '6' and '9',
            ' and the issue date must be at or after a fixed starting point compared as text.
            strSQL += " And D.Seq > 0 "
            strSQL += " and I.Numnf <> '' "
            strSQL += " and I.Numnf <> '0' "
            strSQL += " and D.Status not in ('0','3','6','9') "
            strSQL += " and D.DtEmDoc >= '20090101' "
            ' NFEmiss must be neither empty nor '0', and Tipodoc must be 1.
            strSQL += " and T.NFEmiss <> ''"
            strSQL += " and T.NFEmiss <> '0'"
            strSQL += " and T.Tipodoc = 1"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[VWFISCALNOTA]') and OBJECTPROPERTY(id, N'IsView') = 1)" & vbCrLf & _
                     "    drop view [dbo].[VWFISCALNOTA]"
            ' The name test uses [dbo].[VWFISCALNOTA] in upper case, while the view is created as
            ' VWFiscalNota. The match relies on a case-insensitive collation.
            objRepositorio.sbExecutar(strSQL)


            ' Each row sums the TBDOCIT items of one document within its group. The document-level
            ' columns come from TBDOC, TBDOCNF, TBDOCNE, TBDOCVE and TBPNF.
            strSQL = " create View [dbo].[VWFiscalNota] as"
            strSQL += " select"
            strSQL += " D.Empresa, "
            strSQL += " D.seq, "
            strSQL += " I.numnf,"
            strSQL += " D.Serienf,"
            strSQL += " P.NFEmiss as Modelo,"
            ' chaveNFE is '' when the document has no TBDOCNE row for its note number.
            strSQL += " isnull(E.numnfe,'') as chaveNFE,"
            ' FlgES 2 gives SAIDA and FlgES 1 gives ENTRADA; tipoFC '2' adds ' TRA'. Anything else
            ' counts as SAIDA.
            strSQL += " Tipo =    case "
            strSQL += " when P.FlgES = 2 and D.tipoFC <> '2' then 'SAIDA'"
            strSQL += " when p.FlgES= 1 and D.tipoFC <> '2' then 'ENTRADA'"
            strSQL += " when P.FlgES = 2 and D.tipoFC = '2' then 'SAIDA TRA'"
            strSQL += " when p.FlgES = 1 and D.tipoFC = '2' then 'ENTRADA TRA'"
            strSQL += " else 'SAIDA'"
            strSQL += " end,"
            ' Grouped by the first digit of the item's NatOper: 1 or 5 is INTERNA, 2 or 6
            ' INTERESTADUAL, 3 or 7 INTERNACIONAL, and anything else INTERNA.
            strSQL += " NaturezaNota = case "
            strSQL += " when substring(convert(varchar,I.NatOper),1,1) = '1' or substring(convert(varchar,I.NatOper),1,1) = '5' then 'INTERNA'"
            strSQL += " when substring(convert(varchar,I.NatOper),1,1) = '2' or substring(convert(varchar,I.NatOper),1,1) = '6' then 'INTERESTADUAL'"
            strSQL += " when substring(convert(varchar,I.NatOper),1,1) = '3' or substring(convert(varchar,I.NatOper),1,1) = '7' then 'INTERNACIONAL'"
            strSQL += " else 'INTERNA'"
            strSQL += " end,"
            strSQL += " TipoNota = "
            strSQL += " case "
            ' TpSerCom 1 gives 'SERVICO'. Any other value, NULL included, gives 'COMERCIO'.
            strSQL += " when P.TpSerCom = 1 then 'SERVICO'"
            strSQL += " else 'COMERCIO'"
            strSQL += " End,"
            ' An explicit 'P' or 'T' is kept. When TipoEmissao is NULL, FlgES 2 gives 'P' and
            ' FlgES 1 gives 'T'.
            strSQL += " TipoEmissao = "
            strSQL += " case "
            strSQL += " when isnull(P.TipoEmissao, '0') = 'P' then 'P'"
            strSQL += " when isnull(P.TipoEmissao, '0') = 'T' then 'T'"
            strSQL += " when isnull(P.TipoEmissao, '0') = '0' and P.FlgES = '2' then 'P'"
            strSQL += " when isnull(P.TipoEmissao, '0') = '0' and P.FlgES = '1' then 'T'"
            ' A stored '0' is handled like NULL, because isnull leaves it as '0' and the FlgES
            ' tests then apply. Any other stored value, such as 'X', gives 'P'.
            strSQL += " else 'P'"
            strSQL += " End,"
            ' This is the same NatOper choice as in VwFiscalItem. Because I.NatOper is a grouping
            ' column, each distinct item value forms its own row.
            strSQL += " NatOper ="
            strSQL += " case "
            strSQL += " when I.NatOper <> 0 then I.NatOper "
            strSQL += " else D.NATOPER "
            strSQL += " end,"
            strSQL += " D.TPMOV, "
            strSQL += " I.Percicms, "
            strSQL += " I.sittrib, "
            strSQL += " D.TipoFc,"
            strSQL += " D.CodFc, "
            strSQL += " D.OBS,"
            strSQL += " D.Status,"
            strSQL += " D.DtEmDoc,"
            ' A blank DtEsDoc falls back to the issue date.
            strSQL += " DtEsDoc = "
            strSQL += " case "
            strSQL += " when rtrim(ltrim(D.DtEsDoc)) = '' then D.DtEmDoc"
            ' A NULL DtEsDoc is not replaced. The blank test is unknown for NULL, so the ELSE
            ' returns NULL.
            strSQL += " else D.DtEsDoc"
            strSQL += " end,"
            ' Counts the document's TBDUP rows, leaving out SITDUP 13 and rows whose due date
            ' equals the issue date; no rows gives 0.
            strSQL += " isnull("
            strSQL += " (select COUNT(C.accdoc) from TBDUP C  where C.EMPRESA = d.EMPRESA "
            strSQL += " and C.ACCDOC = d.SEQ "
            strSQL += " and C.SITDUP <> 13 "
            strSQL += " and C.DTVENCTO <> C.DTEMISS),0) as QtdDup,"
            strSQL += " D.ResFrete,"
            strSQL += " D.CodCidade,"
            strSQL += " D.UF,"
            strSQL += " D.CODTRANSP,"
            strSQL += " T.QtdVol,"
            strSQL += " T.EspVol,"
            strSQL += " T.PesoBruto,"
            strSQL += " T.PesoLiquido,"
            strSQL += " T.PlacaVE,"
            ' QtdItem counts the items in this group, not in the whole document. For example,
            ' three items at 18 percent and one at 12 give rows with 3 and 1.
            strSQL += " count(I.SEQ) as QtdItem,"
            ' Total = items + IPI + additions + extra costs + freight + insurance - all three
            ' discounts. Example: 100 + 10 + 0 + 5 + 0 + 0 - 15 = 100.
            strSQL += " sum(I.Valtotal) + sum(I.ValIpi)+ sum(I.ValAcresc + I.ValDespAcess) + sum(I.ValFrete) + sum(I.ValSeguro) - sum(I.ValDesc + I.ValDescConv + I.ValDescZona) as valTotal,"
            ' Valprod sums the item totals alone, before IPI, additions, freight, insurance and
            ' discounts.
            strSQL += " sum(I.Valtotal) as Valprod,"
            strSQL += " sum(I.BaseIcms) as BaseIcms,"
            strSQL += " sum(I.valIcms) as ValIcms,"
            ' For example, two items with BaseIPI 50 each and ValIPI 0 each give 0. If one of them
            ' carries ValIPI 5, the summed base of 100 is kept.
            strSQL += " BaseIPI = case when sum(I.BaseIPI) > 0 and sum(I.ValIPI) = 0 then 0 else sum(I.BaseIPI) end,"
            strSQL += " sum(I.ValIpi) as ValIpi,"
            strSQL += " sum(I.BaseIcmss) as BaseIcmsS,"
            strSQL += " sum(I.valIcmss) as ValIcmsS,"
            strSQL += " sum(I.ValDesc + I.ValDescConv + I.ValDescZona) as ValDescontos,"
            ' DescontoPeDeNota is the document's own VALDESC. It repeats on every group row of
            ' that document and is not subtracted in valTotal, which uses only the item discounts.
            strSQL += " D.VALDESC as DescontoPeDeNota,"
            strSQL += " sum(I.ValAcresc + I.ValDespAcess) as ValAcrescimos,"
            strSQL += " sum(I.ValFrete) as ValFrete,"
            strSQL += " sum(I.ValSeguro) as ValSeguro,"
            ' I.NatOper can appear outside an aggregate here because it is a grouping column. The
            ' rule matches VwFiscalItem but applies to group sums; for example, totals of 300 and
            ' bases of 200 give 100.
            strSQL += " valIsentoICMS = case when sum(I.Valtotal - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then sum(I.Valtotal - I.BASEICMS) else 0 end,"
            strSQL += " valIsentoIPI = case when SUM(I.BaseIPI) > 0 and SUM(I.valipi) = 0 then sum(I.Baseipi) when sum(I.Valtotal - I.BaseIPI) > 0 and D.TIPOFC <> 2 then sum(I.Valtotal - I.BaseIPI) else 0 end,"
            strSQL += " sum(I.valdesczona) as valdesczona,"
            strSQL += " sum(I.VALDESCCONV) as VALDESCCONV,"
            strSQL += " sum(I.ValorRedCred) as ValorRedCred,  "
            ' The TBDOCNF retention values are grouping columns, so isnull turns their absence
            ' into 0 for documents without a TBDOCNF row.
            strSQL += " isnull(N.ValRetPis,0) as ValRetPis,"
            strSQL += " isnull(N.PerRetPis,0) as PerRetPis,"
            strSQL += " isnull(N.ValRetCSLL,0) as ValRetCSLL,"
            strSQL += " isnull(N.PerRetCSLL,0) as PerRetCSLL,"
            strSQL += " isnull(N.ValRetCofins,0) as ValRetCofins, "
            strSQL += " isnull(N.PerRetCofins,0) as PerRetCofins, "
            strSQL += " isnull(N.ValRetIR,0) as ValRetIR, "
            strSQL += " isnull(N.PerRetIR,0) as PerRetIR, "
            strSQL += " isnull(N.ValRetINSS,0) as ValRetINSS, "
            strSQL += " isnull(N.PerRetINSS,0) as PerRetINSS,"
            strSQL += " isnull(N.ValRetISS,0) as ValRetISS, "
            strSQL += " isnull(N.PerRetISS,0) as PerRetISS, "
            strSQL += " isnull(N.BaseISS,0) as BaseISS, "
            strSQL += " isnull(N.ValISS,0) as ValISS, "
            ' ImpImposto, ImpPis and ImpCofins come straight from TBDOC and repeat on each group
            ' row of the document.
            strSQL += " isnull(D.impImposto,0) as ImpImposto,"
            strSQL += " isnull(D.ImpPis,0) as ImpPis, "
            strSQL += " isnull(D.ImpCofins,0) as ImpCofins,"
            ' Summed from VwFiscalItem over the same Empresa and Seq and the same PERCICMS,
            ' NatOper and SitTrib as this group's row.
            strSQL += " (select sum(i2.ValDifAliquota) from VwFiscalItem i2 where i2.Empresa = D.EMPRESA and i2.Seq = D.SEQ and i2.PERCICMS = I.PERCICMS and i2.NatOper = I.NatOper and i2.SitTrib = I.SITTRIB) as ValDifAliquota,"
            strSQL += " (select sum(i2.isentivoFiscal) from VwFiscalItem i2 where i2.Empresa = D.EMPRESA and i2.Seq = D.SEQ and i2.PERCICMS = I.PERCICMS and i2.NatOper = I.NatOper and i2.SitTrib = I.SITTRIB) as isentivoFiscal,"
            ' RESFRETE 0 gives 'CIF'; any other value gives 'FOB'.
            strSQL += " TipoFrete = case when D.RESFRETE = 0 then 'CIF' else  'FOB' end,"
            ' HoraNf is the document's hratDoc, which is listed in the grouping so it can be
            ' selected unaggregated.
            strSQL += " HoraNf = D.hratDoc"
            strSQL += " from"
            strSQL += " TBDOC D left join TBDOCNF N on (N.empresa = D.empresa and N.seq = D.seq and N.NumNF = D.numnf)"
            strSQL += " left join TBDOCNE E on (E.EMPRESA = D.EMPRESA and E.SEQ = D.SEQ and E.NumNF = D.numnf)  "
            ' TBDOCIT is an inner join, so a document without items yields no row.
            strSQL += " inner join TBDOCIT I on (I.Empresa = D.Empresa and I.Seq = D.Seq)"
            ' Here T is TBDOCVE, not TBPNF as in VwFiscalItem; the TBPNF conditions below use
            ' alias P.
            strSQL += " left join TBDOCVE T on (T.Empresa = D.Empresa and T.Seq = D.Seq and T.NumNF = D.numnf)"
            strSQL += " inner join TBPNF P on (P.Empresa = D.Empresa and P.codigo = D.tpmov)"
            strSQL += " where"
            ' These filters match VwFiscalItem's, except that the note number is tested on TBDOC
            ' here and on the item there.
            strSQL += " D.Seq > 0"
            strSQL += " and D.Status not in ('0','3','6','9') "
            strSQL += " and D.Numnf <> ''"
            strSQL += " and D.Numnf <> '0'"
            strSQL += " and D.DtEmDoc >= '20090101'"
            strSQL += " and P.NFEmiss <> ''"
            strSQL += " and P.NFEmiss <> '0'"
            strSQL += " and P.Tipodoc = 1"
            ' The grouping includes the item's NatOper, Percicms and sittrib, so a document yields
            ' one row per distinct combination of those, not one row per document. For example, a
            ' note with items at 18 and at 12 percent ICMS gives two rows, each summing only its
            ' own items.
            strSQL += " group by"
            strSQL += " D.Empresa, "
            strSQL += " D.seq, "
            strSQL += " I.numnf,"
            strSQL += " D.Serienf,"
            strSQL += " P.NFEmiss,"
            strSQL += " P.FlgES,"
            strSQL += " E.numnfe,"
            strSQL += " P.TpSerCom,"
            strSQL += " D.TPMOV, "
            strSQL += " I.NatOper,"
            strSQL += " D.NATOPER,"
            strSQL += " I.Percicms, "
            strSQL += " I.sittrib,"
            strSQL += " D.TipoFc, "
            strSQL += " D.CodFc, "
            strSQL += " D.OBS,"
            strSQL += " D.Status,"
            strSQL += " D.DtEmDoc,"
            strSQL += " D.DtEsDoc,"
            strSQL += " D.ResFrete,"
            strSQL += " D.CodCidade,"
            strSQL += " D.UF,"
            strSQL += " D.CODTRANSP,"
            strSQL += " T.QtdVol,"
            strSQL += " T.EspVol,"
            strSQL += " T.PesoBruto,"
            strSQL += " T.PesoLiquido,"
            strSQL += " T.PlacaVE,"
            strSQL += " N.ValRetPis,"
            strSQL += " N.PerRetPis,"
            strSQL += " N.ValRetCSLL,"
            strSQL += " N.PerRetCSLL, "
            strSQL += " N.ValRetCofins,"
            strSQL += " N.PerRetCofins,"
            strSQL += " N.ValRetIR,"
            strSQL += " N.PerRetIR,"
            strSQL += " N.ValRetINSS,"
            strSQL += " N.PerRetINSS,"
            strSQL += " N.ValRetISS,"
            strSQL += " N.PerRetISS,"
            strSQL += " N.BaseISS,"
            strSQL += " N.ValISS,"
            strSQL += " N.PerRetIR,"
            strSQL += " N.ValRetIR,"
            strSQL += " D.impimposto,"
            strSQL += " D.impPis,"
            strSQL += " D.impcofins,"
            strSQL += " D.valdesc,"
            strSQL += " P.TipoEmissao,"
            strSQL += " D.RESFRETE,"
            ' The GROUP BY lists every column that is selected outside an aggregate, including
            ' those wrapped in isnull or CASE and those used by the correlated subqueries, as SQL
            ' Server requires.
            strSQL += " D.hratDoc"

            objRepositorio.sbExecutar(strSQL)

            'VSprint VWMULTIPLOESTOQUE
            strSQL = " IF EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'[DBO].[VWMULTIPLOESTOQUE]') AND OBJECTPROPERTY(ID, N'ISVIEW') = 1)"
            strSQL += "  DROP VIEW [DBO].[VWMULTIPLOESTOQUE]"

            objRepositorio.sbExecutar(strSQL)

            ' The view places each TBMATEQ entry with its TBMAT stock data beside location
            ' quantities, built from two SELECTs joined by UNION ALL. Both halves must keep the
            ' same column count and order.
            strSQL = " CREATE VIEW DBO.VWMULTIPLOESTOQUE AS"
            strSQL += " SELECT"
            ' The first 30 columns come from TBMATEQ (EQ) and TBMAT (MAT). The last four add the
            ' location's description, its quantity, EQ.TIPO and the location ID.
            strSQL += "     EQ.EMPRESA, EQ.CODITEM, EQ.DSCITEM, EQ.GRPITEM, EQ.GRPITEM2, EQ.GRPITEM3, EQ.GRPITEM4,"
            strSQL += "     EQ.DISPON, EQ.SITTRIB, EQ.PERCOMIS, EQ.PERDESC, EQ.ULTCFORN, EQ.RAZFORNEC, EQ.CODEQUIV,"
            strSQL += "     EQ.UNDITEM, EQ.QTDUND, EQ.VALOR, EQ.PRCPROM, EQ.DTIPROM, EQ.DTFPROM, MAT.QTDITATU, MAT.QTDITBLOQ,"
            strSQL += "     MAT.EMBAL, MAT.ULTCVALOR, EQ.CODREF, MAT.CUSTMED, MAT.PRCITEM4, EQ.MENSAGEM, MAT.QTDITDAN, MAT.IPI"
            strSQL += "     , LOC2.DESCRICAO, ISNULL(LM.QUANTIDADE,0) AS 'QUANTIDADE'"
            strSQL += "     , EQ.TIPO, LOC2.ID"
            strSQL += " FROM TBMATEQ AS EQ"
            ' This is an inner join, so a TBMATEQ row appears only when TBMAT has a row with the
            ' same EMPRESA and CODITEM.
            strSQL += "     INNER JOIN TBMAT AS MAT ON EQ.EMPRESA = MAT.EMPRESA AND EQ.CODITEM = MAT.CODITEM"
            ' ON 1 = 1 pairs every TBMATEQ/TBMAT row with every SATBEST_LOCALIDADE row.
            ' SATBEST_LOCALIDADE has no company column, so locations of every stock appear.
            ' QUANTIDADE is 0 where no 'MAT' row exists for that item and location. Example: 3
            ' items and 4 locations give 12 rows in this half.
            strSQL += "     LEFT JOIN SATBEST_LOCALIDADE AS LOC2 ON 1 = 1"
            ' LM matches 'MAT' rows by item code and by the location in the current pairing. The
            ' unique index on (IDLOCALIDADE, CODIGO, TIPO) lets at most one row match, so this
            ' join does not multiply the pairing.
            strSQL += "     LEFT JOIN SATBEST_LOCALIDADE_MATERIAL AS LM ON LM.TIPO = 'MAT' AND LM.CODIGO = MAT.CodItem AND LOC2.ID = LM.IDLOCALIDADE"
            strSQL += "     LEFT JOIN SATBEST_LOCALIDADE LOC ON LOC.ID = LM.IDLOCALIDADE"
            strSQL += "      "
            ' UNION ALL keeps every row of both halves with no duplicate removal.
            strSQL += " UNION ALL"
            strSQL += " SELECT"
            strSQL += "     EQ.EMPRESA, EQ.CODITEM, EQ.DSCITEM, EQ.GRPITEM, EQ.GRPITEM2, EQ.GRPITEM3, EQ.GRPITEM4,"
            strSQL += "     EQ.DISPON, EQ.SITTRIB, EQ.PERCOMIS, EQ.PERDESC, EQ.ULTCFORN, EQ.RAZFORNEC, EQ.CODEQUIV,"
            strSQL += "     EQ.UNDITEM, EQ.QTDUND, EQ.VALOR, EQ.PRCPROM, EQ.DTIPROM, EQ.DTFPROM, MAT.QTDITATU, MAT.QTDITBLOQ,"
            strSQL += "     MAT.EMBAL, MAT.ULTCVALOR, EQ.CODREF, MAT.CUSTMED, MAT.PRCITEM4, EQ.MENSAGEM, MAT.QTDITDAN, MAT.IPI"
            strSQL += "     , LOC2.DESCRICAO, ISNULL(LM.QUANTIDADE,0) AS 'QUANTIDADE'"
            strSQL += "     , EQ.TIPO, LOC2.ID"
            strSQL += " FROM TBMATEQ AS EQ"
            strSQL += "     INNER JOIN TBMAT AS MAT ON EQ.EMPRESA = MAT.EMPRESA AND EQ.CODITEM = MAT.CODITEM"
            strSQL += "     LEFT JOIN SATBEST_LOCALIDADE AS LOC2 ON 1 = 1"
            ' Being an inner join, this limits the second half to locations holding at least one
            ' 'LOTE' row.
            strSQL += "     INNER JOIN SATBEST_LOCALIDADE_MATERIAL AS LM ON LM.TIPO = 'LOTE' AND LOC2.ID = LM.IDLOCALIDADE"
            strSQL += "     LEFT JOIN SATBGLD_MATLOTE AS LOTE ON LOTE.CODITEM = MAT.CodItem AND LM.CODIGO = LOTE.ID"
            strSQL += "     LEFT JOIN SATBEST_LOCALIDADE LOC ON LOC.ID = LM.IDLOCALIDADE"

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Views.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty override: calling it sends nothing to the database.
    ''' </summary>
    Protected Overrides Sub sbExecutarUpdates()
    End Sub

    ''' <summary>
    ''' Seeds two SATBGLO_HDR keys and one tbibge row. Each insert checks for its row first, so a
    ''' re-run adds nothing, and the first failure is logged and skips the rest.
    ''' </summary>
    Protected Overrides Sub sbExecutarInserts()
        Try
            Dim strSQL As String

            'VSPRINT CADASTRO DE PRODUCAO
            strSQL = " If not Exists(select * from SATBGLO_HDR Where Chave = 'PRODUCAOLOTE')"
            ' The guard tests Chave alone, so a PRODUCAOLOTE row for any company or group skips
            ' the insert. The unique index on GRPEMPRESA, EMPRESA and CHAVE also rejects a second
            ' 0, 0 row.
            strSQL += " Begin"
            ' Positional insert: values follow the column order GRPEMPRESA, EMPRESA, CHAVE, SEQ,
            ' STATUS, and SEQ is stored as '0'.
            strSQL += " insert into SATBGLO_HDR values (0,0,'PRODUCAOLOTE',0,0)"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' PRODUCAOETIQUETA gets the same guard and the same positional values as PRODUCAOLOTE.
            strSQL = " If not Exists(select * from SATBGLO_HDR Where Chave = 'PRODUCAOETIQUETA')"
            strSQL += " Begin"
            strSQL += " insert into SATBGLO_HDR values (0,0,'PRODUCAOETIQUETA',0,0)"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)

            ' Positional insert, so the values must follow tbibge's column order. Guarded by
            ' CodCidade, so it goes in once.
            strSQL = "if not exists (Select * from tbibge where CodCidade = 3585)"
            strSQL += " Begin"
            strSQL += "     insert into tbibge values(3302858, '26570000', 'Mesquita', 'RJ', 3585, '1116')"
            strSQL += " End"
            objRepositorio.sbExecutar(strSQL)


        Catch ex As Exception
            sbGravaLog("Erro ao executar Inserts.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every trigger is dropped by name and recreated, so each run installs the body below.
    ''' Triggers on TBPLAVC, TBCLICB, TBCLITP, TBTRXTP and TBTRL keep no status of their own;
    ''' instead they mark the matching parent row PENDENTE.
    ''' </summary>
    Protected Overrides Sub sbExecutarTriggers()
        Try
            Dim strSQL As String

            'VSPRINT TBCUPAF Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCUPAFVertisCalces' and T.type = 'TR') drop Trigger TRG_TBCUPAFVertisCalces"

            ' CREATE TRIGGER must be the first statement in its batch, so the drop goes in a
            ' separate call. Dropping first lets the CREATE run without its own existence test.
            objRepositorio.sbExecutar(strSQL)
            ' The status triggers below share one pattern. New status values are read from
            ' inserted, and the "before" values start equal to them. On an insert deleted is
            ' empty, so the values stay equal and every insert marks the row PENDENTE for both
            ' systems. On an update the row is marked only when neither status column changed. An
            ' update that writes a status itself, such as setting PROCESSADO, is left alone, while
            ' any other edit sends the row back to PENDENTE.
            strSQL = " Create Trigger TRG_TBCUPAFVertisCalces on TBCUPAF"
            ' AFTER UPDATE, INSERT fires once per statement, after the rows are written. A DELETE
            ' does not fire it.
            strSQL += "  After Update, insert as "
            ' The status variables are varchar(20), wider than the varchar(10) status columns, so
            ' every stored value fits without change.
            strSQL += "  Declare @Empresa int, @NumPDV smallint, @DataAbert Varchar(8), @NumCupom int, @StatusAntVertis varchar(20), @StatusPosVertis varchar(20),  @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @NumPDV = NumPDV,  @DataAbert = DataAbert, @NumCupom = NumCupom, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            ' deleted has rows only for an update. On an insert this test fails, and the before
            ' statuses keep the new values copied into them just above.
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            ' A NULL old status counts as unchanged. A row that predates the status columns is
            ' marked PENDENTE on its first update, even if that update wrote a status.
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) And (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            ' Whether this update fires the same trigger again depends on the database
            ' RECURSIVE_TRIGGERS option.
            strSQL += "  update TBCUPAF set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and NumPDV = @NumPDV and DataAbert = @DataAbert and NumCupom = @NumCupom"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBREDUCAOZ Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBREDUCAOZCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBREDUCAOZCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBREDUCAOZCalcesVertis on TBREDUCAOZ"
            strSQL += "  After Update, insert as "
            ' @Situacao is declared as char with no length, which SQL Server treats as char(1). It
            ' carries one character into the key match of the update below.
            strSQL += "  Declare @Empresa int, @NumPdv int, @DataMovimento varchar(8), @Situacao char, @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @NumPdv = NumPDV, @DataMovimento = DataMovimento, @Situacao = Situacao, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            ' For example, an update moves StatusCalces from PENDENTE to PROCESSADO and leaves
            ' StatusVertis at PENDENTE. The Calces side is unequal, so the AND fails and neither
            ' column is reset: a change to either status column spares both.
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBREDUCAOZ set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and NumPDV = @NumPdv and DataMovimento = @DataMovimento and Situacao = @Situacao "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBMATEX alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = "if exists (select * from sysobjects T  where T.name = 'TRG_TBMATEXCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBMATEXCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBMATEXCalcesVertis on TBMATEX"
            strSQL += "  After Update, insert as "
            ' TBMATEX rows are identified by Empresa, CodItem, CodEquiv and Tipo, the four values
            ' that the update below matches.
            strSQL += "  Declare @Empresa int, @CodItem varchar(20), @CodEquiv varchar(20), @Tipo smallint, @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodItem = Coditem, @CodEquiv = CodEquiv, @Tipo = Tipo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis"
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces"
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            ' An update that sets a status to NULL counts as a change. New NULL against an old
            ' non-NULL value is unknown rather than equal, and the old value is not NULL, so no
            ' reset follows.
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) "
            strSQL += "  Begin"
            strSQL += "  update TBMATEX set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Coditem = @CodItem and CodEquiv = @CodEquiv and Tipo = @Tipo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBGRPES alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBGRPESCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBGRPESCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBGRPESCalcesVertis on TBGRPES"
            strSQL += "  After Update, insert as "
            ' TBGRPES rows are keyed here by Empresa, a two-character Codigo and Tipo.
            strSQL += "  Declare @Empresa int, @Codigo varchar(2), @Tipo Smallint, @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @Tipo = Tipo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces"
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBGRPES set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo and Tipo = @Tipo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBICM alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBICMCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBICMCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "  Create Trigger TRG_TBICMCalcesVertis on TBICM"
            strSQL += "  After Update, insert as "
            ' TBICM rows are matched on Empresa and a two-character Codigo.
            strSQL += "  Declare @Empresa int, @Codigo varchar(2), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBICM set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBPLA alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBPLACalcesVertis' and T.type = 'TR') drop Trigger TRG_TBPLACalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBPLACalcesVertis on TBPLA"
            strSQL += "  After Update, insert as "
            ' TBPLA rows are matched on Empresa and a Codigo of up to 20 characters. TBPLAVC below
            ' flags TBPLA rows through the same pair.
            strSQL += "  Declare @Empresa int, @Codigo varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBPLA set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBPLAVC alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBPLAVCCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBPLAVCCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            ' A change in TBPLAVC flags the TBPLA row with the same Empresa and Codigo.
            strSQL = " Create Trigger TRG_TBPLAVCCalcesVertis on TBPLAVC"
            strSQL += "  After Update, insert as "
            ' This trigger has no status columns of its own to compare, so every insert or update
            ' on TBPLAVC flags the parent, whatever changed.
            strSQL += "  Declare @Empresa int, @Codigo varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo from inserted "
            strSQL += "  If exists (select * from TBPLA Where Empresa = @Empresa and Codigo = @Codigo)"
            strSQL += "  Begin"
            ' When nested triggers are enabled, this update fires TRG_TBPLACalcesVertis. There the
            ' statuses differ unless they were already PENDENTE, so that trigger adds at most a
            ' rewrite of the same values.
            strSQL += "  update TBPLA set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBPNF Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBPNFCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBPNFCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBPNFCalcesVertis on TBPNF"
            strSQL += "  After Update, insert as "
            ' Codigo is read into a smallint here. VwFiscalItem and VWFiscalNota reach the same
            ' TBPNF rows through TBDOC.TPMOV.
            strSQL += "  Declare @Empresa int, @Codigo smallint, @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces  "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBPNF set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBCRE Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCREVertis' and T.type = 'TR') drop Trigger TRG_TBCREVertis"
            objRepositorio.sbExecutar(strSQL)

            ' TBCRE tracks Vertis only. When the row carries a nonzero Seq, the TBDOC row with
            ' that Seq is also flagged PENDENTE for Calces. A NULL Seq is read as 0, which skips
            ' that step.
            strSQL = " Create Trigger TRG_TBCREVertis on TBCRE"
            strSQL += "  After Update, insert as "
            ' TBCRE installments are identified by Empresa, TipoPed, NumPed and NumParc. The
            ' single pair of status variables tracks StatusVertis only.
            strSQL += "  Declare @Empresa int, @TipoPed varchar(1), @NumPed int, @NumParc smallint, @Seq as int, @StatusAnt varchar(20), @StatusPos varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @TipoPed = TipoPed, @NumPed = NumPed, @NumParc = NumParc,  @StatusPos = StatusVertis, @Seq = isnull(Seq, 0)  from inserted "
            strSQL += "  Set @StatusAnt = @StatusPos "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAnt = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF @StatusAnt = @StatusPos or @StatusAnt is null"
            strSQL += "  Begin"
            ' For example, an edit to an installment whose StatusVertis stays PROCESSADO resets it
            ' to PENDENTE. If the installment has Seq 57, the TBDOC row with Seq 57 in the same
            ' company then gets StatusCalces PENDENTE.
            strSQL += "  update TBCRE set StatusVertis = 'PENDENTE' where Empresa = @Empresa and TipoPed = @TipoPed and NumPed = @NumPed and NumParc = @NumParc"
            strSQL += "  If @Seq <> 0"
            strSQL += "  Begin "
            strSQL += "  update TBDOC set StatusCalces = 'PENDENTE' where Empresa = @Empresa and Seq = @Seq"
            strSQL += "  End"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            ' This TBDOC trigger is dropped and not recreated; the TBCRE trigger above still sets
            ' TBDOC.StatusCalces.
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBDOCCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBDOCCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            ' TBUND follows the combined two-status pattern, keyed by Empresa and a two-character
            ' Codigo.
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBUNDCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBUNDCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBUNDCalcesVertis on TBUND"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @Codigo varchar(2), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces  "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBUND set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBCLI Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCLICalcesVertis' and T.type = 'TR') drop Trigger TRG_TBCLICalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            ' TBCLI rows are flagged by Empresa and CodCliente. TBCLICB and TBCLITP below also
            ' flag TBCLI through the same pair.
            strSQL = " Create Trigger TRG_TBCLICalcesVertis on TBCLI"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @CodCliente int, @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodCliente = CodCliente, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "   Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "   update TBCLI set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and CodCliente = @CodCliente"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBCLICB Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCLICBVertisCalces' and T.type = 'TR') drop Trigger TRG_TBCLICBVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            ' As with TBPLAVC, any insert or update here flags the matching TBCLI row. When nested
            ' triggers are on, that TBCLI update in turn fires TRG_TBCLICalcesVertis.
            strSQL = " Create Trigger TRG_TBCLICBVertisCalces on TBCLICB"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @CodCliente varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodCliente = CodCliente from inserted "
            strSQL += "  If exists (select * from TBCLI Where Empresa = @Empresa and CodCliente = @CodCliente)"
            strSQL += "  Begin"
            strSQL += "   update TBCLI set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and CodCliente = @CodCliente "
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)


            'VSPRINT TBCLITP Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCLITPVertisCalces' and T.type = 'TR') drop Trigger TRG_TBCLITPVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            ' TBCLITP flags its parent in the same way as TBCLICB, through Empresa and CodCliente.
            strSQL = " Create Trigger TRG_TBCLITPVertisCalces on TBCLITP"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @CodCliente varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodCliente = CodCliente from inserted "
            strSQL += "  If exists (select * from TBCLI Where Empresa = @Empresa and CodCliente = @CodCliente)"
            strSQL += "  Begin"
            strSQL += "   update TBCLI set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and CodCliente = @CodCliente "
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBFOR Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBFORCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBFORCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            ' Supplier rows follow the TBCLI pattern, keyed by Empresa and CodForn.
            strSQL = " Create Trigger TRG_TBFORCalcesVertis on TBFOR"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @CodForn int, @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodForn = CodForn, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "   Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "   update TBFOR set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and CodForn = @CodForn"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBMAT Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBMATVertisCalces' and T.type = 'TR') drop Trigger TRG_TBMATVertisCalces"
            ' The TBMAT and TBMATEQ triggers are dropped here with no replacement.
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBMATEQ Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBMATEQVertisCalces' and T.type = 'TR') drop Trigger TRG_TBMATEQVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBTRX Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBTRXVertis' and T.type = 'TR') drop Trigger TRG_TBTRXVertis"
            ' The Vertis-only trigger is removed before the combined one is created, so the table
            ' does not carry both.
            objRepositorio.sbExecutar(strSQL)

            ' The combined trigger is dropped by its own name before it is created, so a re-run
            ' does not collide with the trigger made on the previous run.
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBTRXVertisCalces' and T.type = 'TR') drop Trigger TRG_TBTRXVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBTRXVertisCalces on TBTRX"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @Codigo varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis"
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces"
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) And (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            ' TBTRX rows are flagged by Empresa and Codigo. TBTRXTP and TBTRL below reach the same
            ' rows through their own link columns.
            strSQL += "  update TBTRX set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)


            'VSPRINT TBTRXTP Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBTRXTPVertis' and T.type = 'TR') drop Trigger TRG_TBTRXTPVertis"
            ' Both the Vertis-only trigger name and the combined name are dropped, so TBTRXTP ends
            ' up with only the trigger created next.
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBTRXTPVertisCalces' and T.type = 'TR') drop Trigger TRG_TBTRXTPVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBTRXTPVertisCalces on TBTRXTP"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @Codigo varchar(20)"
            ' TBTRXTP links to TBTRX through its CodTrx column.
            strSQL += "  Select @Empresa = Empresa, @Codigo = CodTrx from inserted "
            strSQL += "  If exists (select * from TBTRX Where Empresa = @Empresa and Codigo = @Codigo)"
            strSQL += "  Begin"
            strSQL += "  update TBTRX set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBTRL Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBTRLVertis' and T.type = 'TR') drop Trigger TRG_TBTRLVertis"
            ' TBTRL gets the same two-name cleanup before its combined trigger is created.
            objRepositorio.sbExecutar(strSQL)

            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBTRLVertisCalces' and T.type = 'TR') drop Trigger TRG_TBTRLVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBTRLVertisCalces on TBTRL"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @Codigo varchar(20)"
            ' TBTRL links to TBTRX through its TRC column.
            strSQL += "  Select @Empresa = Empresa, @Codigo = TRC from inserted "
            strSQL += "  If exists (select * from TBTRX Where Empresa = @Empresa and Codigo = @Codigo)"
            strSQL += "  Begin"
            strSQL += "  update TBTRX set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo "
            strSQL += "  end"
            objRepositorio.sbExecutar(strSQL)


            'VSPRINT TBGRP Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBGRPCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBGRPCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            ' TBGRP rows are identified by Empresa, Codigo and Tipo, as in TBGRPES.
            strSQL = " Create Trigger TRG_TBGRPCalcesVertis on TBGRP"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @Codigo varchar(2), @Tipo Smallint, @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Codigo = Codigo, @Tipo = Tipo,  @StatusPosVertis = StatusVertis  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces"
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBGRP set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Codigo = @Codigo and Tipo = @Tipo"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBPDV Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBPDVVertisCalces' and T.type = 'TR') drop Trigger TRG_TBPDVVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            ' TBPDV rows are keyed by Empresa and NumPDV.
            strSQL = " Create Trigger TRG_TBPDVVertisCalces on TBPDV"
            strSQL += "  After Update, insert as "
            strSQL += "  Declare @Empresa int, @NumPDV smallint, @StatusAntVertis varchar(20), @StatusPosVertis varchar(20),  @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @NumPDV = NumPDV, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) And (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBPDV set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and NumPDV = @NumPDV"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)


            'VSPRINT TBCXA Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCXACalcesVertis' and T.type = 'TR') drop Trigger TRG_TBCXACalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBCXACalcesVertis on TBCXA"
            strSQL += "  After Update, insert as "
            ' TBCXA needs five values to find the row: Empresa, NumPDV, DataAbert, NumTrans and
            ' SeqTrans, all read from inserted.
            strSQL += "  Declare @Empresa int, @NumPdv int, @DataAbert varchar(8), @NumTrans int, @SeqTrans smallint, @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @NumPdv = NumPDV, @DataAbert = DataAbert, @NumTrans = NumTrans, @SeqTrans = SeqTrans, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBCXA set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and NumPDV = @NumPdv and DataAbert = @DataAbert and NumTrans = @NumTrans and SeqTrans = @SeqTrans "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)


            'VSPRINT TBSTS Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBSTSVertisCalces' and T.type = 'TR') drop Trigger TRG_TBSTSVertisCalces"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBSTSVertisCalces on TBSTS"
            strSQL += "  After Update, insert as "
            ' TBSTS rows are found by six values, ending with Data and Hora, all read from
            ' inserted.
            strSQL += "  Declare @Empresa int, @Projeto varchar(15), @Transacao Varchar(4), @Operador varchar(15), @Data varchar(8), @Hora varchar(6),  @StatusAntVertis varchar(20), @StatusPosVertis varchar(20),  @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Projeto = Projeto, @Transacao = Transacao, @Operador = Operador, @Data = Data, @Hora = Hora, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) And (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBSTS set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and Projeto = @Projeto and Transacao = @Transacao and Operador = @Operador and Data = @Data and Hora = @Hora"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBVEN Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBVENCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBVENCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBVENCalcesVertis on TBVEN"
            strSQL += "  After Update, insert as "
            ' TBVEN rows are keyed by Empresa and CodVend.
            strSQL += "  Declare @Empresa int, @CodVend int, @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodVend = CodVend, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBVEN set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and CodVend = @CodVend"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBMATTP Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBMATTPCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBMATTPCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBMATTPCalcesVertis on TBMATTP"
            strSQL += "  After Update, insert as "
            ' TBMATTP rows are keyed by Empresa and Tipo.
            strSQL += "  Declare @Empresa int, @Tipo smallint, @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @Tipo = Tipo, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces  "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBMATTP set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Tipo = @Tipo "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBMATESTEMP Trigger para alterar status de transmissao (Vertis/Calces) dos registros atualizados ou inclusos
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBMATESTEMPCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBMATESTEMPCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBMATESTEMPCalcesVertis on TBMATESTEMP"
            strSQL += "  After Update, insert as "
            ' TBMATESTEMP rows are keyed by Empresa and CodItem. When the name matches the
            ' TbMatEstEmp table from the creation step, this is the pair that ITbMatEstEmp1 keeps
            ' unique.
            strSQL += "  Declare @Empresa int, @CodItem varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodItem = coditem, @StatusPosVertis = StatusVertis, @StatusPosCalces = StatusCalces  from inserted "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces  "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntVertis = StatusVertis, @StatusAntCalces = StatusCalces  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null) and (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null)"
            strSQL += "  Begin"
            strSQL += "  update TBMATESTEMP set StatusVertis = 'PENDENTE', StatusCalces = 'PENDENTE' where Empresa = @Empresa and Coditem = @Coditem"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBSEG
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBSEGCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBSEGCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBSEGCalcesVertis on TBSEG"
            strSQL += "  After Update, insert as "
            ' TBSEG rows are keyed by Empresa and CodUsr. An update that writes '' into a status
            ' counts as a change, just as any other new value does.
            strSQL += "  Declare @Empresa int, @CodUsr Varchar(15), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CodUsr = CodUsr, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBSEG set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and CodUsr = @CodUsr "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBCLS
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBCLSCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBCLSCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBCLSCalcesVertis on TBCLS"
            strSQL += "  After Update, insert as "
            ' TBCLS rows are keyed by Empresa and a one-character CODCLS.
            strSQL += "  Declare @Empresa int, @CODCLS Varchar(1), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @CODCLS = CODCLS, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBCLS set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and CODCLS = @CODCLS "
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

            'VSPRINT TBAPM
            strSQL = " if exists (select * from sysobjects T  where T.name = 'TRG_TBAPMCalcesVertis' and T.type = 'TR') drop Trigger TRG_TBAPMCalcesVertis"
            objRepositorio.sbExecutar(strSQL)

            strSQL = " Create Trigger TRG_TBAPMCalcesVertis on TBAPM"
            strSQL += "  After Update, insert as "
            ' TBAPM rows are keyed by Empresa, PROJETO and CODAPM, the columns of its unique index
            ' itbapm1.
            strSQL += "  Declare @Empresa int, @PROJETO Varchar(15), @CODAPM Varchar(20), @StatusAntCalces varchar(20), @StatusPosCalces varchar(20), @StatusAntVertis varchar(20), @StatusPosVertis varchar(20)"
            strSQL += "  Select @Empresa = Empresa, @PROJETO = PROJETO, @CODAPM = CODAPM, @StatusPosCalces = StatusCalces, @StatusPosVertis = StatusVertis from inserted "
            strSQL += "  Set @StatusAntCalces = @StatusPosCalces "
            strSQL += "  Set @StatusAntVertis = @StatusPosVertis "
            strSQL += "  If exists (select * from deleted)"
            strSQL += "  Begin"
            strSQL += "  Select @StatusAntCalces = StatusCalces, @StatusAntVertis = StatusVertis  from deleted "
            strSQL += "  end"
            strSQL += "  IF (@StatusAntCalces = @StatusPosCalces or @StatusAntCalces is null) and (@StatusAntVertis = @StatusPosVertis or @StatusAntVertis is null)"
            strSQL += "  Begin"
            strSQL += "  update TBAPM set StatusCalces = 'PENDENTE', StatusVertis = 'PENDENTE' where Empresa = @Empresa and PROJETO = @PROJETO and CODAPM = @CODAPM"
            strSQL += "  End"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            ' Like every step in this class, the exception is logged with a step-specific message
            ' and not rethrown.
            sbGravaLog("Erro ao executar Triggers.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty override: calling it sends nothing to the database.
    ''' </summary>
    Protected Overrides Sub sbExecutarRegistro()
    End Sub


    ''' <summary>
    ''' Builds a separate repPririLio and hands it to sbExecutarArquivos. Any exception is logged
    ''' with sbGravaLog instead of propagating to the caller.
    ''' </summary>
    Protected Overrides Sub sbExecutarAssincrono()
        Try
            ' A separate repository is built for the files, from strVersao with "1" appended, and
            ' released once they have run.
            Dim objPririLio As New repPririLio(strVersao & "1")

            Me.sbExecutarArquivos(objPririLio)
            ' Dispose and the reset to Nothing release the extra repository once
            ' sbExecutarArquivos has returned.
            objPririLio.Dispose()
            objPririLio = Nothing
        Catch ex As Exception
            sbGravaLog("Erro ao executar processo assincrono.", ex)
        End Try

    End Sub

End Class
