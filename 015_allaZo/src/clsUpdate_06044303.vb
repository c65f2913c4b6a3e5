' Applies one database update, identified by 06044303, to SQL Server by overriding the step
' methods of absUpdateDB with T-SQL. The steps create tables, add or widen columns, rebuild keys
' and constraints, recreate two views, and seed rows in SATB_GLO_LOG_CODIGOS and TBAPM. Each step
' builds its command in strComando and passes it to objRepositorio.sbExecutar, one command string
' per call, so the order of calls inside a step is the order the server sees. Most commands sit
' behind existence, count or length tests, so a rerun leaves changes already applied alone. Each
' step has one Try around all its commands: the first failure is logged through sbGravaLog, the
' rest of that step is skipped, and the step still returns normally.
Imports BD.csAcesso
Imports Componentes
Imports FuncoesGlobais.csConstantes
Imports FuncoesGlobais.csContexto
Imports FuncoesGlobais.csFuncoesBasicas

''' <summary>
''' One schema-update step. The class overrides the step hooks of absUpdateDB, and four of those
''' hooks are left empty. Each non-empty hook turns its DDL or DML into T-SQL text and runs it
''' through objRepositorio. NotInheritable and Friend keep the class closed to subclassing and to
''' code outside its assembly.
''' </summary>
Friend NotInheritable Class clsUpdate_06044303
    Inherits absUpdateDB

    ''' <summary>
    ''' Hands the identifier to the base class twice, once as the string "06044303" and once as the
    ''' integer 6044303. Both carry the same digits as the class name suffix, so a renumbered copy
    ''' of this class has to change all three together.
    ''' </summary>
    Public Sub New()
        MyBase.New("06044303", 6044303, False)
    End Sub

    ''' <summary>
    ''' Creates the tables this update introduces. Each table has its own IF NOT EXISTS batch, so a
    ''' rerun creates only the missing ones and leaves existing tables and their data untouched. The
    ''' batches run in the order written, and that order matters: a table is created after any table
    ''' its foreign key references. For example, SATB_GLO_LOG_CODIGOS comes before
    ''' SATB_GLO_LOG_SISTEMA, and satbfis_Tributacao comes before satbfis_Situacao. Moving a
    ''' referencing table earlier makes its CREATE fail, and the catch then skips every table after
    ''' it.
    ''' </summary>
    Protected Overrides Sub sbExecutarCriacaoTabelas()
        Try
            ' Lookup table of log codes, keyed by CODIGO alone. sbExecutarInserts fills it with
            ' positional VALUES lists, so those inserts depend on the column order declared here:
            ' CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO. Reordering these columns, or
            ' inserting one among them, shifts the seeded values into the wrong columns or makes
            ' the inserts fail.
            Dim strComando = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATB_GLO_LOG_CODIGOS')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE SATB_GLO_LOG_CODIGOS("
            strComando += " CODIGO INT NOT NULL,"
            strComando += " TIPO VARCHAR(30) NOT NULL,"
            strComando += " TIPOCHAVE VARCHAR(30),"
            strComando += " MODULO VARCHAR(20),"
            strComando += " PROJETO VARCHAR(20),"
            strComando += " DESCRICAO VARCHAR(500) NOT NULL,"
            strComando += " PRIMARY KEY(CODIGO)"
            strComando += " )"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' Log entries, one row per event. There is no primary key, so repeated identical
            ' events are kept as separate rows. The foreign key requires CODIGO to exist in
            ' SATB_GLO_LOG_CODIGOS, which is why that table is created first. DATA and HORA are 8-
            ' and 6-character text, not date types. The indexes are inside the same BEGIN...END as
            ' the CREATE, so they are built only when the table is new. Each index starts with
            ' EMPRESA, so a query filtering on EMPRESA plus one of CODIGO, DATA, USUARIO,
            ' USUARIOLIBERACAO or CHAVE can use one.
            strComando = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATB_GLO_LOG_SISTEMA')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE SATB_GLO_LOG_SISTEMA("
            strComando += " EMPRESA INT NOT NULL,"
            strComando += " CODIGO INT NOT NULL,"
            strComando += " ROTINA VARCHAR(20),"
            strComando += " CHAVE VARCHAR(30),"
            strComando += " DADOS XML,"
            strComando += " DATA VARCHAR(8),"
            strComando += " HORA VARCHAR(6),"
            strComando += " USUARIOLIBERACAO VARCHAR(20),"
            strComando += " USUARIO VARCHAR(20),"
            strComando += " FOREIGN KEY (CODIGO) REFERENCES SATB_GLO_LOG_CODIGOS (CODIGO)"
            strComando += " )"
            strComando += " CREATE INDEX ISATB_GLO_LOG1 ON SATB_GLO_LOG_SISTEMA (EMPRESA, CODIGO)"
            strComando += " CREATE INDEX ISATB_GLO_LOG2 ON SATB_GLO_LOG_SISTEMA (EMPRESA, DATA)"
            strComando += " CREATE INDEX ISATB_GLO_LOG3 ON SATB_GLO_LOG_SISTEMA (EMPRESA, USUARIO)"
            strComando += " CREATE INDEX ISATB_GLO_LOG4 ON SATB_GLO_LOG_SISTEMA (EMPRESA, USUARIOLIBERACAO)"
            strComando += " CREATE INDEX ISATB_GLO_LOG5 ON SATB_GLO_LOG_SISTEMA (EMPRESA, CHAVE)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            ' Keyed on Empresa, Sequencia and ID together, so the same ID may appear more than
            ' once for one company as long as Sequencia differs. Nome and Acao must be supplied on
            ' every insert; the shortcut, colour and icon columns may be NULL. The WITH options on
            ' the key only spell out SQL Server's defaults.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_MENUSSELECIONADOS' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [SATBPDV_MENUSSELECIONADOS]("
            strComando += " [Empresa] [int] NOT NULL,"
            strComando += " [Sequencia] [int] NOT NULL,"
            strComando += " [ID] [int] NOT NULL,"
            strComando += " [Nome] [varchar](30) NOT NULL,"
            strComando += " [Acao] [varchar](30) NOT NULL,"
            strComando += " [Atalho] [varchar](10) NULL,"
            strComando += " [ModificadorAtalho] [varchar](10) NULL,"
            strComando += " [Cor1] [varchar](20) NULL,"
            strComando += " [Cor2] [varchar](20) NULL,"
            strComando += " [Icone] [varchar](20) NULL,"
            strComando += " PRIMARY KEY CLUSTERED "
            strComando += " ("
            strComando += " [Empresa] ASC,"
            strComando += " [Sequencia] ASC,"
            strComando += " [ID] ASC"
            strComando += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strComando += " ) ON [PRIMARY]"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)
            
            ' The clustered key is EMPRESA, ID, NUMEROPDV and SEQUENCIAL, so one ID can hold
            ' several rows told apart by terminal and sequence. EMPRESA, NUMEROPDV, SEQUENCIAL,
            ' TURNO and the other smallint columns cap at 32767. Every column is NOT NULL with no
            ' default, so each insert must supply every column, including card, cheque and return
            ' fields that do not apply to the movement. The nullable CodAutorizacao column is
            ' added by sbExecutarAlteracaoTabelas instead. Because of that, databases where this
            ' table already existed receive the column too.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_CAIXA' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [SATBPDV_CAIXA]("
            strComando += " [EMPRESA] [smallint] NOT NULL,"
            strComando += " [ID] [int] NOT NULL,"
            strComando += " [NUMEROPDV] [smallint] NOT NULL,"
            strComando += " [SEQUENCIAL] [smallint] NOT NULL,"
            strComando += " [TURNO] [smallint] NOT NULL,"
            strComando += " [DESCRICAO] [Varchar](100) NOT NULL,"
            strComando += " [CODIGOTRANSACAO] [smallint] NOT NULL,"
            strComando += " [TIPOTRANSACAO] [varchar](2) NOT NULL,"
            strComando += " [OPERACAO] [varchar](1) NOT NULL,"
            strComando += " [VALORTRANSACAO] [float] NOT NULL,"
            strComando += " [DATA] [varchar](8) NOT NULL,"
            strComando += " [HORA] [varchar](6) NOT NULL,"
            strComando += " [CODIGOADM] [varchar](2) NOT NULL,"
            strComando += " [CODIGOPLANO] [smallint] NOT NULL,"
            strComando += " [EMPRESADEVOLUCAO] [smallint] NOT NULL,"
            strComando += " [NUMEROPDVDEVOLUCAO] [smallint] NOT NULL,"
            strComando += " [NUMERODEVOLUCAO] [int] NOT NULL,"
            strComando += " [REDECARTAO] [varchar](20) NOT NULL,"
            strComando += " [TIPOTRANSACAOCARTAO] [varchar](10) NOT NULL,"
            strComando += " [QTDPARCELAS] [int] NOT NULL,"
            strComando += " [NSU] [varchar](50) NOT NULL,"
            strComando += " [TIPOFINANCIAMENTO] [varchar](3) NOT NULL,"
            strComando += " [BANCO] [varchar](20) NOT NULL,"
            strComando += " [AGENCIA] [varchar](20) NOT NULL,"
            strComando += " [CONTA] [varchar](20) NOT NULL,"
            strComando += " [NUMEROCHEQUE] [varchar](50) NOT NULL,"
            strComando += " [DATACHEQUE] [varchar](8) NOT NULL,"
            strComando += " [ORDEMDEFRETE] [varchar](20) NOT NULL,"
            strComando += " [OPERADOR] [varchar](8) NOT NULL,"
            strComando += " [STATUSCALCES] [varchar](10) NOT NULL,"
            strComando += " [STATUSVERTIS] [varchar](10) NOT NULL,"
            strComando += " CONSTRAINT [PK_SATBPDV_CAIXA] PRIMARY KEY CLUSTERED "
            strComando += " ("
            strComando += " [EMPRESA] ASC,"
            strComando += " [ID] ASC,"
            strComando += " [NUMEROPDV] ASC,"
            strComando += " [SEQUENCIAL] ASC"
            strComando += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strComando += " ) ON [PRIMARY]"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)

            ' NUMERODAV is IDENTITY(1,1), so inserts must leave it out and the database numbers
            ' rows 1, 2, 3 and so on. The identity counter belongs to the table, not to each
            ' EMPRESA, so two companies never get the same number. The key EMPRESA plus NUMERODAV
            ' is therefore unique even though numbering is shared. VALOR is decimal(18,3): up to
            ' 15 digits before the point and 3 after.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_DEVOLUCAO' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [SATBPDV_DEVOLUCAO]("
            strComando += " [EMPRESA] [smallint] NOT NULL,"
            strComando += " [NUMERODAV] [int] IDENTITY(1,1) NOT NULL,"
            strComando += " [NUMEROPDV] [smallint] NOT NULL,"
            strComando += " [STATUS] [varchar](10) NOT NULL,"
            strComando += " [EMPRESA_NCFE] [smallint] NOT NULL,"
            strComando += " [NUMEROPDV_NFCE] [smallint] NOT NULL,"
            strComando += " [SERIENFCE] [varchar](3) NOT NULL,"
            strComando += " [NUMERONFCE] [int] NOT NULL,"
            strComando += " [DATA] [varchar](8) NOT NULL,"
            strComando += " [HORA] [varchar](6) NOT NULL,"
            strComando += " [VALOR] [decimal](18, 3) NOT NULL,"
            strComando += " [OPERADOR] [varchar](20) NOT NULL,"
            strComando += " [STATUSCALCES] [varchar](10) NOT NULL,"
            strComando += " [STATUSVERTIS] [varchar](10) NOT NULL,"
            strComando += " CONSTRAINT [PK_SATBPDV_DEVOLUCAO] PRIMARY KEY CLUSTERED "
            strComando += " ("
            strComando += " [EMPRESA] ASC,"
            strComando += " [NUMERODAV] ASC"
            strComando += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strComando += " ) ON [PRIMARY]"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)
            
            ' Sale documents per terminal, keyed by EMPRESA, ID and NUMEROPDV. The foreign keys
            ' from SATBPDV_NFCE_ITEM and SATBPDV_IMPRESSOES both target this three-column key. So
            ' this table must be created before both, and its key cannot change without rebuilding
            ' those constraints. NUMNFCE is text of up to 20 characters, while SEQDOC is an int.
            ' The money columns are decimal(18,3), and no constraint here ties VALORTOTAL to the
            ' product, discount and surcharge values.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_NFCE' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [dbo].[SATBPDV_NFCE]("
            strComando += " [EMPRESA] [smallint] NOT NULL,"
            strComando += " [ID] [int] NOT NULL,"
            strComando += " [NUMEROPDV] [smallint] NOT NULL,"
            strComando += " [TURNO] [smallint] NOT NULL,"
            strComando += " [STATUS] [smallint] NOT NULL,"
            strComando += " [TIPOMOVIMENTO] [int] NOT NULL,"
            strComando += " [SEQDOC] [int] NOT NULL,"
            strComando += " [SERIENFCE] [varchar](3) NOT NULL,"
            strComando += " [NUMNFCE] [varchar](20) NOT NULL,"
            strComando += " [CHAVENFCE] [varchar](50) NOT NULL,"
            strComando += " [VENDEDOR] [int] NOT NULL,"
            strComando += " [CLIENTE] [int] NOT NULL,"
            strComando += " [DATA] [varchar](8) NOT NULL,"
            strComando += " [HORA] [varchar](6) NOT NULL,"
            strComando += " [DATAINICIO] [varchar](8) NOT NULL,"
            strComando += " [HORAINICIO] [varchar](6) NOT NULL,"
            strComando += " [VALORPRODUTOS] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORDESCONTO] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORACRESCIMO] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORTOTAL] [decimal](18, 3) NOT NULL,"
            strComando += " [CARTAOFIDELIDADE] [varchar](20) NOT NULL,"
            strComando += " [CARTAODESCONTO] [varchar](20) NOT NULL,"
            strComando += " [ID_CAIXA] [int] NOT NULL,"
            strComando += " [OPERADOR] [varchar](20) NOT NULL,"
            strComando += " [STATUSVERTIS] [varchar](10) NOT NULL,"
            strComando += " [STATUSCALCES] [varchar](10) NOT NULL,"
            strComando += " CONSTRAINT [PK_SATBPDV_NFCE_1] PRIMARY KEY CLUSTERED "
            strComando += " ("
            strComando += " [EMPRESA] ASC,"
            strComando += " [ID] ASC,"
            strComando += " [NUMEROPDV] ASC"
            strComando += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strComando += " ) ON [PRIMARY]"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)
            
            ' Lines of a sale document. The key adds SEQUENCIA to the parent's EMPRESA, ID_NFCE
            ' and NUMEROPDV, so line numbers only need to be unique within one document. The
            ' columns from CODIGOABASTECIMENTO onward are nullable and may be left out of an
            ' insert; the pricing columns before them are required. CODEQUIV, CODMAT and UNIDADE
            ' are fixed-width char, so shorter values are stored padded with spaces to 20 or 2
            ' characters.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_NFCE_ITEM' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [SATBPDV_NFCE_ITEM]("
            strComando += " [EMPRESA] [smallint] NOT NULL,"
            strComando += " [ID_NFCE] [int] NOT NULL,"
            strComando += " [NUMEROPDV] [smallint] NOT NULL,"
            strComando += " [SEQUENCIA] [int] NOT NULL,"
            strComando += " [STATUS] [varchar](4) NOT NULL,"
            strComando += " [CFOP] [varchar](4) NOT NULL,"
            strComando += " [CODEQUIV] [char](20) NOT NULL,"
            strComando += " [CODMAT] [char](20) NOT NULL,"
            strComando += " [DESCRICAO] [varchar](700) NOT NULL,"
            strComando += " [UNIDADE] [char](2) NOT NULL,"
            strComando += " [QTDUNIDADE] [decimal](18, 3) NOT NULL,"
            strComando += " [QUANTIDADE] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORUNITARIO] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORTOTAL] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORACRESCIMOS] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORDESCONTO] [decimal](18, 3) NOT NULL,"
            strComando += " [VALORFINAL] [decimal](18, 3) NOT NULL,"
            strComando += " [TIPOPRECO] [int] NOT NULL,"
            strComando += " [CODIGOABASTECIMENTO] [int] NULL,"
            strComando += " [CODIGOBICO] [smallint] NULL,"
            strComando += " [TIPOCONVENIO] [smallint] NULL,"
            strComando += " [VALORRECEBERCONVENIO] [decimal](18, 3) NULL,"
            strComando += " [VALOREREEMBOLSOCONVENIO] [decimal](18, 3) NULL,"
            strComando += " [CNPJCONVENIO] [varchar](14) NULL,"
            strComando += " [TIPOAUTORIZACAO] [smallint] NULL,"
            strComando += " [OPERADORAPREPAGO] [varchar](50) NULL,"
            strComando += " [NSUPREPAGO] [varchar](20) NULL,"
            strComando += " [FONEPREPAGO] [varchar](15) NULL,"
            strComando += " CONSTRAINT [PK_SATBPDV_NFCEITEM] PRIMARY KEY CLUSTERED "
            strComando += " ("
            strComando += " [EMPRESA] ASC,"
            strComando += " [ID_NFCE] ASC,"
            strComando += " [NUMEROPDV] ASC,"
            strComando += " [SEQUENCIA] ASC"
            strComando += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strComando += " ) ON [PRIMARY]"
            ' The foreign key is added after the CREATE rather than inline. WITH CHECK makes SQL
            ' Server validate existing rows, and the table was created earlier in this same batch
            ' and is empty, so validation passes at once. The CHECK CONSTRAINT that follows leaves
            ' the key enabled, so inserting a line for a document missing from SATBPDV_NFCE fails.
            strComando += " ALTER TABLE [SATBPDV_NFCE_ITEM]  WITH CHECK ADD  CONSTRAINT [FK_SATBPDV_NFCE_ITEM_SATBPDV_NFCE] FOREIGN KEY([EMPRESA], [ID_NFCE], [NUMEROPDV])"
            strComando += " REFERENCES [SATBPDV_NFCE] ([EMPRESA], [ID], [NUMEROPDV])"
            strComando += " ALTER TABLE [SATBPDV_NFCE_ITEM] CHECK CONSTRAINT [FK_SATBPDV_NFCE_ITEM_SATBPDV_NFCE]"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)
            
            ' Registry of terminals, one row per EMPRESA and NUMEROPDV. ULTIMAATIVIDADE is a real
            ' datetime, unlike the 8-character DATA columns elsewhere. That matters because
            ' SAVWPDV_PDVS_ATIVOS feeds it to DATEDIFF against GETDATE, and changing it to text
            ' would break that comparison. SATBPDV_PDV_LOG references this key, so this table must
            ' exist first.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_PDV' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [SATBPDV_PDV]("
            strComando += " [EMPRESA] [smallint] NOT NULL,"
            strComando += " [NUMEROPDV] [smallint] NOT NULL,"
            strComando += " [DESCRICAO] [varchar](100) NOT NULL,"
            strComando += " [STATUS] [varchar](10) NOT NULL,"
            strComando += " [ULTIMAATIVIDADE] [datetime] NOT NULL,"
            strComando += " [MENSAGEM] [Varchar](500) NOT NULL,"
            strComando += " [DATAINCLUSAO] [varchar](8) NOT NULL,"
            strComando += " [HORAINCLUSAO] [varchar](6) NOT NULL,"
            strComando += " [OPERADOR] [varchar](20) NOT NULL,"
            strComando += " CONSTRAINT [PK_SATBPDV_PDV] PRIMARY KEY CLUSTERED "
            strComando += " ("
            strComando += " [EMPRESA] ASC,"
            strComando += " [NUMEROPDV] ASC"
            strComando += " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
            strComando += " ) ON [PRIMARY]"
            strComando += " CREATE INDEX [ISATBPDV_PDV1] ON [SATBPDV_PDV] ([EMPRESA], [NUMEROPDV], [STATUS])"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)
            
            ' Session history per terminal. With no primary key, a terminal can have any number of
            ' rows. The foreign key allows rows only for terminals already in SATBPDV_PDV. The
            ' second index, on EMPRESA, NUMEROPDV, DATA and HORA, matches the subqueries in
            ' SAVWPDV_PDVS_ATIVOS, which find the newest row per terminal by ordering on DATA and
            ' HORA descending.
            strComando = " IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SATBPDV_PDV_LOG' AND TYPE = 'U')"
            strComando += " BEGIN"
            strComando += " CREATE TABLE [SATBPDV_PDV_LOG]("
            strComando += " [EMPRESA] [smallint] NOT NULL,"
            strComando += " [NUMEROPDV] [smallint] NOT NULL,"
            strComando += " [TURNO] [smallint] NOT NULL,"
            strComando += " [MAQUINA] [varchar](30) NOT NULL,"
            strComando += " [USUARIO] [varchar](20) NOT NULL,"
            strComando += " [DATA] [varchar](8) NOT NULL,"
            strComando += " [HORA] [varchar](6) NOT NULL"
            strComando += " ) ON [PRIMARY]"
            strComando += " ALTER TABLE [SATBPDV_PDV_LOG]  WITH CHECK ADD  CONSTRAINT [FK_SATBPDV_PDV_LOG_SATBPDV_PDV] FOREIGN KEY([EMPRESA], [NUMEROPDV])"
            strComando += " REFERENCES [SATBPDV_PDV] ([EMPRESA], [NUMEROPDV])"
            strComando += " ALTER TABLE [SATBPDV_PDV_LOG] CHECK CONSTRAINT [FK_SATBPDV_PDV_LOG_SATBPDV_PDV]"
            strComando += " CREATE INDEX [ISATBPDV_PDV_LOG1] ON [SATBPDV_PDV_LOG] ([EMPRESA], [NUMEROPDV])"
            strComando += " CREATE INDEX [ISATBPDV_PDV_LOG2] ON [SATBPDV_PDV_LOG] ([EMPRESA], [NUMEROPDV], [DATA], [HORA])"
            strComando += " END"
            objRepositorio.sbExecutar(strComando)
            
            ' Print entries attached to a sale document, with the XML payload in Dados. The
            ' foreign key reuses SATBPDV_NFCE's three-column key, and Sequencial numbers the
            ' entries within one document. ISATBPDV_IMPRESSOES2 leads with EMPRESA, NUMEROPDV and
            ' Status, so a query filtering on those three columns can use it.
            strComando = " If not exists (Select * from sysobjects where name = 'SATBPDV_IMPRESSOES')"
            strComando += " Begin"
            strComando += " Create table SATBPDV_IMPRESSOES ("
            strComando += " Empresa smallint not null,"
            strComando += " Id_NFCE int not null,"
            strComando += " NUMEROPDV smallint not null,"
            strComando += " Sequencial int not null,"
            strComando += " Status int Not null,"
            strComando += " Tipo varchar(40) not null,"
            strComando += " Dados xml not null,"
            strComando += " primary key (Empresa, Id_NFCE, NUMEROPDV, Sequencial),"
            strComando += " Foreign key (Empresa, ID_NFCE, NUMEROPDV) References SATBPDV_NFCE(Empresa, ID, NUMEROPDV)"
            strComando += " )"
            strComando += " CREATE INDEX ISATBPDV_IMPRESSOES1 ON SATBPDV_IMPRESSOES (EMPRESA, Id_NFCE, NUMEROPDV)"
            strComando += " CREATE INDEX ISATBPDV_IMPRESSOES2 ON SATBPDV_IMPRESSOES (EMPRESA, NUMEROPDV, Status)"
            strComando += " CREATE INDEX ISATBPDV_IMPRESSOES3 ON SATBPDV_IMPRESSOES (EMPRESA, Id_NFCE, NUMEROPDV, Sequencial)"
            strComando += " CREATE INDEX ISATBPDV_IMPRESSOES4 ON SATBPDV_IMPRESSOES (EMPRESA, Id_NFCE, NUMEROPDV, Sequencial)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            ' Tax rules keyed by Empresa and Id_Tributacao; satbfis_Situacao references this key,
            ' so this table is created first. Rates are decimal(18,4): 17.5 is stored as 17.5000,
            ' and a value with more than four decimals is rounded on insert. TIPO must be ENT or
            ' SAI. The three-letter switch columns are limited by the constraints below.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_Tributacao'))"
            strComando += " begin"
            strComando += " create table satbfis_Tributacao("
            strComando += " Empresa int not null,"
            strComando += " Id_Tributacao int not null,"
            strComando += " Descricao varchar(100) not null,"
            strComando += " TIPO varchar(3) not null,"
            strComando += " CSOSN varchar(3),"
            strComando += " CST_ICMS varchar(2),"
            strComando += " ALIQUOTA_ICMS decimal(18, 4),"
            strComando += " ALIQUOTA_ICMSS decimal(18, 4),"
            strComando += " ALIQUOTA_ICMSFRETE decimal(18, 4),"
            strComando += " MVA_ICMSS decimal(18, 4),"
            strComando += " REDUCAOBASE_ICMS decimal(18, 4),"
            strComando += " REDUCAOALIQUOTA_ICMS decimal(18, 4),"
            strComando += " INCENTIVO_ICMS decimal(18, 4),"
            strComando += " FRETE_PARA_BASE_ICMS Varchar(3),"
            strComando += " CST_IPI varchar(3),"
            strComando += " ENQUADRAMENTO_IPI varchar(3),"
            strComando += " ALIQUOTA_IPI decimal(18, 4),"
            strComando += " IPI_PARA_BASE_ICMS Varchar(3),"
            strComando += " CST_ISS varchar(3),"
            strComando += " ALIQUOTA_ISS decimal(18, 4),"
            strComando += " CST_PIS varchar(3),"
            strComando += " ALIQUOTA_PIS decimal(18, 4),"
            strComando += " ALIQUOTA_PIS_SUB decimal(18, 4),"
            strComando += " CST_COFINS varchar(3),"
            strComando += " ALIQUOTA_COFINS decimal(18, 4),"
            strComando += " ALIQUOTA_COFINS_SUB decimal(18, 4),"
            strComando += " ALIQUOTA_IMPORTACAO decimal(18, 4),"
            strComando += " UTILIZACALCULO Varchar(3),"
            strComando += " CALCULO xml,"
            strComando += " USUARIO varchar(30),"
            strComando += " DTATU varchar(8),"
            strComando += " HRATU varchar(6),"
            strComando += " Primary key (Empresa, Id_Tributacao),"
            ' Each of these checks accepts SIM, NAO or an empty string. NULL also passes, because
            ' a CHECK constraint rejects a row only when its condition is false, and a comparison
            ' involving NULL is unknown rather than false. Other text such as 'S' or 'N' is
            ' rejected.
            strComando += " CONSTRAINT chk_Tributacao_UTILIZACALCULO CHECK (UTILIZACALCULO = 'SIM' or UTILIZACALCULO = 'NAO'  or UTILIZACALCULO = '' or UTILIZACALCULO = null),"
            strComando += " CONSTRAINT chk_Tributacao_FRETE_PARA_BASE_ICMS CHECK (FRETE_PARA_BASE_ICMS = 'SIM' or FRETE_PARA_BASE_ICMS = 'NAO'  or FRETE_PARA_BASE_ICMS = '' or FRETE_PARA_BASE_ICMS = null),"
            strComando += " CONSTRAINT chk_Tributacao_IPI_PARA_BASE_ICMS CHECK (IPI_PARA_BASE_ICMS = 'SIM' or IPI_PARA_BASE_ICMS = 'NAO'  or IPI_PARA_BASE_ICMS = '' or IPI_PARA_BASE_ICMS = null),"
            strComando += " CONSTRAINT chk_Tributacao_TIPO CHECK (TIPO = 'ENT' or Tipo = 'SAI')"
            strComando += " )"
            strComando += " create index Isatbfis_Tributacao1 on satbfis_Tributacao (Empresa, Id_Tributacao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)

            ' Change history for tax rules: each row holds a snapshot in Dados plus who saved it
            ' and when. The key is Empresa, Id_Tributacao, DATA and HORA, so a second snapshot of
            ' the same rule with identical DATA and HORA text fails on the key. There is no
            ' foreign key to satbfis_Tributacao, so history rows are not tied to the rule still
            ' existing.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_TributacaoHist'))"
            strComando += " begin"
            strComando += " Create table satbfis_TributacaoHist("
            strComando += " Empresa int not null,"
            strComando += " Id_Tributacao int not null,"
            strComando += " USUARIO varchar(30) not null,"
            strComando += " DATA varchar(8) not null,"
            strComando += " HORA varchar(6) not null,"
            strComando += " Dados xml not null,"
            strComando += " Primary key (Empresa, Id_Tributacao, DATA, HORA)"
            strComando += " )"
            strComando += " create index Isatbfis_TributacaoHist1 on satbfis_TributacaoHist (Empresa, Id_Tributacao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)
            
            ' Tax situations. Each one points to a tax rule through the foreign key on Empresa and
            ' Id_Tributacao, so the rule must exist first and cannot be deleted while a situation
            ' uses it. Operacao must be ENT or SAI, and the seven flag columns follow the same
            ' SIM, NAO, empty or NULL rule as in satbfis_Tributacao. Four tables created next
            ' reference this key. The indexes lead with Id_Situacao or Padrao, not Empresa.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_Situacao'))"
            strComando += " begin"
            strComando += " Create table satbfis_Situacao("
            strComando += " Empresa int not null,"
            strComando += " Id_Situacao int not null,"
            strComando += " Id_Tributacao int not null,"
            strComando += " Descricao varchar(100) not null,"
            strComando += " Operacao varchar(3) not null,"
            strComando += " Interno varchar(3),"
            strComando += " OrigemProduto int,"
            strComando += " SimplesNacional varchar(3),"
            strComando += " ZonaFrancaManaus varchar(3),"
            strComando += " ClienteFinal varchar(3),"
            strComando += " OrgaoPublico varchar(3),"
            strComando += " PessoaJuridica varchar(3),"
            strComando += " USUARIO varchar(30),"
            strComando += " DTATU varchar(8),"
            strComando += " HRATU varchar(6),"
            strComando += " PADRAO varchar(3),"
            strComando += " Primary key (Empresa, Id_Situacao),"
            strComando += " Foreign Key (Empresa, Id_Tributacao) References satbfis_Tributacao(Empresa, Id_Tributacao),"
            strComando += " CONSTRAINT chk_Situacao_Operacao CHECK (Operacao = 'ENT' or Operacao = 'SAI'),"
            strComando += " CONSTRAINT chk_Situacao_Interno CHECK (Interno = 'SIM' or Interno = 'NAO'  or Interno = '' or Interno = null),"
            strComando += " CONSTRAINT chk_Situacao_SimplesNacional CHECK (SimplesNacional = 'SIM' or SimplesNacional = 'NAO'  or SimplesNacional = '' or SimplesNacional = null),"
            strComando += " CONSTRAINT chk_Situacao_ClienteFinal CHECK (ClienteFinal = 'SIM' or ClienteFinal = 'NAO'  or ClienteFinal = '' or ClienteFinal = null),"
            strComando += " CONSTRAINT chk_Situacao_ZonaFrancaManaus CHECK (ZonaFrancaManaus = 'SIM' or ZonaFrancaManaus = 'NAO'  or ZonaFrancaManaus = '' or ZonaFrancaManaus = null),"
            strComando += " CONSTRAINT chk_Situacao_OrgaoPublico CHECK (OrgaoPublico = 'SIM' or OrgaoPublico = 'NAO'  or OrgaoPublico = '' or OrgaoPublico = null),"
            strComando += " CONSTRAINT chk_Situacao_PessoaJuridica CHECK (PessoaJuridica = 'SIM' or PessoaJuridica = 'NAO'  or PessoaJuridica = '' or PessoaJuridica = null),"
            strComando += " CONSTRAINT chk_Situacao_PADRAO CHECK (PADRAO = 'SIM' or PADRAO = 'NAO'  or PADRAO = '' or PADRAO = null)"
            strComando += " )"
            strComando += " create index Isatbfis_Situacao1 on satbfis_Situacao (Id_Situacao)"
            strComando += " create index Isatbfis_Situacao2 on satbfis_Situacao (Id_Situacao, Operacao)"
            strComando += " create index Isatbfis_Situacao3 on satbfis_Situacao (Id_Situacao, Padrao)"
            strComando += " create index Isatbfis_Situacao4 on satbfis_Situacao (Padrao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)

            ' Each row links a situation to one two-character UF value. The key Empresa,
            ' Id_Situacao, UF stops the same value from being listed twice for one situation. The
            ' foreign key rejects rows for a situation that does not exist.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_Situacao_UF'))"
            strComando += " begin"
            strComando += " Create table satbfis_Situacao_UF("
            strComando += " Empresa int not null,"
            strComando += " Id_Situacao int not null,"
            strComando += " UF varchar(2) not null,"
            strComando += " Primary key (Empresa, Id_Situacao, UF),"
            strComando += " Foreign Key (Empresa, Id_Situacao) References satbfis_Situacao(Empresa, Id_Situacao)"
            strComando += " )"
            strComando += " create index Isatbfis_Situacao_UF1 on satbfis_Situacao_UF (Empresa, Id_Situacao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)

            ' The key lets one situation hold several CFOP values, but each value only once
            ' whatever its Tipo. The check accepts Tipo 1, 2, 3, 5, 6 or 7 and rejects anything
            ' else, including 0 and 4.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_CFOP_Situacao'))"
            strComando += " begin"
            strComando += " Create table satbfis_CFOP_Situacao("
            strComando += " Empresa int not null,"
            strComando += " Id_Situacao int not null,"
            strComando += " CFOP varchar(4) not null,"
            strComando += " Tipo int not null,"
            strComando += " Primary key (Empresa, Id_Situacao, CFOP),"
            strComando += " Foreign Key (Empresa, Id_Situacao) References satbfis_Situacao(Empresa, Id_Situacao),"
            strComando += " CONSTRAINT chk_satbfis_CFOP_Situacao_Tipo CHECK (Tipo = 1 or Tipo = 2  or Tipo = 3 or Tipo = 5 or Tipo = 6  or Tipo = 7)"
            strComando += " )"
            strComando += " create index Isatbfis_CFOP_Situacao1 on satbfis_CFOP_Situacao (Empresa, Id_Situacao)"
            strComando += " create index Isatbfis_CFOP_Situacao2 on satbfis_CFOP_Situacao (Empresa, Id_Situacao, Tipo)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)
            
            ' Same history layout as satbfis_TributacaoHist, keyed by situation instead of rule.
            ' Likewise, there is no foreign key back to the table it records.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_SituacaoHist'))"
            strComando += " begin"
            strComando += " Create table satbfis_SituacaoHist("
            strComando += " Empresa int not null,"
            strComando += " Id_Situacao int not null,"
            strComando += " USUARIO varchar(30) not null,"
            strComando += " DATA varchar(8) not null,"
            strComando += " HORA varchar(6) not null,"
            strComando += " Dados xml not null,"
            strComando += " Primary key (Empresa, Id_Situacao, DATA, HORA)"
            strComando += " )"
            strComando += " create index Isatbfis_SituacaoHist1 on satbfis_SituacaoHist (Empresa, Id_Situacao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)
            
            ' Participants linked to a situation by a Tipo of CLI, FOR or TRA plus a numeric
            ' Codigo. Because Tipo is part of the key, one Codigo can appear once under each Tipo
            ' for the same situation; for example, Codigo 10 can be listed as both CLI and FOR.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_GrupoParticipantes'))"
            strComando += " begin"
            strComando += " Create table satbfis_GrupoParticipantes("
            strComando += " Empresa int not null,"
            strComando += " Id_Situacao int not null,"
            strComando += " Tipo varchar(3) not null,"
            strComando += " Codigo int not null,"
            strComando += " Primary key (Empresa, Id_Situacao, Tipo, Codigo),"
            strComando += " Foreign Key (Empresa, Id_Situacao) References satbfis_Situacao(Empresa, Id_Situacao),"
            strComando += " CONSTRAINT chk_GrupoParticipantes_Tipo CHECK (Tipo = 'CLI' or Tipo = 'FOR' or Tipo = 'TRA'),"
            strComando += " )"
            strComando += " create index Isatbfis_GrupoParticipantes1 on satbfis_GrupoParticipantes (Empresa, Id_Situacao)"
            strComando += " create index Isatbfis_GrupoParticipantes2 on satbfis_GrupoParticipantes (Empresa, Id_Situacao, Tipo)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)
            
            ' Maps NCM and product-code pairs to situations; the key includes Id_Situacao, so one
            ' pair can point to several situations. NCM starts here as varchar(8).
            ' sbExecutarAlteracaoTabelas later widens it to varchar(10) by dropping and rebuilding
            ' this key and the index Isatbfis_Material_Situacao1. Any new index or constraint on
            ' NCM added here would also have to be dropped there before that widening.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbfis_Material_Situacao'))"
            strComando += " begin"
            strComando += " Create table satbfis_Material_Situacao("
            strComando += " Empresa int not null,"
            strComando += " NCM varchar(8) not null,"
            strComando += " CodProduto varchar(20) not null,"
            strComando += " Id_Situacao int not null,"
            strComando += " Primary key (Empresa, Id_Situacao, NCM, CodProduto),"
            strComando += " Foreign Key (Empresa, Id_Situacao) References satbfis_Situacao(Empresa, Id_Situacao)"
            strComando += " )"
            strComando += " create index Isatbfis_Material_Situacao1 on satbfis_Material_Situacao (Empresa, NCM)"
            strComando += " create index Isatbfis_Material_Situacao2 on satbfis_Material_Situacao (Empresa, CodProduto)"
            strComando += " create index Isatbfis_Material_Situacao3 on satbfis_Material_Situacao (Empresa, Id_Situacao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)
            
            ' Reference list keyed by NCM alone, with no Empresa column, unlike the satbfis
            ' tables. NCM stays varchar(8) here. The widening to 10 characters in
            ' sbExecutarAlteracaoTabelas touches only satbfis_Material_Situacao, so a 10-character
            ' value fits there but not in this table.
            strComando = " if not exists (select * from sysobjects C where C.id = OBJECT_ID('satbcad_NCM'))"
            strComando += " begin"
            strComando += " Create table satbcad_NCM("
            strComando += " NCM varchar(8) not null,"
            strComando += " Descricao varchar(100) not null,"
            strComando += " Classificacao varchar(2),"
            strComando += " Unidade varchar(10),"
            strComando += " Primary key (NCM)"
            strComando += " )"
            strComando += " create index Isatbcad_NCM1 on satbcad_NCM(NCM)"
            strComando += " create index Isatbcad_NCM2 on satbcad_NCM(Descricao)"
            strComando += " end"
            objRepositorio.sbExecutar(strComando)
            
        Catch ex As Exception
            ' The Try spans every batch above, so the first CREATE that fails stops the rest. The
            ' error is logged and the method returns normally, possibly leaving the schema partly
            ' created. A rerun can continue from there, because tables that already exist are
            ' skipped.
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds and widens columns on existing tables. Each change has its own guard on syscolumns, so
    ''' a column that already exists, or is already wide enough, is skipped and an interrupted run
    ''' can be repeated. A guard that tests through OBJECT_ID needs the table to exist. If the table
    ''' is missing, OBJECT_ID returns NULL, no syscolumns row matches, the NOT EXISTS test succeeds,
    ''' and the ALTER fails, ending the method through the catch.
    ''' </summary>
    Protected Overrides Sub sbExecutarAlteracaoTabelas()
        Try
            ' A nullable column added without a default leaves NULL in every row already in TBPNF,
            ' so code reading INDICADORDEPRESENCA must handle NULL.
            Dim strComando = "If not exists(select * from syscolumns where id = object_id('TBPNF') and name = 'INDICADORDEPRESENCA')"
            strComando += " Begin"
            strComando += "    alter table TBPNF add INDICADORDEPRESENCA smallint null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = "If not exists(select * from syscolumns where id = object_id('SATBPDV_CAIXA') and name = 'CodAutorizacao')"
            strComando += " Begin"
            strComando += "    alter table SATBPDV_CAIXA add CodAutorizacao varchar(30) null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            ' syscolumns.length holds the defined size in bytes, which equals the character count
            ' for varchar. A varchar(2) column reports 2, passes the test and becomes varchar(3).
            ' A column already at 3 or wider is left as it is.
            strComando = " if exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'CODSITTRIB' and C.length < 3)"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT alter Column CODSITTRIB Varchar(3)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' From here on, each TBDOCIT tax column has its own batch and guard. If one ALTER
            ' fails, the columns added before it stay in place and a rerun skips them. The rate
            ' and amount columns are nullable decimal(18,4), so existing item rows get NULL in
            ' each of them. A SUM over such a column ignores those rows rather than counting them
            ' as zero.
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'CSTISS')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add CSTISS Varchar(3) null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'AliquotaISS')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add AliquotaISS decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'BaseISS')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add BaseISS decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ValorISS')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ValorISS decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'AliquotaII')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add AliquotaII decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ValorII')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ValorII decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'AliquotaICMSFRETE')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add AliquotaICMSFRETE decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ValorICMSFRETE')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ValorICMSFRETE decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ValorICMSTotal')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ValorICMSTotal decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'InsentivoICMS')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add InsentivoICMS decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'MVA')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add MVA decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'LEIDOBEM')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add LEIDOBEM Varchar(3) null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' Same guarded add, applied to TBCUP. Its LEIDOBEM column is separate from the one on
            ' TBDOCIT, and nothing here keeps their values in step.
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBCUP') and C.name = 'LEIDOBEM')"
            strComando += " Begin"
            strComando += " Alter Table TBCUP Add LEIDOBEM Varchar(3) null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ID_Trib')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ID_Trib int null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ID_Situacao')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ID_Situacao int null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOCIT') and C.name = 'ValorFinal')"
            strComando += " Begin"
            strComando += " Alter Table TBDOCIT Add ValorFinal decimal(18,4) null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBDOC') and C.name = 'ValorICMSTotal')"
            strComando += " Begin"
            strComando += " Alter Table TBDOC Add ValorICMSTotal decimal(18,4)"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' The column is nullable and the DEFAULT is added without WITH VALUES, so SQL Server
            ' leaves NULL in Orgao for rows already in TBATV. The '1' default fills only rows
            ' inserted later that omit the column.
            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('TBATV') and C.name = 'Orgao')"
            strComando += " Begin"
            strComando += " Alter Table TBATV Add Orgao Varchar(1) null default '1'"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' Rebuilds the primary key of SAGLDTB_GLO_CONFIGURACAO on EMPRESA, MAQUINA, CLASSE and
            ' CHAVE. The test counts the columns of the current primary key through
            ' INFORMATION_SCHEMA. A key on three columns gives 3, which is below 4, so the rebuild
            ' runs. Afterwards the count is 4, and later runs skip the block.
            strComando = "IF (SELECT Count(*) from INFORMATION_SCHEMA.TABLE_CONSTRAINTS Tab, INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE Col "
            strComando += "    WHERE Col.Constraint_Name = Tab.Constraint_Name AND Col.Table_Name = Tab.Table_Name AND Constraint_Type = 'PRIMARY KEY' AND Col.Table_Name = 'SAGLDTB_GLO_CONFIGURACAO') < 4"
            strComando += "    Begin"
            strComando += "    declare @Name varchar(100)"
            ' The current key's name is not known in advance, so it is looked up through
            ' sysconstraints and sysobjects (xtype 'PK'). The DROP is then built as dynamic SQL,
            ' because ALTER TABLE ... DROP CONSTRAINT accepts only a literal name, not a variable.
            strComando += "    select @Name = name from sysobjects where id = (Select constid from sysconstraints where Id = object_ID('SAGLDTB_GLO_CONFIGURACAO')) and xtype = 'PK'"
            strComando += "    execute('alter table SAGLDTB_GLO_CONFIGURACAO drop constraint ' + @Name)"
            ' Adding the key fails if any of the four columns allows NULL, or if existing rows
            ' repeat a combination of the four values. In that case the error ends the method
            ' through the catch.
            strComando += "    alter table SAGLDTB_GLO_CONFIGURACAO add primary key (EMPRESA, MAQUINA, CLASSE, CHAVE)"
            strComando += "    End"
            objRepositorio.sbExecutar(strComando)
            
            ' Widens NCM in satbfis_Material_Situacao from its created varchar(8) to varchar(10).
            ' The length test reads 8, which is below 10, so the block runs once; afterwards it
            ' reads 10 and is skipped. A column in a primary key or index cannot be altered in
            ' place. So the block drops both, alters the column, then restores the same key
            ' columns and the same index definition.
            strComando = "if (select Length from syscolumns where id = object_id('satbfis_Material_Situacao') and name = 'NCM') < 10"
            strComando += "   Begin"
            strComando += "   Declare @AuxComando varchar(100)"
            ' The generated key name is read into @AuxComando along with the DROP text, and the
            ' command runs through sp_sqlexec. The key is recreated below without a name, so SQL
            ' Server generates a new one. That is why this lookup by xtype, not a fixed name, is
            ' needed on any later rebuild as well.
            strComando += "   select @AuxComando = ('ALTER TABLE satbfis_Material_Situacao DROP CONSTRAINT ' + Name) from sysobjects where id in (select constid from sysconstraints where id = object_id('satbfis_Material_Situacao')) and xtype = 'PK'"
            strComando += "   EXECUTE sp_sqlexec @AuxComando"
            strComando += "   Drop index Isatbfis_Material_Situacao1 on satbfis_Material_Situacao"
            strComando += "   Alter table satbfis_Material_Situacao alter column NCM varchar(10) not null"
            strComando += "   Alter table satbfis_Material_Situacao add primary key (Empresa, Id_Situacao, NCM, CodProduto)"
            strComando += "   create index Isatbfis_Material_Situacao1 on satbfis_Material_Situacao (Empresa, NCM)"
            strComando += "   End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = " if not exists(select * from syscolumns where id = object_id('satbfis_Situacao') and name = 'PONTUACAO')"
            strComando += " begin"
            strComando += " alter table satbfis_Situacao add PONTUACAO smallint null"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            ' Both columns are nullable ints with no default, so existing SATBLOG_ORDEMSERVICO
            ' rows hold NULL in them. The vbCrLf between parts only puts line breaks into the
            ' T-SQL text, which the server treats as whitespace.
            strComando = "If Not Exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'CodVendedor')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO] ADD [CodVendedor] [Int] NULL" & vbCrLf
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "If Not Exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO') and name = 'CodAtendente')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO] ADD [CodAtendente] [Int] NULL" & vbCrLf
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = "If Not Exists (select * from syscolumns where id = object_id('SATBLOG_ORDEMSERVICO_ITM') and name = 'numerolacre')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO_ITM] ADD [numerolacre] [varchar](15) NULL" & vbCrLf
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' Replaces the status CHECK constraint with one named CNS_SATBLOG_ORDEMSERVICO_STATUS2
            ' that lists more allowed values. The guard looks for the old name, so the swap
            ' happens once: after the DROP the old name is gone, and later runs skip the block.
            ' WITH CHECK validates every existing row. A row whose status is outside the new list
            ' makes the ADD fail, and the catch then ends this method.
            strComando = "IF exists(SELECT * from INFORMATION_SCHEMA.TABLE_CONSTRAINTS Tab, INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE Col " & vbCrLf
            strComando += " WHERE Col.Constraint_Name = Tab.Constraint_Name AND Col.Table_Name = Tab.Table_Name  AND Col.Table_Name = 'SATBLOG_ORDEMSERVICO' and tab.CONSTRAINT_NAME = 'CNS_SATBLOG_ORDEMSERVICO_STATUS')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO] DROP CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS]" & vbCrLf
            strComando += " ALTER TABLE [dbo].[SATBLOG_ORDEMSERVICO] WITH CHECK ADD CONSTRAINT [CNS_SATBLOG_ORDEMSERVICO_STATUS2] CHECK (([status]='PENDENTE DE PECAS' OR [status]='EM AVALIACAO' OR [status]='ENVIAR ORCAMENTO' OR [status]='EM ANDAMENTO' OR [status]='AGUARDANDO APROVACAO' OR [status]='FINALIZADA' OR [status]='CANCELADA' OR [status]='PENDENTE' OR [status]='ENTREGUE' OR [status]='PENDENTE' OR [status]='ORCAMENTO APROVADO' OR [status]='ORCAMENTO CANCELADO' OR [status]='FINALIZADA COM PENDENCIA' OR [status]='ENTREGUE CONCLUIDO' OR [status]='ENTREGUE CANCELADO'))"
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' Adds nullable varchar(10) columns: SatusCalces and SatusVertis on satbfis_Tributacao
            ' and satbcad_NCM, and StatusCalces and StatusVertis on satbfis_Situacao. Each guard
            ' tests the exact name its ALTER adds. If the two spellings ever differed, the first
            ' run would add the column and every later run would retry the ALTER and fail.
            strComando = "if not exists (select * from syscolumns C where C.id = OBJECT_ID('satbfis_Tributacao') and C.name = 'SatusCalces')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " " & vbTab & "Alter Table satbfis_Tributacao Add SatusCalces varchar(10)" & vbCrLf
            strComando += " End" & vbCrLf
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('satbfis_Tributacao') and C.name = 'SatusVertis')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " " & vbTab & "Alter Table satbfis_Tributacao Add SatusVertis varchar(10)" & vbCrLf
            strComando += " End" & vbCrLf
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('satbfis_Situacao') and C.name = 'StatusCalces')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " " & vbTab & "Alter Table satbfis_Situacao Add StatusCalces varchar(10)" & vbCrLf
            strComando += " End" & vbCrLf
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('satbfis_Situacao') and C.name = 'StatusVertis')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " " & vbTab & "Alter Table satbfis_Situacao Add StatusVertis varchar(10)" & vbCrLf
            strComando += " End" & vbCrLf
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('satbcad_NCM') and C.name = 'SatusCalces')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " " & vbTab & "Alter Table satbcad_NCM Add SatusCalces varchar(10)" & vbCrLf
            strComando += " End" & vbCrLf
            objRepositorio.sbExecutar(strComando)

            strComando = " if not exists (select * from syscolumns C where C.id = OBJECT_ID('satbcad_NCM') and C.name = 'SatusVertis')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " " & vbTab & "Alter Table satbcad_NCM Add SatusVertis varchar(10)" & vbCrLf
            strComando += " End" & vbCrLf
            objRepositorio.sbExecutar(strComando)

            ' Widens NumDup in TBCRE to varchar(20) when its defined length is below 20; a
            ' varchar(15) column, for example, reports 15 and is widened. The X.ID = Y.ID join
            ' ties the column to the TBCRE object found by name.
            strComando = " IF EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBCRE' AND X.NAME='NumDup' AND X.ID=Y.ID and X.length < 20)" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += " ALTER TABLE TBCRE ALTER COLUMN NumDup Varchar(20) NULL" & vbCrLf
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            ' These repeat the CodVendedor and CodAtendente additions made earlier in this method.
            ' Once those have run, a column with the searched name exists, and the guard skips the
            ' ALTER.
            strComando = " IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='SATBLOG_ORDEMSERVICO' AND X.NAME='CodVendedor')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += "     ALTER TABLE SATBLOG_ORDEMSERVICO ADD CodVendedor Int NULL" & vbCrLf
            strComando += " End"
            objRepositorio.sbExecutar(strComando)

            strComando = " IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='SATBLOG_ORDEMSERVICO' AND X.NAME='CodAtendente')" & vbCrLf
            strComando += " Begin" & vbCrLf
            strComando += "     ALTER TABLE SATBLOG_ORDEMSERVICO ADD CodAtendente Int NULL" & vbCrLf
            strComando += " End"
            objRepositorio.sbExecutar(strComando)
            
            ' PswUsr and CodUsr in TBSEG are widened to varchar(30) and declared nullable only
            ' when shorter than 30. A column already at 30 or more is left unchanged, so the NULL
            ' setting is applied only together with the widening.
            strComando = "If exists (Select * from syscolumns where id = OBJECT_ID('TBSEG') and name = 'PswUsr' and length < 30)" & vbCrLf
            strComando += "Begin" & vbCrLf
            strComando += vbTab & "alter table TBSEG alter column PswUsr varchar(30) null" & vbCrLf
            strComando += "End " & vbCrLf
            objRepositorio.sbExecutar(strComando)
            
            strComando = "If exists (Select * from syscolumns where id = OBJECT_ID('TBSEG') and name = 'CodUsr' and length < 30)" & vbCrLf
            strComando += "Begin" & vbCrLf
            strComando += vbTab & "alter table TBSEG alter column CodUsr varchar(30) null" & vbCrLf
            strComando += "End " & vbCrLf
            objRepositorio.sbExecutar(strComando)
            
            ' DscItem is a key column of index ITBMAT2, and a column used by an index cannot be
            ' altered. So the index is dropped, DscItem is widened to varchar(700), and ITBMAT2 is
            ' recreated with the same column list. If ITBMAT2's definition ever changes, this
            ' CREATE INDEX must change with it, or the widening would rebuild the old definition.
            ' The test reads the byte size: a varchar(200) column gives 200 and runs the block.
            strComando = "If exists(Select * from syscolumns where id = OBJECT_ID('TBMAT') and name = 'DscItem' and length < 700)"
            strComando += "Begin"
            strComando += "   drop Index ITBMAT2 On TBMAT" & vbTab
            strComando += "   ALTER TABLE TBMAT ALTER COLUMN DscItem Varchar(700)"
            strComando += "   Create Index ITBMAT2 On TBMAT(Empresa, GrpItem, GrpItem2, GrpItem3, GrpItem4, TpDist, StTr, CodItem, DscItem, CodEquiv, UltCForn, RazFornec, PercPrc1, PrcItem4)" & vbTab
            strComando += "End"
            objRepositorio.sbExecutar(strComando)
            
            ' Same drop, widen and recreate sequence for TBMATEQ and its index ITBMATEQ2, which
            ' also has DSCITEM among its key columns.
            strComando = "If exists(Select * from syscolumns where id = OBJECT_ID('TBMATEQ') and name = 'DscItem' and length < 700)"
            strComando += "Begin"
            strComando += "   drop Index ITBMATEQ2 on TBMATEQ"
            strComando += "   ALTER TABLE TBMATEQ ALTER COLUMN DscItem Varchar(700)"
            strComando += "   Create Index ITBMATEQ2 On TBMATEQ(EMPRESA, TIPO, CODITEM, CODEQUIV, DSCITEM, DISPON, CODREF, RAZFORNEC, GRPITEM, GRPITEM2, GRPITEM3, GRPITEM4)" & vbTab
            strComando += "End"
            objRepositorio.sbExecutar(strComando)
            
        Catch ex As Exception
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' No stored procedures are created in this update; the override is empty.
    ''' </summary>
    Protected Overrides Sub sbExecutarProcedures()
    End Sub

    ''' <summary>
    ''' Inserts rows into TBAPM for EMPRESA 1, one per PROJETO and CODAPM pair. Each row sets
    ''' BLOQUEIO, CARTAO and SEQOBRIG to 'Não', CLASSE to a single space, and both status columns to
    ''' 'PENDENTE'. Unlike sbExecutarInserts, these inserts have no existence test, so a second run
    ''' sends the same rows again. If TBAPM rejects one, that failure skips the remaining inserts
    ''' through the catch.
    ''' </summary>
    Protected Overrides Sub sbExecutarTarefas()
        Try
            ' Each insert names its columns, so any TBAPM column outside this list takes its
            ' default or NULL.
            Dim strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'SA_PDV_PDV','LIB','Liberar PDV em uso','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'SA_PDV_PDV','SALVAR','Salvar PDV','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'SA_PDV_PDV','ABRIR','Abrir Cadastro PDV','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','ABRIR','Abrir o NFCE','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','FECHAR','Fechar o NFCE','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','CANCNF','Cancelar NFCE','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','CANCIT','Cancelar Item NFCE','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','CONFIG','Configuracao NFCE','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','TURNO','Trocar Turno','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','SANG','Sangria','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','SUPRI','Suprimento','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','Devolucao','Devolucao','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'DOCUMENTO','DEVENT','Abrir tela de devolução entrada de documento','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'DOCUMENTO','DEVSAI','Abrir tela de devolução saida de documento','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

            strComando = "INSERT INTO TBAPM(EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALCULO','ENTRIB','Abrir tela de triubutação ou situaçao','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strComando)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Tarefas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates both views on every run: each is dropped if present, then created from the
    ''' definition here, so a changed SELECT reaches databases that already have the view. In SQL
    ''' Server, CREATE VIEW must be the first statement of its batch. That is why the conditional
    ''' DROP goes through its own sbExecutar call before the CREATE. If a CREATE fails, that view is
    ''' absent until a later run succeeds.
    ''' </summary>
    Protected Overrides Sub sbExecutarViews()
        Try
            Dim strComando = " IF EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SAVW_GLO_LOG_SISTEMA' AND TYPE = 'V')"
            strComando += " DROP VIEW SAVW_GLO_LOG_SISTEMA "
            objRepositorio.sbExecutar(strComando)

            ' Joins each log row to its code description and passes Dados through as XML. While
            ' the foreign key on SATB_GLO_LOG_SISTEMA.CODIGO is enforced, every log row has a
            ' matching code, so the INNER JOIN drops no rows.
            strComando = " CREATE VIEW SAVW_GLO_LOG_SISTEMA AS"
            strComando += " SELECT"
            strComando += " L.EMPRESA,"
            strComando += " L.CODIGO,"
            strComando += " C.TIPO,"
            strComando += " C.MODULO,"
            strComando += " C.PROJETO,"
            strComando += " L.ROTINA,"
            strComando += " C.DESCRICAO,"
            strComando += " C.TIPOCHAVE,"
            strComando += " L.CHAVE,"
            strComando += " L.DADOS,"
            strComando += " L.DATA,"
            strComando += " L.HORA,"
            strComando += " L.USUARIOLIBERACAO,"
            strComando += " L.USUARIO"
            strComando += " FROM"
            strComando += " SATB_GLO_LOG_SISTEMA L"
            strComando += " INNER JOIN SATB_GLO_LOG_CODIGOS C ON"
            strComando += " C.CODIGO = L.CODIGO"
            objRepositorio.sbExecutar(strComando)

            strComando = " IF EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME = 'SAVWPDV_PDVS_ATIVOS' AND TYPE = 'V')"
            strComando += " DROP VIEW SAVWPDV_PDVS_ATIVOS "
            objRepositorio.sbExecutar(strComando)

            ' Lists each registered terminal with its newest session from SATBPDV_PDV_LOG. The
            ' LEFT JOIN keeps terminals that have no log rows. For those, the log columns are
            ' NULL, and the ISNULL calls turn them into an empty MAQUINA and USUARIO and a TURNO
            ' of 0.
            strComando = " CREATE VIEW SAVWPDV_PDVS_ATIVOS AS"
            strComando += " SELECT"
            strComando += " P.EMPRESA,"
            strComando += " P.NUMEROPDV,"
            strComando += " P.ULTIMAATIVIDADE,"
            strComando += " P.MENSAGEM,"
            ' A terminal shows INATIVO if its stored STATUS is anything other than 'ATIVO', or if
            ' its last activity is more than five minutes old. DATEDIFF(MINUTE, ...) counts minute
            ' boundaries crossed. With ULTIMAATIVIDADE at 10:00 and GETDATE at 10:05 the result is
            ' 5, not above 5, so an ATIVO terminal stays ATIVO; at 10:06 the result is 6 and it
            ' shows INATIVO. GETDATE is the server's clock, so ULTIMAATIVIDADE has to be written
            ' on that same clock.
            strComando += " STATUS = CASE WHEN ((DATEDIFF(MINUTE, P.ULTIMAATIVIDADE, GETDATE()) > 5) OR P.STATUS <> 'ATIVO') THEN 'INATIVO' ELSE 'ATIVO' END,"
            strComando += " ISNULL(L.MAQUINA, '') AS MAQUINA,"
            strComando += " ISNULL(L.USUARIO, '') AS USUARIO,"
            strComando += " ISNULL(L.TURNO, 0) AS TURNO"
            strComando += " FROM"
            strComando += " SATBPDV_PDV P"
            strComando += " LEFT JOIN SATBPDV_PDV_LOG L ON"
            strComando += " L.EMPRESA = P.EMPRESA "
            strComando += " AND L.NUMEROPDV = P.NUMEROPDV"
            strComando += " Where"
            ' The two correlated subqueries fetch the DATA and the HORA of the newest log row for
            ' the terminal, and only a joined row matching both is kept. Text ordering matches
            ' time ordering only when the values are fixed-width with the largest unit first. For
            ' a terminal with no log, L.EMPRESA is NULL, so the subquery returns nothing. Both
            ' sides then become '' and the row is kept.
            strComando += " isnull(L.DATA, '') = isnull((Select top 1 isnull(Data, '') From SATBPDV_PDV_LOG where empresa = L.EMPRESA and NUMEROPDV = L.NUMEROPDV order by data desc, hora desc), '')"
            strComando += " and isnull(L.HORA, '') = isnull((Select top 1 isnull(Hora, '') From SATBPDV_PDV_LOG where empresa = L.EMPRESA and NUMEROPDV = L.NUMEROPDV  order by data desc, hora desc), '')"
            ' GROUP BY merges only rows identical in every listed column, such as two log rows
            ' sharing the newest DATA and HORA with the same machine, user and shift. If such rows
            ' differ in MAQUINA, USUARIO or TURNO, both pass the filter and the terminal appears
            ' twice. P.STATUS is in the list so the CASE above can read it.
            strComando += " GROUP BY"
            strComando += " P.EMPRESA,"
            strComando += " P.NUMEROPDV,"
            strComando += " P.ULTIMAATIVIDADE,"
            strComando += " P.MENSAGEM,"
            strComando += " P.STATUS,"
            strComando += " L.MAQUINA,"
            strComando += " L.USUARIO,"
            strComando += " L.TURNO"
            objRepositorio.sbExecutar(strComando)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Views.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' No data updates run in this update; the override is empty.
    ''' </summary>
    Protected Overrides Sub sbExecutarUpdates()
    End Sub

    ''' <summary>
    ''' Seeds codes 1 to 4 of SATB_GLO_LOG_CODIGOS, which log rows in SATB_GLO_LOG_SISTEMA must
    ''' reference through their foreign key. Each insert is guarded by its CODIGO. So a rerun adds
    ''' only the missing codes and never overwrites an existing row, even one whose text differs
    ''' from what is written here.
    ''' </summary>
    Protected Overrides Sub sbExecutarInserts()
        Try
            ' The VALUES list names no columns and relies on the table's column order. For code 1,
            ' 'INCLUSAO' lands in TIPO, 'NUMEROPDV' in TIPOCHAVE, 'FRENTE DE LOJA' in MODULO,
            ' 'SA_PDV_PDV' in PROJETO, and the final text in DESCRICAO. The IF and the INSERT form
            ' one conditional statement; the vbCrLf between them is only whitespace.
            Dim strComando = "if not exists (Select * from SATB_GLO_LOG_CODIGOS where CODIGO = 1)" & vbCrLf
            strComando += " insert into SATB_GLO_LOG_CODIGOS values(1, 'INCLUSAO', 'NUMEROPDV', 'FRENTE DE LOJA', 'SA_PDV_PDV', 'Inclusao de PDV')"
            objRepositorio.sbExecutar(strComando)

            strComando = "if not exists (Select * from SATB_GLO_LOG_CODIGOS where CODIGO = 2)" & vbCrLf
            strComando += " insert into SATB_GLO_LOG_CODIGOS values(2, 'ALTERACAO', 'NUMEROPDV', 'FRENTE DE LOJA', 'SA_PDV_PDV', 'Alteração de PDV')"
            objRepositorio.sbExecutar(strComando)
            
            strComando = "if not exists (Select * from SATB_GLO_LOG_CODIGOS where CODIGO = 3)" & vbCrLf
            strComando += " insert into SATB_GLO_LOG_CODIGOS values(3, 'LIBERACAO', 'NUMEROPDV', 'FRENTE DE LOJA', 'SA_PDV_PDV', 'Liberacao de PDV em uso')"
            objRepositorio.sbExecutar(strComando)

            ' Unlike codes 1 to 3, this code carries TIPOCHAVE 'ID', MODULO 'NFCE' and PROJETO
            ' 'CALNOTEC'.
            strComando = "if not exists (Select * from SATB_GLO_LOG_CODIGOS where CODIGO = 4)" & vbCrLf
            strComando += " insert into SATB_GLO_LOG_CODIGOS values(4, 'LIBERACAO', 'ID', 'NFCE', 'CALNOTEC', 'Liberacao de desconto maximo')"
            objRepositorio.sbExecutar(strComando)
            
        Catch ex As Exception
            sbGravaLog("Erro ao executar Inserts.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' No triggers are created in this update; the override is empty.
    ''' </summary>
    Protected Overrides Sub sbExecutarTriggers()

    End Sub

    ''' <summary>
    ''' No registration work runs in this update; the override is empty.
    ''' </summary>
    Protected Overrides Sub sbExecutarRegistro()

    End Sub

    ''' <summary>
    ''' Runs sbExecutarArquivos against its own repository instead of the objRepositorio the other
    ''' steps use. The local variable of the same name hides that member inside this method. The
    ''' repository is built from strVersao with the text "1" appended. If that constructor throws,
    ''' the local is still Nothing, so the Finally block skips Dispose and only the logged error
    ''' remains.
    ''' </summary>
    Protected Overrides Sub sbExecutarAssincrono()
        ' Declared outside the Try so the Finally block can reach it. It starts as Nothing so the
        ' Finally can tell whether construction succeeded.
        Dim objRepositorio As repPririLio = Nothing
        Try
            'cria repositório Mestre
            objRepositorio = New repPririLio(strVersao & "1")
            sbExecutarArquivos(objRepositorio)
        Catch ex As Exception
            sbGravaLog("Erro ao executar processo assincrono.", ex)
        Finally
            ' Dispose runs whether or not sbExecutarArquivos throws.
            If objRepositorio IsNot Nothing Then objRepositorio.Dispose()


            objRepositorio = Nothing
        End Try
    End Sub

End Class
