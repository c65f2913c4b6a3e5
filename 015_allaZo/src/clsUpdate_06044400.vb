''' <summary>
''' Moves a SQL Server database to update step 06044400 by filling in the phase methods of
''' absUpdateDB with T-SQL batches sent through the inherited objRepositorio. Table creation and
''' column changes test sysobjects or syscolumns first, so a rerun skips work already done. Views
''' are dropped and rebuilt on every run, and log codes are inserted only when absent, while the
''' TBAPM rows carry no such test. Several views read tables and columns that the creation and
''' alteration phases add, and VWFiscalNota reads VwFiscalItem. Each non-empty phase runs inside one
''' Try, so its first failing batch ends that phase and is logged by sbGravaLog, never rethrown.
''' </summary>
Friend NotInheritable Class clsUpdate_06044400
    Inherits absUpdateDB

#Region " Construtores "

    Public Sub New()

        ' Passes the step code to the base in two forms: the eight-character text "06044400", and
        ' CStr(6044400), which yields "6044400" because the integer literal has no leading zero.
        ' The two strings therefore differ by that zero. The False flag is passed through
        ' unchanged.
        MyBase.New("06044400", CStr(6044400), False)

    End Sub

#End Region

#Region " Métodos Sobrescritos "

    ''' <summary>
    ''' Creates each table of this step only when sysobjects shows it missing, with parents before
    ''' children: satbrot_Roteiros before satbrot_Roteiro_Cliente, satbglo_Relatorios before its
    ''' VaultSync table, and satbglo_Tabelas before satbglo_Colunas and satbglo_Colunas_Rel.
    ''' Likewise satbrot_ModeloRota comes before its client table, and satb_ccl_Bloco before Pedido,
    ''' ItemPedido and ItemPedido_Hist. Every FOREIGN KEY names a table made earlier here, so moving
    ''' a child ahead of its parent makes that CREATE fail on a fresh database. A table that already
    ''' exists is left as it is, even if its columns differ from the ones written here.
    ''' </summary>
    Protected Overrides Sub sbExecutarCriacaoTabelas()

        ' One Try covers all twenty batches, so the first failure skips every table after it. On
        ' the next run the existence guards pass over the tables already made, and creation
        ' resumes at the one that failed.
        Try

            ' strSQL is rebuilt for each table: every block in this method opens with a plain
            ' assignment before the += appends, so no text from the previous batch carries into
            ' the next.
            Dim strSQL As String

            ' The IF NOT EXISTS, BEGIN and CREATE travel as one batch, so the check and the
            ' creation reach the server together. The type 'U' filter means only a user table of
            ' this name suppresses the CREATE.
            strSQL = "If not exists(select * from sysobjects where id = object_id('SATBFIN_BOLETO') and type = 'U')"
            strSQL += " Begin"
            ' SATBFIN_BOLETO has no primary key or index, so the database itself does not reject
            ' repeated rows. Dates are kept as eight-character text and print times as six.
            ' NossoNum (17) and NumDup (8) start narrow here; sbExecutarAlteracaoTabelas widens
            ' them to 30 whenever the stored NossoNum length is below 30.
            strSQL += " CREATE TABLE [dbo].[SATBFIN_BOLETO]("
            strSQL += " [Empresa] [smallint] Not NULL,"
            strSQL += " [CodBco] [varchar](3) Not NULL,"
            strSQL += " [CodAge] [varchar](5) Not NULL,"
            strSQL += " [CodCta] [varchar](12) Not NULL,"
            strSQL += " [TpCodigo] [smallint] NULL,"
            strSQL += " [NumDup] [varchar](8) Not NULL,"
            strSQL += " [DtEmiss] [varchar](8) Not NULL,"
            strSQL += " [DtVenc] [varchar](8) Not NULL,"
            strSQL += " [Valor] [Decimal](18, 2) Not NULL,"
            strSQL += " [ValorLiquido] [Decimal](18, 2) Not NULL,"
            strSQL += " [SitBoleto] [varchar](1) NULL,"
            strSQL += " [Usuario] [varchar](20) NULL,"
            strSQL += " [DtImpressao] [varchar](8) Not NULL,"
            strSQL += " [HrImpressao] [varchar](6) Not NULL,"
            strSQL += " [NossoNum] [varchar](17) Not NULL,"
            strSQL += " [LinhaDig] [varchar](50) Not NULL,"
            strSQL += " [CodBarra] [varchar](50) Not NULL"
            strSQL += " )"
            strSQL += " End"

            ' sbExecutar receives the whole IF ... BEGIN ... END text at once; splitting the guard
            ' from the CREATE into separate calls would lose the condition.
            objRepositorio.sbExecutar(strSQL)

            ' SATBFIN_REMESSA repeats the bank-account columns of the boleto table and adds Lote,
            ' SeqRegDupEx and the remessa and receipt flags. Like the boleto table it has no key,
            ' and the alteration phase widens its NossoNum and NumDup to 30.
            strSQL = "If not exists(select * from sysobjects where id = object_id('SATBFIN_REMESSA') and type = 'U')"
            strSQL += " Begin"
            strSQL += " CREATE TABLE [dbo].[SATBFIN_REMESSA]("
            strSQL += " [Empresa] [smallint] Not NULL,"
            strSQL += " [TpCodigo] [smallint] NULL,"
            strSQL += " [NumDup] [varchar](8) Not NULL,"
            strSQL += " [SeqRegDupEx] [Int] Not NULL,"
            strSQL += " [CodBco] [varchar](3) Not NULL,"
            strSQL += " [CodAge] [varchar](5) Not NULL,"
            strSQL += " [CodCta] [varchar](12) Not NULL,"
            strSQL += " [Lote] [Int] Not NULL,"
            strSQL += " [DtGeracao] [varchar](8) Not NULL,"
            strSQL += " [HrGeracao] [varchar](6) Not NULL,"
            strSQL += " [ValorPagar] [Decimal](18, 2) Not NULL,"
            strSQL += " [ValorLiquido] [Decimal](18, 2) Not NULL,"
            strSQL += " [NossoNum] [varchar](17) Not NULL,"
            strSQL += " [TipoRemessa] [varchar](1) Not NULL,"
            strSQL += " [SituacaoRecebimento] [varchar](1) Not NULL,"
            strSQL += " [OcorrenciaRetorno] [varchar](1000) NULL,"
            strSQL += " [Usuario] [varchar](20) NULL"
            strSQL += " )"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' From here on each piece ends with vbCrLf, so the batch reaches the server as
            ' separate lines; in this block the leading spaces already keep the tokens apart.
            strSQL = "If Not exists(select * from sysobjects where id=OBJECT_ID('satbrot_Roteiros') and type = 'U')" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' satbrot_Roteiros is keyed on (Empresa, Id_Rota). Every date column is varchar(30)
            ' text, so any ordering on DataRoteiro or DataAtualizacao through their indexes is a
            ' string ordering. The alteration phase later adds Id_ModeloRota to this table.
            strSQL += " Create table satbrot_Roteiros(" & vbCrLf
            strSQL += " Empresa Int Not null," & vbCrLf
            strSQL += " Id_Rota Int Not null," & vbCrLf
            strSQL += " CodVendedor Int Not null, " & vbCrLf
            strSQL += " DataInclusao varchar(30) Not null," & vbCrLf
            strSQL += " DataRoteiro varchar(30) Not null," & vbCrLf
            strSQL += " DataEfetivacao varchar(30) Not null," & vbCrLf
            strSQL += " Observacao varchar(500) Not null, " & vbCrLf
            strSQL += " DataAtualizacao varchar(30) Not null, " & vbCrLf
            strSQL += " Situacao varchar(10) Not null," & vbCrLf
            strSQL += " primary key(Empresa, Id_Rota)" & vbCrLf
            strSQL += " )" & vbCrLf
            ' The CREATE INDEX statements sit inside the same BEGIN ... END as the CREATE TABLE,
            ' as in every block below. They therefore run only when the table is created now, and
            ' on a database where the table already exists, missing indexes are not added.
            strSQL += " create Index Isatbrot_Roteiros1 On satbrot_Roteiros (Empresa, CodVendedor)" & vbCrLf
            strSQL += " create Index Isatbrot_Roteiros2 On satbrot_Roteiros (Empresa, Situacao)" & vbCrLf
            strSQL += " create Index Isatbrot_Roteiros3 On satbrot_Roteiros (Empresa, DataRoteiro)" & vbCrLf
            strSQL += " create Index Isatbrot_Roteiros4 On satbrot_Roteiros (Empresa, DataAtualizacao)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satbrot_Roteiro_Cliente holds numbered client rows per route, keyed by (Empresa,
            ' Id_Rota, Sequencia). Its FOREIGN KEY requires the satbrot_Roteiros row with the same
            ' Empresa and Id_Rota, both when the table is created and whenever a row is inserted.
            strSQL = "If Not exists(Select * from sysobjects where id=OBJECT_ID('satbrot_Roteiro_Cliente') and type = 'U')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " Create table satbrot_Roteiro_Cliente(" & vbCrLf
            strSQL += " Empresa Int Not null," & vbCrLf
            strSQL += " Id_Rota Int Not null," & vbCrLf
            strSQL += " Sequencia Int Not null," & vbCrLf
            strSQL += " CodCliente Int Not null," & vbCrLf
            strSQL += " DataAtendimento varchar(30) Not null, " & vbCrLf
            ' Latitude and Longitude are stored as varchar(500) text, not numbers, so any
            ' arithmetic on them needs an explicit conversion.
            strSQL += " Latitude varchar(500) Not null," & vbCrLf
            strSQL += " Longitude varchar(500) Not null, " & vbCrLf
            strSQL += " Situacao varchar(10) Not null," & vbCrLf
            strSQL += " primary key(Empresa, Id_Rota, Sequencia)," & vbCrLf
            strSQL += " foreign key (Empresa, Id_Rota) references satbrot_Roteiros(Empresa, Id_Rota)" & vbCrLf
            strSQL += " )" & vbCrLf
            strSQL += " create Index Isatbrot_Roteiro_Cliente1 On satbrot_Roteiro_Cliente(Empresa, Id_Rota)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' In this block and the satbglo blocks that follow, the pieces carry no leading space,
            ' so the vbCrLf at the end of each piece is the only thing separating keywords.
            ' Removing it would join, for example, Begin and Create into one token.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satbglo_Relatorios') and type = 'U')" & vbCrLf
            strSQL += "Begin" & vbCrLf
            strSQL += "Create table satbglo_Relatorios (" & vbCrLf
            strSQL += "Chave varchar(50) not null," & vbCrLf
            strSQL += "Categoria varchar(50) not null," & vbCrLf
            strSQL += "Relatorio varchar(100) not null," & vbCrLf
            strSQL += "Descricao varchar(500) not null," & vbCrLf
            strSQL += "TipoComando varchar(50) not null," & vbCrLf
            ' Comando and Parametros are varchar(max) and NOT NULL, so an empty command or
            ' parameter list must be stored as an empty string rather than NULL.
            strSQL += "Comando varchar(max) not null," & vbCrLf
            strSQL += "Parametros varchar(Max) not null," & vbCrLf
            strSQL += "Saida varchar(1000) not null," & vbCrLf
            strSQL += "DataAtualizacao varchar(30) not null," & vbCrLf
            ' Chave is the primary key that satbglo_Relatorios_VaultSync references, which is why
            ' this table must exist before that one is created.
            strSQL += "primary key (Chave))" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios1 on satbglo_Relatorios (Relatorio)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios2 on satbglo_Relatorios (Categoria)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios3 on satbglo_Relatorios (DataAtualizacao)" & vbCrLf
            strSQL += "End"

            objRepositorio.sbExecutar(strSQL)

            ' satbglo_Relatorios_Vault uses an IDENTITY ID as its key, so the server assigns IDs
            ' in insert order. It carries Chave, Sequencial and Empresa but declares no FOREIGN
            ' KEY to satbglo_Relatorios.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satbglo_Relatorios_Vault') and type = 'U')" & vbCrLf
            strSQL += "Begin" & vbCrLf
            strSQL += "Create table satbglo_Relatorios_Vault (" & vbCrLf
            strSQL += "ID int identity not null," & vbCrLf
            strSQL += "Chave varchar(50) not null," & vbCrLf
            strSQL += "Empresa int not null," & vbCrLf
            strSQL += "Categoria varchar(50) not null," & vbCrLf
            strSQL += "Relatorio varchar(100) not null," & vbCrLf
            strSQL += "Sequencial int not null," & vbCrLf
            strSQL += "Dados varchar(max) not null," & vbCrLf
            strSQL += "DataAtualizacao varchar(30) not null," & vbCrLf
            ' A column of SQL Server type timestamp is a rowversion: the server sets a new,
            ' database-wide increasing value on every insert and update. The index
            ' Isatbglo_Relatorios_Vault4 lets rows be found by that value.
            strSQL += "Timestamp Timestamp," & vbCrLf
            strSQL += "Primary key (ID))" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_Vault1 on satbglo_Relatorios_Vault (Relatorio)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_Vault2 on satbglo_Relatorios_Vault (Categoria)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_Vault3 on satbglo_Relatorios_Vault (DataAtualizacao)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_Vault4 on satbglo_Relatorios_Vault (Timestamp)" & vbCrLf
            ' The (Chave, Sequencial) index is not unique, so several vault rows may share the
            ' same pair.
            strSQL += "create index Isatbglo_Relatorios_Vault5 on satbglo_Relatorios_Vault (Chave, Sequencial)" & vbCrLf
            strSQL += "End"

            objRepositorio.sbExecutar(strSQL)

            ' satbglo_Relatorios_VaultSync is keyed on (Chave, Sequencial, Empresa), and its
            ' FOREIGN KEY on Chave requires the matching satbglo_Relatorios row. UltimoTimestamp
            ' is bigint, a type into which rowversion values convert, as the savw_ccl_PedidoBloco
            ' view does.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satbglo_Relatorios_VaultSync') and type = 'U')" & vbCrLf
            strSQL += "Begin" & vbCrLf
            strSQL += "Create table satbglo_Relatorios_VaultSync (" & vbCrLf
            strSQL += "Chave varchar(50) not null," & vbCrLf
            strSQL += "Sequencial int not null," & vbCrLf
            strSQL += "Empresa int not null," & vbCrLf
            strSQL += "Descricao varchar(500) not null," & vbCrLf
            strSQL += "Parametros varchar(Max) not null," & vbCrLf
            strSQL += "Periodicidade varchar(100) not null," & vbCrLf
            strSQL += "Periodo int not null," & vbCrLf
            strSQL += "DataUltimaGeracao varchar(30) not null," & vbCrLf
            strSQL += "DataProximaGeracao varchar(30) not null," & vbCrLf
            strSQL += "UltimoTimestamp bigint Not null," & vbCrLf
            strSQL += "DataAtualizacao varchar(30) not null," & vbCrLf
            strSQL += "primary key (Chave, Sequencial, Empresa)," & vbCrLf
            strSQL += "foreign key (Chave) references satbglo_Relatorios(Chave))" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_VaultSync1 on satbglo_Relatorios_VaultSync (Chave)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_VaultSync2 on satbglo_Relatorios_VaultSync (Descricao)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_VaultSync3 on satbglo_Relatorios_VaultSync (DataProximaGeracao)" & vbCrLf
            strSQL += "create index Isatbglo_Relatorios_VaultSync4 on satbglo_Relatorios_VaultSync (Periodicidade)" & vbCrLf
            strSQL += "End"

            objRepositorio.sbExecutar(strSQL)

            ' This guard has no type filter, so any object named satbglo_Tabelas, a view for
            ' instance, prevents the table from being created.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satbglo_Tabelas'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Create table satbglo_Tabelas (" & vbCrLf
            strSQL += "ID_Tabela int not null, " & vbCrLf
            strSQL += "Nome varchar(500) not null," & vbCrLf
            strSQL += "Descricao varchar(1000) not null," & vbCrLf
            ' ID_Tabela is supplied by the caller, not generated, and satbglo_Colunas references
            ' it.
            strSQL += "primary Key (ID_Tabela))" & vbCrLf
            strSQL += "create index Isatbglo_Tabelas1 on satbglo_Tabelas(Nome)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satbglo_Colunas is keyed on (ID_Tabela, ID_Coluna), and its FOREIGN KEY requires the
            ' parent satbglo_Tabelas row. The savwglo_Colunas view later matches Nome here against
            ' the real column names in syscolumns.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satbglo_Colunas'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Create table satbglo_Colunas (" & vbCrLf
            strSQL += "ID_Tabela int not null, " & vbCrLf
            strSQL += "ID_Coluna int not null, " & vbCrLf
            strSQL += "Nome varchar(500) not null," & vbCrLf
            strSQL += "Descricao varchar(1000) not null," & vbCrLf
            strSQL += "primary Key (ID_Tabela, ID_Coluna)," & vbCrLf
            strSQL += "foreign key (ID_Tabela) references satbglo_Tabelas(ID_Tabela))" & vbCrLf
            strSQL += "create index Isatbglo_Colunas1 on satbglo_Colunas(ID_Tabela, Nome)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satbglo_Colunas_Rel links one catalogued column to another. Both pairs are FOREIGN
            ' KEYs into satbglo_Colunas, so both columns must be registered first. The table has
            ' no primary key, so the same link can be stored more than once.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satbglo_Colunas_Rel'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Create table satbglo_Colunas_Rel (" & vbCrLf
            strSQL += "ID_Tabela int not null, " & vbCrLf
            strSQL += "ID_Coluna int not null, " & vbCrLf
            strSQL += "ID_TabelaRel int not null, " & vbCrLf
            strSQL += "ID_ColunaRel int not null, " & vbCrLf
            strSQL += "foreign Key (ID_Tabela, ID_Coluna) references satbglo_Colunas(ID_Tabela, ID_Coluna)," & vbCrLf
            strSQL += "foreign Key (ID_TabelaRel, ID_ColunaRel) references satbglo_Colunas(ID_Tabela, ID_Coluna))" & vbCrLf
            strSQL += "create index Isatbglo_Colunas_Rel1 on satbglo_Colunas_Rel(ID_Tabela, ID_Coluna)" & vbCrLf
            strSQL += "create index Isatbglo_Colunas_Rel2 on satbglo_Colunas_Rel(ID_TabelaRel, ID_ColunaRel)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' This guard matches by name in sysobjects rather than through object_id, so a user
            ' table called satbrot_Zonas in any schema suppresses the CREATE.
            strSQL = " if not exists (select * from sysobjects where name = 'satbrot_Zonas' and type = 'U')" & vbCrLf
            strSQL += " Begin " & vbCrLf
            strSQL += " Create table satbrot_Zonas(" & vbCrLf
            strSQL += " Empresa int not null," & vbCrLf
            strSQL += " Id_Zona int Not null," & vbCrLf
            strSQL += " CodVendedor int Not null," & vbCrLf
            strSQL += " Nome varchar(200) Not null," & vbCrLf
            strSQL += " Descricao varchar(500) Not null," & vbCrLf
            strSQL += " Observacao varchar(500) Not null," & vbCrLf
            strSQL += " Situacao varchar(30) Not null," & vbCrLf
            strSQL += " DataHoraAtualizacao varchar(30) Not null," & vbCrLf
            strSQL += " Usuario varchar(100) Not null," & vbCrLf
            strSQL += " primary key(Empresa, Id_Zona)" & vbCrLf
            strSQL += " )" & vbCrLf
            strSQL += " create index Isatbrot_Zonas1 On satbrot_Zonas(Empresa, Id_Zona)" & vbCrLf
            strSQL += " create index Isatbrot_Zonas2 On satbrot_Zonas(Empresa, CodVendedor)" & vbCrLf
            strSQL += " create index Isatbrot_Zonas3 On satbrot_Zonas(Empresa, Nome)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satbrot_ModeloRota stores Id_Zona only as an indexed integer. No FOREIGN KEY ties it
            ' to satbrot_Zonas, so the database accepts a zone number that has no row there.
            strSQL = " If Not exists (Select * from sysobjects where name = 'satbrot_ModeloRota' and type = 'U')" & vbCrLf
            strSQL += " Begin " & vbCrLf
            strSQL += " Create table satbrot_ModeloRota(" & vbCrLf
            strSQL += " Empresa int not null," & vbCrLf
            strSQL += " Id_Modelo int not null," & vbCrLf
            strSQL += " CodVendedor int not null," & vbCrLf
            strSQL += " Nome varchar(200) not null," & vbCrLf
            strSQL += " Descricao varchar(200) not null," & vbCrLf
            strSQL += " Id_Zona int not null," & vbCrLf
            strSQL += " Observacao varchar(500) not null," & vbCrLf
            strSQL += " Situacao varchar(30) not null," & vbCrLf
            strSQL += " DataHoraAtualizacao varchar(30) not null," & vbCrLf
            strSQL += " Usuario varchar(100) not null," & vbCrLf
            strSQL += " primary key(Empresa, Id_Modelo)" & vbCrLf
            strSQL += " )" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota1 on satbrot_ModeloRota(Empresa, CodVendedor)" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota2 on satbrot_ModeloRota(Empresa, Id_Zona)" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota3 on satbrot_ModeloRota(Empresa, CodVendedor, Id_Zona)" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota4 on satbrot_ModeloRota(Empresa, CodVendedor, Situacao)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satbrot_ModeloRota_Cliente is keyed on (Empresa, Id_Modelo, Sequencia). Its FOREIGN
            ' KEY requires the satbrot_ModeloRota row, which is why that table is created just
            ' above.
            strSQL = " if not exists (select * from sysobjects where name = 'satbrot_ModeloRota_Cliente' and type = 'U')" & vbCrLf
            strSQL += " Begin " & vbCrLf
            strSQL += " Create table satbrot_ModeloRota_Cliente(" & vbCrLf
            strSQL += " Empresa int not null," & vbCrLf
            strSQL += " Id_Modelo int not null," & vbCrLf
            strSQL += " Sequencia int not null," & vbCrLf
            strSQL += " CodCliente int not null," & vbCrLf
            strSQL += " Nome varchar(200) not null," & vbCrLf
            strSQL += " Observacao varchar(500) not null," & vbCrLf
            strSQL += " Situacao varchar(30) not null," & vbCrLf
            strSQL += " DataHoraAtualizacao varchar(30) not null," & vbCrLf
            strSQL += " Usuario varchar(100) not null," & vbCrLf
            strSQL += " primary key(Empresa, Id_Modelo, Sequencia)," & vbCrLf
            strSQL += " foreign key (Empresa, Id_Modelo) references satbrot_ModeloRota(Empresa, Id_Modelo)" & vbCrLf
            strSQL += " )" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota_Cliente1 on satbrot_ModeloRota_Cliente(Empresa, Id_Modelo)" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota_Cliente2 on satbrot_ModeloRota_Cliente(Empresa, Id_Modelo, CodCliente)" & vbCrLf
            strSQL += " create index Isatbrot_ModeloRota_Cliente3 on satbrot_ModeloRota_Cliente(Empresa, Id_Modelo, Situacao)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_Bloco is the parent of VendedorBloco and Pedido, so it is created first
            ' among the satb_ccl tables. PosX, PosY, Altura and Largura are floats, and the
            ' savw_ccl_PedidoBloco view reads MultiPedido.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_Bloco'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_Bloco(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Bloco integer not null," & vbCrLf
            strSQL += "Sequencia integer not null," & vbCrLf
            strSQL += "Tipo varchar(30) not null," & vbCrLf
            strSQL += "Nome varchar(100) not null," & vbCrLf
            strSQL += "Descricao varchar(500) not null," & vbCrLf
            strSQL += "PosX float not null," & vbCrLf
            strSQL += "PosY float not null," & vbCrLf
            strSQL += "Altura float not null," & vbCrLf
            strSQL += "Largura float not null," & vbCrLf
            strSQL += "Capacidade int not null," & vbCrLf
            strSQL += "Situacao integer not null," & vbCrLf
            strSQL += "MultiPedido integer not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "DataHoraAtualizacao varchar(50) not null," & vbCrLf
            ' The Timestamp column is a rowversion that the server changes on every write to the
            ' row. The order, item and observation tables below repeat this pattern, and each is
            ' indexed on it.
            strSQL += "Timestamp Timestamp not null," & vbCrLf
            strSQL += "primary key (Empresa, ID_Bloco)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_Bloco1 on satb_ccl_Bloco(Empresa, Situacao)" & vbCrLf
            strSQL += "create index Isatb_ccl_Bloco2 on satb_ccl_Bloco(Empresa, Tipo)" & vbCrLf
            strSQL += "create index Isatb_ccl_Bloco3 on satb_ccl_Bloco(Empresa, Nome)" & vbCrLf
            strSQL += "create index Isatb_ccl_Bloco4 on satb_ccl_Bloco(Empresa, Sequencia)" & vbCrLf
            strSQL += "create index Isatb_ccl_Bloco5 on satb_ccl_Bloco(Timestamp)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_VendedorBloco has no primary key, so a seller can be linked to a block more
            ' than once. HorarioInicio and HorarioFinal are text, so their combined index orders
            ' them as strings.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_VendedorBloco'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_VendedorBloco(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Bloco integer not null," & vbCrLf
            strSQL += "CodVendedor integer not null," & vbCrLf
            strSQL += "HorarioInicio varchar(30) not null," & vbCrLf
            strSQL += "HorarioFinal varchar(30) not null," & vbCrLf
            strSQL += "Situacao integer not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "DataHoraAtualizacao varchar(50) not null," & vbCrLf
            strSQL += "Timestamp Timestamp not null," & vbCrLf
            strSQL += "foreign key (Empresa, ID_Bloco) references  satb_ccl_Bloco(Empresa, ID_Bloco)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_VendedorBloco1 on satb_ccl_VendedorBloco(Empresa, ID_Bloco)" & vbCrLf
            strSQL += "create index Isatb_ccl_VendedorBloco2 on satb_ccl_VendedorBloco(Empresa, CodVendedor)" & vbCrLf
            strSQL += "create index Isatb_ccl_VendedorBloco3 on satb_ccl_VendedorBloco(Empresa, HorarioInicio, HorarioFinal)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_Pedido is keyed on (Empresa, ID_Pedido) with a FOREIGN KEY to
            ' satb_ccl_Bloco. ImpressaoPendente is NOT NULL here. For tables that lack it, the
            ' alteration phase adds the same column as nullable with default 'NAO'.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_Pedido'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_Pedido(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Pedido integer not null," & vbCrLf
            strSQL += "ID_NFCE integer not null," & vbCrLf
            strSQL += "Seq integer not null," & vbCrLf
            strSQL += "Comanda integer not null, " & vbCrLf
            strSQL += "CodCliente integer not null," & vbCrLf
            strSQL += "NomeCliente Varchar(100) not null," & vbCrLf
            strSQL += "ID_Bloco integer not null," & vbCrLf
            strSQL += "DataHora varchar(50) not null," & vbCrLf
            strSQL += "DataHoraFinalizacao varchar(50) not null," & vbCrLf
            ' Money columns are decimal(18,2). The savw_ccl_PedidoBloco view reads ValorTotal and
            ' falls back to 0.00 when a block has no active order.
            strSQL += "ValorProdutos decimal (18,2) not null," & vbCrLf
            strSQL += "ValorDesconto decimal (18,2) not null," & vbCrLf
            strSQL += "ValorAcrecimo decimal (18,2) not null," & vbCrLf
            strSQL += "ValorTotal decimal (18,2) not null," & vbCrLf
            strSQL += "CodVendedor integer not null," & vbCrLf
            strSQL += "QuantidadePessoas integer not null," & vbCrLf
            strSQL += "Observacao varchar(500) not null," & vbCrLf
            strSQL += "Situacao integer not null," & vbCrLf
            strSQL += "ImpressaoPendente varchar(3) not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "Timestamp Timestamp not null," & vbCrLf
            strSQL += "primary key (Empresa, ID_Pedido)," & vbCrLf
            strSQL += "Foreign Key (Empresa, ID_Bloco) references satb_ccl_Bloco(Empresa, ID_Bloco)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido1 on satb_ccl_Pedido(Empresa, ID_Bloco)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido2 on satb_ccl_Pedido(Empresa, Situacao)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido3 on satb_ccl_Pedido(Empresa, Seq)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido4 on satb_ccl_Pedido(Empresa, CodCliente)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido5 on satb_ccl_Pedido(Empresa, DataHora)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido6 on satb_ccl_Pedido(Empresa, CodVendedor)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido7 on satb_ccl_Pedido(Empresa, ID_NFCE)" & vbCrLf
            strSQL += "create index Isatb_ccl_Pedido8 on satb_ccl_Pedido(Timestamp)" & vbCrLf
            strSQL += "create Index Isatb_ccl_Pedido9 On satb_ccl_Pedido(Empresa, Situacao, ImpressaoPendente)" & vbCrLf
            strSQL += "create Index Isatb_ccl_Pedido10 On satb_ccl_Pedido(Empresa, ImpressaoPendente)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_ItemPedido is keyed on (Empresa, ID_Pedido, Sequencia) and requires its
            ' satb_ccl_Pedido row. Quantities keep four decimal places, while values keep two.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_ItemPedido'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_ItemPedido(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Pedido integer not null," & vbCrLf
            strSQL += "Sequencia integer not null," & vbCrLf
            strSQL += "DataHora varchar(50) not null," & vbCrLf
            strSQL += "Grupo varchar(50) not null," & vbCrLf
            strSQL += "CodMat varchar(100) not null," & vbCrLf
            strSQL += "CodEquiv varchar(100) not null," & vbCrLf
            strSQL += "Descricao varchar(700) not null," & vbCrLf
            strSQL += "TipoPreco integer not null," & vbCrLf
            strSQL += "ValorUnitario decimal (18,2) not null," & vbCrLf
            strSQL += "QuantidadeUnidade decimal (18,4) not null," & vbCrLf
            strSQL += "Quantidade decimal (18,4) not null," & vbCrLf
            strSQL += "ValorTotal decimal (18,2) not null," & vbCrLf
            strSQL += "ItemRelacionado integer not null," & vbCrLf
            strSQL += "Observacao varchar(500) not null," & vbCrLf
            ' Situacao holds numeric item states that the views map to labels: 1 DIGITADO, 2
            ' ENVIADO, 3 PREPARACAO, 4 PRONTO and 5 ENTREGUE. Items at 7 or 8 are left out of
            ' savw_ccl_PedidoBloco.
            strSQL += "Situacao integer not null," & vbCrLf
            strSQL += "Prioridade integer not null," & vbCrLf
            strSQL += "DataHoraAtualizacao varchar(50) not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "Timestamp Timestamp not null," & vbCrLf
            strSQL += "primary key (Empresa, ID_Pedido, Sequencia)," & vbCrLf
            strSQL += "Foreign Key (Empresa, ID_Pedido) references satb_ccl_Pedido(Empresa, ID_Pedido)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido1 on satb_ccl_ItemPedido(Empresa, ID_Pedido)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido2 on satb_ccl_ItemPedido(Empresa, ID_Pedido, Sequencia)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido3 on satb_ccl_ItemPedido(Empresa, ID_Pedido, Situacao)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido4 on satb_ccl_ItemPedido(Empresa, ID_Pedido, CodMat)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido5 on satb_ccl_ItemPedido(Empresa, ID_Pedido, CodEquiv)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido6 on satb_ccl_ItemPedido(Timestamp)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido7 on satb_ccl_ItemPedido(Empresa, ID_Pedido, Situacao, Prioridade)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_ItemPedido_Hist has no key or rowversion. Its composite FOREIGN KEY
            ' requires the item row, so a history row can only be written after the item exists,
            ' and the item cannot be deleted while history rows point to it.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_ItemPedido_Hist'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_ItemPedido_Hist(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Pedido integer not null," & vbCrLf
            strSQL += "Sequencia integer not null," & vbCrLf
            strSQL += "DataHora varchar(50) not null," & vbCrLf
            strSQL += "Situacao integer not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "Foreign key (Empresa, ID_Pedido, Sequencia) references satb_ccl_ItemPedido(Empresa, ID_Pedido, Sequencia)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido_Hist1 on satb_ccl_ItemPedido_Hist(Empresa, ID_Pedido)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido_Hist2 on satb_ccl_ItemPedido_Hist(Empresa, ID_Pedido, Sequencia, Situacao)" & vbCrLf
            strSQL += "create index Isatb_ccl_ItemPedido_Hist3 on satb_ccl_ItemPedido_Hist(Empresa, Usuario)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_Observacoes is keyed on (Empresa, ID_Observacao) and indexed by Tipo. It
            ' stands alone, with no FOREIGN KEY to the order tables.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_Observacoes'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_Observacoes(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Observacao integer not null," & vbCrLf
            strSQL += "Tipo integer not null," & vbCrLf
            strSQL += "Observacao varchar(500) not null," & vbCrLf
            strSQL += "DataHoraAtualizacao varchar(50) not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "Timestamp Timestamp not null," & vbCrLf
            strSQL += "primary key (Empresa, ID_Observacao)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_Observacoes1 on satb_ccl_Observacoes(Empresa, Tipo)" & vbCrLf
            strSQL += "create index Isatb_ccl_Observacoes2 on satb_ccl_Observacoes(Timestamp)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' satb_ccl_HeaderComanda is keyed on (Empresa, ID_Sequencia). Comanda is only indexed,
            ' so the same comanda number may appear in several rows.
            strSQL = "if not exists (select * from sysobjects where id = object_id('satb_ccl_HeaderComanda'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "create table satb_ccl_HeaderComanda(" & vbCrLf
            strSQL += "Empresa integer not null," & vbCrLf
            strSQL += "ID_Sequencia integer not null," & vbCrLf
            strSQL += "Comanda integer not null," & vbCrLf
            strSQL += "DataHoraAtualizacao varchar(50) not null," & vbCrLf
            strSQL += "Usuario varchar(50) not null," & vbCrLf
            strSQL += "primary key (Empresa, ID_Sequencia)" & vbCrLf
            strSQL += ")" & vbCrLf
            strSQL += "create index Isatb_ccl_HeaderComanda1 on satb_ccl_HeaderComanda(Empresa, Comanda)" & vbCrLf
            strSQL += "create index Isatb_ccl_HeaderComanda2 on satb_ccl_HeaderComanda(Empresa, DataHoraAtualizacao)" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception

            ' The exception is logged and swallowed, so the method returns normally and its caller
            ' cannot tell from the call that some tables may be missing.
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Adds absent columns and widens columns that are too short, each in its own guarded batch.
    ''' Additions test syscolumns for the column name, while widenings test syscolumns.length.
    ''' Because most changes are separate batches, a run stopped by an error resumes on the next
    ''' attempt at the first change still pending. Views rebuilt in sbExecutarViews read several of
    ''' these columns: TBPAR's Class_* thresholds, TBCLI.Id_Zona, TBGRP.ContaCliente and Etapas, and
    ''' the TBDOCIT tax columns.
    ''' </summary>
    Protected Overrides Sub sbExecutarAlteracaoTabelas()

        Try

            Dim strSQL As String

            ' Columns added as nullable without a default leave every existing row NULL. Readers
            ' such as VwFiscalItem wrap CEST in isnull so it shows an empty string instead.
            strSQL = "If Not exists(Select * from syscolumns where id = object_id('TBMAT') and name = 'CEST')"
            strSQL += " Begin"
            strSQL += "    alter table TBMAT add CEST Varchar(7) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'CEST')"
            strSQL += " Begin"
            strSQL += "    alter table TBDOCIT add CEST Varchar(7) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' pICMSInterPart and the next five TBDOCIT columns are decimal(10,4) and nullable.
            ' Rows written before this step hold NULL, which VwFiscalItem turns into 0 through
            ' isnull.
            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'pICMSInterPart')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBDOCIT ADD pICMSInterPart Decimal(10, 4)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'pICMSUFDest')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBDOCIT ADD pICMSUFDest Decimal(10, 4)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'pFCPUFDest')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBDOCIT ADD pFCPUFDest Decimal(10, 4)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'vFCPUFDest')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBDOCIT ADD vFCPUFDest Decimal(10, 4)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'vICMSUFDest')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBDOCIT ADD vICMSUFDest Decimal(10, 4)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TBDOCIT') and name = 'vICMSUFRemet')"
            strSQL += " Begin"
            strSQL += " ALTER TABLE TBDOCIT ADD vICMSUFRemet Decimal(10, 4)"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' The three TbBan columns Carteira, CodUsuRem and Lote are each added by a separate
            ' batch, so one that is already present does not block the others.
            strSQL = "If not exists(select * from syscolumns where id = object_id('TbBan') and name = 'Carteira')"
            strSQL += " Begin"
            strSQL += "    alter table TbBan add Carteira Varchar(3) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TbBan') and name = 'CodUsuRem')"
            strSQL += " Begin"
            strSQL += "    alter table TbBan add CodUsuRem Varchar(20) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(select * from syscolumns where id = object_id('TbBan') and name = 'Lote')"
            strSQL += " Begin"
            strSQL += "    alter table TbBan add Lote Varchar(4) null"
            strSQL += " End"

            objRepositorio.sbExecutar(strSQL)

            ' The SATBPDV_NFCE columns Tipo and CpfCnpj are nullable; CpfCnpj allows 14
            ' characters.
            strSQL = "If Not exists(select * from syscolumns where id = object_id('SATBPDV_NFCE') and name = 'Tipo')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " ALTER TABLE SATBPDV_NFCE ADD Tipo varchar(10) null" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " If Not exists(Select * from syscolumns where id = object_id('SATBPDV_NFCE') and name = 'CpfCnpj')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " ALTER TABLE SATBPDV_NFCE ADD CpfCnpj varchar(14) null" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' RETEMIMPOSTO is a three-character text flag on TBCLI, nullable, with no default.
            strSQL = "If Not exists(select * from syscolumns where id = object_id('TBCLI') and name = 'RETEMIMPOSTO')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " ALTER TABLE TBCLI ADD RETEMIMPOSTO varchar(3) null" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' syscolumns.length counts bytes, which for varchar equals characters. A CODAPM of 10
            ' gives 10 < 20 and is widened, while one already at 20 or more is skipped and never
            ' shortened. PROJETO and MODULO follow below with 20 and 200.
            strSQL = "If exists(select * from syscolumns where id = object_id('TBAPM') and name = 'CODAPM' and length < 20)" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table TBAPM alter column CODAPM varchar(20)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' The TBAPM rows inserted in sbExecutarTarefas need this room. 'FIN_ENVIADO_BANCO' is
            ' 17 characters for PROJETO and 'CONTINGENCIA' is 12 for CODAPM, so narrower columns
            ' would make those inserts fail.
            strSQL = "If exists(Select * from syscolumns where id = object_id('TBAPM') and name = 'PROJETO' and length < 20)" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table TBAPM alter column PROJETO varchar(20)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' MODULO is widened to 200 because the first TBAPM description inserted by
            ' sbExecutarTarefas is more than 100 characters long.
            strSQL = "If exists(Select * from syscolumns where id = object_id('TBAPM') and name = 'MODULO' and length < 200)" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table TBAPM alter column MODULO varchar(200)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' TBVEN and, below, TBPEV get dataHoraAtualizacao as nullable varchar(19), which is
            ' text rather than a date type.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBVEN') and name = 'dataHoraAtualizacao')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE [dbo].[TBVEN] ADD [dataHoraAtualizacao] [varchar](19) NULL" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' SENHA on TBVEN holds up to 32 characters and is nullable.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBVEN') and name = 'SENHA')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE [dbo].[TBVEN] ADD [SENHA] [varchar](32) NULL" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBPEV') and name = 'dataHoraAtualizacao')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE [dbo].[TBPEV] ADD [dataHoraAtualizacao] [varchar](19) NULL" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' TIPOINSCRICAO is added to TBCLI and TBFOR by separate batches with the same
            ' definition, so either table can be missing it on its own.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBCLI') and name = 'TIPOINSCRICAO')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE TBCLI ADD TIPOINSCRICAO VARCHAR(3)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBFOR') and name = 'TIPOINSCRICAO')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE TBFOR ADD TIPOINSCRICAO VARCHAR(3)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Because RELATO is NOT NULL with DEFAULT('NAO'), SQL Server fills every existing
            ' TBCLI row with 'NAO' when the column is added. Without the default, the ALTER would
            ' fail on a table that already has rows.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBCLI') and name = 'RELATO')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE TBCLI ADD RELATO VARCHAR(3) DEFAULT('NAO') NOT NULL" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' CHAVES is NOT NULL xml with default '', so existing rows of the control table
            ' receive an empty XML value. The server-side control table gets the same column in
            ' the next batch.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('satbglo_vertiscontrole') and name = 'CHAVES')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table satbglo_vertiscontrole add CHAVES xml not null default ''" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "If not exists(Select * from syscolumns where id = object_id('satbglo_vertiscontrole_server') and name = 'CHAVES')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table satbglo_vertiscontrole_server add CHAVES xml not null default ''" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' One ALTER adds six FLOAT columns, but the guard checks only BaseIpi. If BaseIpi
            ' exists, none are added. If BaseIpi is missing while another of the six exists, the
            ' whole ALTER fails and the Try ends the phase. The columns are nullable, so the
            ' defaults apply only to new rows and existing rows read NULL.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBPEV') and name = 'BaseIpi')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE TBPEV ADD BaseIpi FLOAT Default 0, " & vbCrLf
            strSQL += " BaseIcms FLOAT Default 0," & vbCrLf
            strSQL += " BaseICMSSub FLOAT Default 0, " & vbCrLf
            strSQL += " ValICMS FLOAT Default 0," & vbCrLf
            strSQL += " ValIPI FLOAT Default 0," & vbCrLf
            ' The semicolon closes the ALTER before End, which is appended here without a line
            ' break.
            strSQL += " ValICMSSub FLOAT Default 0;"
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' TBPEVIT gets the same six tax columns under the same single BaseIpi check as TBPEV
            ' above.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBPEVIT') and name = 'BaseIpi')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE TBPEVIT ADD BaseIpi FLOAT Default 0, " & vbCrLf
            strSQL += " BaseIcms FLOAT Default 0," & vbCrLf
            strSQL += " BaseICMSSub FLOAT Default 0, " & vbCrLf
            strSQL += " ValICMS FLOAT Default 0," & vbCrLf
            strSQL += " ValIPI FLOAT Default 0," & vbCrLf
            strSQL += " ValICMSSub FLOAT Default 0;"
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' IDTributacao and IDSituacao are added together, guarded only by IDTributacao, with
            ' default 0 for new rows.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('TBPEVIT') and name = 'IDTributacao')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE TBPEVIT ADD IDTributacao int Default 0, " & vbCrLf
            strSQL += " IDSituacao int Default 0;"
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Both satbfin_boleto columns are widened under a single test on NossoNum. A table
            ' created by this step has NossoNum at 17, and 17 < 30, so NossoNum and NumDup both
            ' become varchar(30). Once NossoNum is 30, the NumDup change is skipped too.
            strSQL = "if exists(select * from syscolumns where id = object_id('satbfin_boleto') and name = 'NossoNum' and length < 30)" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " alter table satbfin_boleto alter column NossoNum varchar(30)" & vbCrLf
            strSQL += " alter table satbfin_boleto alter column NumDup varchar(30)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL += " If exists(Select * from syscolumns where id = object_id('satbfin_remessa') and name = 'NossoNum' and length < 30)" & vbCrLf
            strSQL += " begin" & vbCrLf
            ' satbfin_remessa's NossoNum and NumDup are widened to 30 under the same NossoNum
            ' length test, matching the boleto table.
            strSQL += " alter table satbfin_remessa alter column NossoNum varchar(30)" & vbCrLf
            strSQL += " alter table satbfin_remessa alter column NumDup varchar(30)" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' CONTINGENCIA is a three-character text column on SATBPDV_NFCE, with no NULL clause
            ' and no default.
            strSQL = "If not exists(Select * from syscolumns where id = object_id('SATBPDV_NFCE') and name = 'CONTINGENCIA')" & vbCrLf
            strSQL += " begin" & vbCrLf
            strSQL += " ALTER TABLE SATBPDV_NFCE ADD CONTINGENCIA VARCHAR(3)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Id_ModeloRota is nullable with default 0, so existing routes read NULL while new
            ' routes that omit it get 0.
            strSQL = " if not exists (select * from syscolumns where id = object_id('satbrot_Roteiros') and name = 'Id_ModeloRota')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table satbrot_Roteiros add Id_ModeloRota int default 0" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Fifteen TBPAR columns follow: a Piso, a Teto and a Tempo for each of High, Med, Low,
            ' New and Prospect, each in its own batch. savwcad_Cliente_Badge compares a client's
            ' average sale against Piso and Teto and adds Tempo as days, so these columns must
            ' exist before that view is created. They start as NULL on existing rows.
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_High_Piso')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_High_Piso decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_High_Teto')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_High_Teto decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_High_Tempo')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            ' The Tempo columns are int day counts, which the badge view passes to dateadd(DAY,
            ' ...).
            strSQL += " alter table TBPAR add Class_High_Tempo int" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Med_Piso')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Med_Piso decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Med_Teto')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Med_Teto decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Med_Tempo')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Med_Tempo int" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Low_Piso')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Low_Piso decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Low_Teto')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Low_Teto decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Low_Tempo')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Low_Tempo int" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_New_Piso')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_New_Piso decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_New_Teto')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_New_Teto decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_New_Tempo')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_New_Tempo int" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' The badge view picks Class_Prospect_Tempo for clients whose average sale is exactly
            ' 0.
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Prospect_Piso')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Prospect_Piso decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Prospect_Teto')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Prospect_Teto decimal(16, 4)" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = " if not exists (select * from syscolumns where id = object_id('TBPAR') and name = 'Class_Prospect_Tempo')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBPAR add Class_Prospect_Tempo int" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' TBCLI.Id_Zona is a nullable int, and savwcad_Cliente_Badge shows NULL as zone 0.
            strSQL = " if not exists (select * from syscolumns where id = object_id('TBCLI') and name = 'Id_Zona')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " alter table TBCLI add Id_Zona int" & vbCrLf
            strSQL += " end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' ContaCliente is nullable with default 1. Existing TBGRP rows therefore read NULL and
            ' drop out of savw_ccl_Grupos and savw_ccl_Produtos, which keep only the values 1 and
            ' 2, until a value is set. New groups that omit the column get 1 and show as PRODUTO.
            strSQL = "if not exists (select * from syscolumns where id = object_id('TBGRP') and name = 'ContaCliente')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Alter Table TBGRP add ContaCliente integer null default 1" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Etapas is nullable xml with default ''. Existing groups read NULL, and
            ' savw_ccl_Produtos passes the value through as it is.
            strSQL = "if not exists (select * from syscolumns where id = object_id('TBGRP') and name = 'Etapas')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Alter Table TBGRP add Etapas xml null default ''" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' Adds ImpressaoPendente to a satb_ccl_Pedido table that lacks it. Existing rows read
            ' NULL because the column is nullable, and new orders that omit it get 'NAO'. On a
            ' table made by this step's CREATE, the guard finds the column and skips.
            strSQL = "if not exists (select * from syscolumns where id = object_id('satb_ccl_Pedido') and name = 'ImpressaoPendente')" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Alter Table satb_ccl_Pedido add ImpressaoPendente varchar(3) null default 'NAO'" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception

            ' As in the other phases, the error is logged and not rethrown.
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Empty: this step sends no procedure batches.
    ''' </summary>
    Protected Overrides Sub sbExecutarProcedures()

    End Sub

    ''' <summary>
    ''' Inserts eleven TBAPM rows for company 1, one batch each, with no existence test, so every
    ''' run sends all eleven again; whether a repeat is rejected depends on the constraints on
    ''' TBAPM. If one insert throws, the rows after it are skipped and the error is logged. Each row
    ''' writes 'Não' for BLOQUEIO, CARTAO and SEQOBRIG, a single space for CLASSE, and 'PENDENTE'
    ''' for both status columns.
    ''' </summary>
    Protected Overrides Sub sbExecutarTarefas()

        Try

            Dim strSQL As String

            ' The MODULO text here runs past 100 characters and PROJETO is 17. They fit only after
            ' sbExecutarAlteracaoTabelas widens MODULO to 200 and PROJETO to 20.
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'FIN_ENVIADO_BANCO','ATUALIZACAO','Habilitar os campos de Data de Prorrogação e Outros acréscimos quando o titulo estiver enviado para o banco','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CALNOTEC','CONTINGENCIA','Modo de contingencia da NFCE','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            ' The nine CONTACLIENTE rows share the PROJETO value 'CONTACLIENTE ' with a trailing
            ' space. SQL Server ignores trailing spaces when comparing varchar values with =, so a
            ' lookup for 'CONTACLIENTE' still matches them.
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','CANPED','Cancelar pedido','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','CANITM','Cancelar item','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','DESC','desconto no pedido','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','ACRES','acrescimo no pedido','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','TRCVEN','troca de vendedor','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','TRCSIT','Troca de situação','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','TRCCLI','Troca de cliente','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','TRCBLC','Troca de bloco','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG, StatusCalces, StatusVertis) VALUES(1,'CONTACLIENTE ','CONFIG','Configuração','Não',' ','Não','Não', 'PENDENTE', 'PENDENTE')"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception

            ' Logged and swallowed like the other phases.
            sbGravaLog("Erro ao executar Tarefas.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Drops and rebuilds eleven views on every run, each as a drop batch followed by a create
    ''' batch; the split is needed because CREATE VIEW must be the only statement in its batch. If a
    ''' drop succeeds and the following create fails, the Try ends the phase: that view stays absent
    ''' and the later views keep their previous definitions. VwFiscalItem is rebuilt before
    ''' VWFiscalNota, which queries it. savwcad_Cliente_Badge needs the Class_* and Id_Zona columns
    ''' and satbrot_Roteiro_Cliente from the earlier phases.
    ''' </summary>
    Protected Overrides Sub sbExecutarViews()

        Try

            Dim strSQL As String

            ' The type 'V' filter drops only a view of this name, never a table.
            strSQL = "If exists (Select * from sysobjects where name = 'VwFiscalItem' and Type = 'V')" & vbCrLf
            strSQL += " Begin" & vbCrLf
            strSQL += " drop view VwFiscalItem" & vbCrLf
            strSQL += " End" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' VwFiscalItem yields one row per note item together with its product, ICMS rule and
            ' company parameters, limited to issued notes. The later columns apply defaults
            ' through isnull, so NULL tax fields read as 0 or as empty text.
            strSQL = " create View [dbo].[VwFiscalItem] as" & vbCrLf
            strSQL += " select " & vbCrLf
            strSQL += " I.Empresa, " & vbCrLf
            strSQL += " I.Seq, " & vbCrLf
            strSQL += " I.Numnf, " & vbCrLf
            strSQL += " D.Status, " & vbCrLf
            ' NatOper takes the item's own value when it is not 0 and the document's otherwise, so
            ' an item holding 0 on a document holding 1111 shows 1111.
            strSQL += " NatOper = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when I.NatOper <> 0 then I.NatOper " & vbCrLf
            strSQL += " Else D.NatOper " & vbCrLf
            strSQL += " end, " & vbCrLf
            strSQL += " I.SitTrib, " & vbCrLf
            ' SitTribIPI is the text '1' when the item has any IPI percentage, and '0' when
            ' PERCIPI is 0.
            strSQL += " SitTribIPI = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when I.PERCIPI <> 0 then '1' Else '0' end, " & vbCrLf
            ' When TBPAR.Simples is 0, the code joins M.prcItem3 (default '0') and the item's
            ' codSitTrib (default '90') as text, so prcItem3 '1' with codSitTrib '20' gives '120'.
            ' Otherwise it returns codSitTrib alone, with '900' as the default.
            strSQL += " codSitTrib = " & vbCrLf
            strSQL += " Case " & vbCrLf
            strSQL += " when P.Simples = 0 then Convert(varchar, isnull(M.prcItem3, '0')) + convert(varchar, isnull(I.codSitTrib, '90'))" & vbCrLf
            strSQL += " Else convert(varchar, isnull(I.codSitTrib, '900'))" & vbCrLf
            strSQL += " End," & vbCrLf
            strSQL += " codSitTribIPI = I.CSTIPI," & vbCrLf
            strSQL += " I.Item, " & vbCrLf
            ' The names cross over: the item's CodMat is exposed as CodEquiv and CodMat2 as
            ' CodMat. It is CodMat2 that joins to TBMAT.Coditem in the WHERE clause.
            strSQL += " I.CodMat as CodEquiv, " & vbCrLf
            strSQL += " I.Codmat2 as CodMat, " & vbCrLf
            strSQL += " M.DscItem as DscMat, " & vbCrLf
            strSQL += " M.Mensagem as DscAlt, " & vbCrLf
            strSQL += " I.UndMat, " & vbCrLf
            strSQL += " I.QtdUnd, " & vbCrLf
            strSQL += " I.QtdMat, " & vbCrLf
            strSQL += " I.QtdEst, " & vbCrLf
            strSQL += " I.Valtotal, " & vbCrLf
            strSQL += " I.VALUNIT, " & vbCrLf
            strSQL += " I.BaseICMS, " & vbCrLf
            strSQL += " I.PERCICMS, " & vbCrLf
            strSQL += " C.PercICMSF, " & vbCrLf
            strSQL += " I.ValICMS, " & vbCrLf
            ' BaseIPI is reported as 0 when the item has an IPI base but no IPI value; that same
            ' base then appears in valIsentoIPI below.
            strSQL += " BaseIPI = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when I.BaseIPI > 0 and I.ValIPI = 0 then 0 " & vbCrLf
            strSQL += " else I.BaseIPI " & vbCrLf
            strSQL += " end, " & vbCrLf
            strSQL += " I.PERCIPI, " & vbCrLf
            strSQL += " I.ValIPI, " & vbCrLf
            strSQL += " I.BaseICMSS, " & vbCrLf
            strSQL += " I.PERCICMSS, " & vbCrLf
            strSQL += " I.ValICMSS, " & vbCrLf
            ' valIsentoICMS is the part of the item total outside the ICMS base, for example 100 −
            ' 60 = 40, kept only when positive. Items whose raw I.NatOper is one of the four
            ' listed codes get 0. The test uses I.NatOper itself, not the NatOper fallback above.
            strSQL += " valIsentoICMS = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when (I.VALTOTAL - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then (I.VALTOTAL - I.BASEICMS) " & vbCrLf
            strSQL += " else 0 " & vbCrLf
            strSQL += " end, " & vbCrLf
            ' For valIsentoIPI, an item with base 100 and no IPI value yields 100 from the first
            ' branch, and that branch wins even when TIPOFC is 2. Otherwise, when TIPOFC is not 2,
            ' a total of 100 with an IPI base of 70 yields 30. Anything else yields 0.
            strSQL += " valIsentoIPI = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when I.BaseIPI > 0 and I.valipi = 0 then I.Baseipi " & vbCrLf
            strSQL += " when I.VALTOTAL - I.BaseIPI > 0 and D.TIPOFC <> 2 then (I.VALTOTAL - I.BaseIPI) " & vbCrLf
            strSQL += " else 0 " & vbCrLf
            strSQL += " end, " & vbCrLf
            ' The ISS rate comes from TBDOCNF, whose left join may find no row. A missing or zero
            ' rate makes ValISS '0'; otherwise it is total × rate / 100, so 200 at 5 gives 10. The
            ' '0' text converts to the numeric type of the other branch.
            strSQL += " isnull(N.PerRetISS,0) as PercISS, " & vbCrLf
            strSQL += " ValISS = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when isnull(N.PerRetISS,0) = 0 then '0' " & vbCrLf
            strSQL += " else(I.valtotal*(N.PerRetISS/100)) " & vbCrLf
            strSQL += " end, " & vbCrLf
            strSQL += " I.Valdesc as ValDesconto, " & vbCrLf
            strSQL += " I.ValdescZona, " & vbCrLf
            ' ValAcrescimo adds accessory expenses and surcharges with no isnull, so a NULL in
            ' either makes the sum NULL.
            strSQL += " (I.ValDespAcess + I.ValAcresc)as ValAcrescimo, " & vbCrLf
            strSQL += " I.Valfrete, " & vbCrLf
            strSQL += " I.ValSeguro, " & vbCrLf
            strSQL += " D.DtEmDoc, " & vbCrLf
            strSQL += " D.DtEsDoc, " & vbCrLf
            strSQL += " M.PercProdepe as PercIsentivo, " & vbCrLf
            ' isentivoFiscal is PercProdepe percent of the item's ICMS value, so 10 on an ICMS of
            ' 18 gives 1.8.
            strSQL += " ((m.PercProdepe/100)* I.VALICMS) as isentivoFiscal, " & vbCrLf
            ' ValDifAliquota is the ICMS base times the gap between the TBICM rates PercICMS and
            ' PercICMSF: a base of 1000 with 18 and 12 gives 60. A negative result, as with 12 and
            ' 18, is reported as 0, and a NULL from a missing TBICM row becomes 0 through isnull.
            strSQL += " ValDifAliquota = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) < 0 then 0 " & vbCrLf
            strSQL += " else isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) " & vbCrLf
            strSQL += " end, " & vbCrLf
            strSQL += " isnull(M.NaturezaProd,0) as NaturezaProd, " & vbCrLf
            strSQL += " M.NBM as NCM, " & vbCrLf
            ' From here on, the PIS, COFINS, ISS, II and interstate ICMS amounts default to 0 and
            ' the code fields to '', so rows written before a column was filled never read NULL.
            strSQL += " isnull(I.CSTPis, '') as sitTribPIS, " & vbCrLf
            strSQL += " isnull(I.BasePis,0) as BasePis," & vbCrLf
            strSQL += " isnull(I.AliquotaPis,0) as PerPis, " & vbCrLf
            strSQL += " isnull(I.ValPis,0) as ValPis," & vbCrLf
            strSQL += " isnull(I.BaseSubPis,0) as BaseSubPis," & vbCrLf
            strSQL += " isnull(I.ValSubPis,0) as ValSubPis, " & vbCrLf
            strSQL += " isnull(I.CSTCofins,'') as sitTribCOFINS, " & vbCrLf
            strSQL += " isnull(I.BaseCofins,0) as BaseCofins," & vbCrLf
            strSQL += " isnull(I.AliquotaCofins,0) as PerCOFINS, " & vbCrLf
            strSQL += " isnull(I.ValCofins,0) as ValCofins, " & vbCrLf
            strSQL += " isnull(I.BaseSubCofins,0) as BaseSubCofins," & vbCrLf
            strSQL += " isnull(I.ValSubCofins,0) as ValSubCofins, " & vbCrLf
            strSQL += " isnull(I.PercRedCred,0) as PercRedCred, " & vbCrLf
            strSQL += " isnull(I.ValorRedCred,0) as ValorRedCred, " & vbCrLf
            strSQL += " M.ClasFiscal, " & vbCrLf
            strSQL += " M.CodEquiv as CodReferencia, " & vbCrLf
            strSQL += " isnull(I.CSTIPI,'') as  CSTIPI," & vbCrLf
            strSQL += " isnull(I.CSTISS,'') as CSTISS," & vbCrLf
            strSQL += " isnull(I.CEST,'') as CEST," & vbCrLf
            strSQL += " isnull(I.AliquotaISS,0) as AliquotaISS," & vbCrLf
            strSQL += " isnull(I.BaseISS,0) as BaseISS," & vbCrLf
            strSQL += " isnull(I.ValorISS,0) as ValorISS," & vbCrLf
            strSQL += " isnull(I.AliquotaII,0) as AliquotaII ," & vbCrLf
            strSQL += " isnull(I.ValorII,0) as ValorII," & vbCrLf
            strSQL += " isnull(I.AliquotaICMSFRETE,0) as AliquotaICMSFRETE," & vbCrLf
            strSQL += " isnull(I.ValorICMSFRETE,0) as ValorICMSFRETE," & vbCrLf
            strSQL += " isnull(I.ValorICMSTotal,0) as ValorICMSTotal," & vbCrLf
            strSQL += " isnull(I.InsentivoICMS,0) as InsentivoICMS," & vbCrLf
            strSQL += " isnull(I.MVA,0) as MVA," & vbCrLf
            strSQL += " isnull(I.LEIDOBEM,'NAO') as LEIDOBEM," & vbCrLf
            strSQL += " isnull(I.ID_Trib,0) as ID_Trib," & vbCrLf
            strSQL += " isnull(I.ID_Situacao,0) as ID_Situacao ," & vbCrLf
            strSQL += " isnull(I.valorFinal,0) as valorFinal," & vbCrLf
            strSQL += " isnull(I.pICMSInterPart,0) as pICMSInterPart," & vbCrLf
            strSQL += " isnull(I.pICMSUFDest,0) as pICMSUFDest," & vbCrLf
            strSQL += " isnull(I.pFCPUFDest,0) as pFCPUFDest," & vbCrLf
            strSQL += " isnull(I.vFCPUFDest,0) as vFCPUFDest," & vbCrLf
            strSQL += " isnull(I.vICMSUFDest,0) as vICMSUFDest," & vbCrLf
            strSQL += " isnull(I.vICMSUFRemet,0) as vICMSUFRemet" & vbCrLf
            strSQL += " From " & vbCrLf
            ' The FROM mixes ANSI joins with comma joins whose conditions sit in the WHERE clause.
            ' TBDOCNF and TBICM are left joins that may supply NULLs, TBPNF must match the
            ' document's TPMOV, and TBDOCIT, TBMAT and TBPAR are tied in below.
            strSQL += " TBDOC D " & vbCrLf
            strSQL += " left join TBDOCNF N On " & vbCrLf
            strSQL += " N.Empresa = D.EMPRESA " & vbCrLf
            strSQL += " And N.Seq = D.seq " & vbCrLf
            strSQL += " And N.NumNF = D.NUMNF " & vbCrLf
            strSQL += " inner join TBPNF T On " & vbCrLf
            strSQL += " T.Empresa = D.EMPRESA " & vbCrLf
            strSQL += " And T.Codigo = D.TPMOV, " & vbCrLf
            strSQL += " TBDOCIT I, " & vbCrLf
            strSQL += " TBMAT M " & vbCrLf
            strSQL += " left join TBICM C On " & vbCrLf
            strSQL += " M.Empresa = C.Empresa " & vbCrLf
            strSQL += " And M.PercIsen = C.Codigo, " & vbCrLf
            ' TBPAR is matched on Empresa alone, so each item row appears once for each TBPAR row
            ' of its company.
            strSQL += " TBPAR P " & vbCrLf
            strSQL += " Where " & vbCrLf
            strSQL += " I.Empresa = D.Empresa " & vbCrLf
            strSQL += " And D.Empresa = M.Empresa " & vbCrLf
            strSQL += " And P.Empresa = I.empresa " & vbCrLf
            strSQL += " And I.Seq = D.Seq " & vbCrLf
            strSQL += " And I.CodMat2 = M.Coditem " & vbCrLf
            ' The view keeps only documents with Seq above 0 and an item note number other than ''
            ' and '0'. The document status must be outside '0', '3', '6' and '9', and the TBPNF
            ' row must have NFEmiss set and a Tipodoc of 1 or 5.
            strSQL += " And D.Seq > 0 " & vbCrLf
            strSQL += " And I.Numnf <> '' " & vbCrLf
            strSQL += " and I.Numnf <> '0' " & vbCrLf
            strSQL += " and D.Status not in ('0','3','6','9') " & vbCrLf
            ' DtEmDoc is compared as text. With eight-digit year-month-day text, string order
            ' matches date order, so '20081231' sorts before the limit and is excluded.
            strSQL += " and D.DtEmDoc >= '20090101' " & vbCrLf
            strSQL += " and T.NFEmiss <> ''" & vbCrLf
            strSQL += " and T.NFEmiss <> '0'" & vbCrLf
            strSQL += " and T.Tipodoc in (1, 5)" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' This drop tests OBJECTPROPERTY IsView, so only a view named VWFISCALNOTA is dropped.
            strSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[VWFISCALNOTA]') and OBJECTPROPERTY(id, N'IsView') = 1)" & vbCrLf
            strSQL += "    drop view [dbo].[VWFISCALNOTA]" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' VWFiscalNota groups items by document and also by the item's NatOper, Percicms and
            ' sittrib. A note whose items carry two ICMS rates therefore yields two rows, each
            ' summing only its own items, and the document-level fields repeat on each such row.
            strSQL = " create View [dbo].[VWFiscalNota] as" & vbCrLf
            strSQL += " select" & vbCrLf
            strSQL += " D.Empresa, " & vbCrLf
            strSQL += " D.seq, " & vbCrLf
            strSQL += " I.numnf," & vbCrLf
            strSQL += " D.Serienf," & vbCrLf
            strSQL += " P.NFEmiss as Modelo," & vbCrLf
            strSQL += " isnull(E.numnfe,'') as chaveNFE," & vbCrLf
            ' Tipo combines FlgES and TipoFC: FlgES 2 gives SAIDA and 1 gives ENTRADA, with ' TRA'
            ' appended when TipoFC is '2'. Any other FlgES gives SAIDA.
            strSQL += " Tipo =    case " & vbCrLf
            strSQL += " when P.FlgES = 2 and D.tipoFC <> '2' then 'SAIDA'" & vbCrLf
            strSQL += " when p.FlgES= 1 and D.tipoFC <> '2' then 'ENTRADA'" & vbCrLf
            strSQL += " when P.FlgES = 2 and D.tipoFC = '2' then 'SAIDA TRA'" & vbCrLf
            strSQL += " when p.FlgES = 1 and D.tipoFC = '2' then 'ENTRADA TRA'" & vbCrLf
            strSQL += " else 'SAIDA'" & vbCrLf
            strSQL += " end," & vbCrLf
            ' NaturezaNota reads the first digit of the item's NatOper. 1 or 5 gives INTERNA, 2 or
            ' 6 INTERESTADUAL, and 3 or 7 INTERNACIONAL. Anything else, including an item NatOper
            ' of 0, gives INTERNA.
            strSQL += " NaturezaNota = case " & vbCrLf
            strSQL += " when substring(convert(varchar,I.NatOper),1,1) = '1' or substring(convert(varchar,I.NatOper),1,1) = '5' then 'INTERNA'" & vbCrLf
            strSQL += " when substring(convert(varchar,I.NatOper),1,1) = '2' or substring(convert(varchar,I.NatOper),1,1) = '6' then 'INTERESTADUAL'" & vbCrLf
            strSQL += " when substring(convert(varchar,I.NatOper),1,1) = '3' or substring(convert(varchar,I.NatOper),1,1) = '7' then 'INTERNACIONAL'" & vbCrLf
            strSQL += " else 'INTERNA'" & vbCrLf
            strSQL += " end," & vbCrLf
            ' TipoNota is SERVICO only when TpSerCom is 1, and COMERCIO for any other value, NULL
            ' included.
            strSQL += " TipoNota = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when P.TpSerCom = 1 then 'SERVICO'" & vbCrLf
            strSQL += " else 'COMERCIO'" & vbCrLf
            strSQL += " End," & vbCrLf
            ' TipoEmissao keeps an explicit 'P' or 'T'. When it is NULL or '0', it follows FlgES,
            ' with 2 giving 'P' and 1 giving 'T'. Every other case gives 'P'.
            strSQL += " TipoEmissao = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when isnull(P.TipoEmissao, '0') = 'P' then 'P'" & vbCrLf
            strSQL += " when isnull(P.TipoEmissao, '0') = 'T' then 'T'" & vbCrLf
            strSQL += " when isnull(P.TipoEmissao, '0') = '0' and P.FlgES = '2' then 'P'" & vbCrLf
            strSQL += " when isnull(P.TipoEmissao, '0') = '0' and P.FlgES = '1' then 'T'" & vbCrLf
            strSQL += " else 'P'" & vbCrLf
            strSQL += " End," & vbCrLf
            strSQL += " NatOper =" & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when I.NatOper <> 0 then I.NatOper " & vbCrLf
            strSQL += " else D.NATOPER " & vbCrLf
            strSQL += " end," & vbCrLf
            strSQL += " D.TPMOV, " & vbCrLf
            strSQL += " I.Percicms, " & vbCrLf
            strSQL += " I.sittrib, " & vbCrLf
            strSQL += " D.TipoFc,"
            strSQL += " D.CodFc, " & vbCrLf
            strSQL += " D.OBS," & vbCrLf
            strSQL += " D.Status," & vbCrLf
            strSQL += " D.DtEmDoc," & vbCrLf
            ' A blank DtEsDoc, even one of all spaces, falls back to DtEmDoc. A NULL DtEsDoc does
            ' not match '' and is returned as NULL.
            strSQL += " DtEsDoc = " & vbCrLf
            strSQL += " case " & vbCrLf
            strSQL += " when rtrim(ltrim(D.DtEsDoc)) = '' then D.DtEmDoc" & vbCrLf
            strSQL += " else D.DtEsDoc" & vbCrLf
            strSQL += " end," & vbCrLf
            ' QtdDup counts the document's TBDUP rows, leaving out SITDUP 13 and any title due on
            ' its own issue date; a note with none shows 0.
            strSQL += " isnull(" & vbCrLf
            strSQL += " (select COUNT(C.accdoc) from TBDUP C " & vbCrLf
            strSQL += " where C.EMPRESA = d.EMPRESA " & vbCrLf
            strSQL += " and C.ACCDOC = d.SEQ " & vbCrLf
            strSQL += " and C.SITDUP <> 13 " & vbCrLf
            strSQL += " and C.DTVENCTO <> C.DTEMISS),0) as QtdDup," & vbCrLf
            strSQL += " D.ResFrete," & vbCrLf
            strSQL += " D.CodCidade," & vbCrLf
            strSQL += " D.UF," & vbCrLf
            strSQL += " D.CODTRANSP," & vbCrLf
            ' Volume and weight come from a left join to TBDOCVE and are NULL when the note has no
            ' such row.
            strSQL += " T.QtdVol," & vbCrLf
            strSQL += " T.EspVol," & vbCrLf
            strSQL += " T.PesoBruto," & vbCrLf
            strSQL += " T.PesoLiquido," & vbCrLf
            strSQL += " T.PlacaVE," & vbCrLf
            ' QtdItem counts only the items in this row's NatOper, rate and sittrib group, not the
            ' whole note.
            strSQL += " count(I.SEQ) as QtdItem," & vbCrLf
            ' valTotal is products + IPI + surcharges and expenses + freight + insurance − all
            ' three discounts, for example 1000 + 50 + 10 + 20 + 5 − 35 = 1050. Each SUM skips
            ' NULLs, but a NULL inside one of the per-item additions drops that item's term from
            ' its SUM.
            strSQL += " sum(I.Valtotal) + sum(I.ValIpi)+ sum(I.ValAcresc + I.ValDespAcess) + sum(I.ValFrete) + sum(I.ValSeguro) - sum(I.ValDesc + I.ValDescConv + I.ValDescZona) as valTotal," & vbCrLf
            strSQL += " sum(I.Valtotal) as Valprod," & vbCrLf
            strSQL += " sum(I.BaseIcms) as BaseIcms," & vbCrLf
            strSQL += " sum(I.valIcms) as ValIcms," & vbCrLf
            ' The BaseIPI rule applies to the group totals: a group with an IPI base but no IPI
            ' value reports a base of 0, mirroring VwFiscalItem.
            strSQL += " BaseIPI = case when sum(I.BaseIPI) > 0 and sum(I.ValIPI) = 0 then 0 else sum(I.BaseIPI) end," & vbCrLf
            strSQL += " sum(I.ValIpi) as ValIpi," & vbCrLf
            strSQL += " sum(I.BaseIcmss) as BaseIcmsS," & vbCrLf
            strSQL += " sum(I.valIcmss) as ValIcmsS," & vbCrLf
            strSQL += " sum(I.ValDesc + I.ValDescConv + I.ValDescZona) as ValDescontos," & vbCrLf
            ' DescontoPeDeNota is the document-level discount and repeats unchanged on every group
            ' row of the same note.
            strSQL += " D.VALDESC as DescontoPeDeNota," & vbCrLf
            strSQL += " sum(I.ValAcresc + I.ValDespAcess) as ValAcrescimos," & vbCrLf
            strSQL += " sum(I.ValFrete) as ValFrete," & vbCrLf
            strSQL += " sum(I.ValSeguro) as ValSeguro," & vbCrLf
            ' The NatOper exclusion here reads the ungrouped item NatOper, which is allowed
            ' because I.NatOper is a grouping column.
            strSQL += " valIsentoICMS = case when sum(I.Valtotal - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then sum(I.Valtotal - I.BASEICMS) else 0 end," & vbCrLf
            ' valIsentoIPI applies the item view's rule to the group sums: first the base when
            ' there is no IPI, then total minus base when TIPOFC is not 2, and 0 otherwise.
            strSQL += " valIsentoIPI = case when SUM(I.BaseIPI) > 0 and SUM(I.valipi) = 0 then sum(I.Baseipi) when sum(I.Valtotal - I.BaseIPI) > 0 and D.TIPOFC <> 2 then sum(I.Valtotal - I.BaseIPI) else 0 end," & vbCrLf
            strSQL += " sum(I.valdesczona) as valdesczona," & vbCrLf
            strSQL += " sum(I.VALDESCCONV) as VALDESCCONV," & vbCrLf
            strSQL += " sum(I.ValorRedCred) as ValorRedCred,  " & vbCrLf
            ' The withheld tax amounts and rates come from TBDOCNF through a left join and default
            ' to 0 when the note has no TBDOCNF row.
            strSQL += " isnull(N.ValRetPis,0) as ValRetPis," & vbCrLf
            strSQL += " isnull(N.PerRetPis,0) as PerRetPis," & vbCrLf
            strSQL += " isnull(N.ValRetCSLL,0) as ValRetCSLL," & vbCrLf
            strSQL += " isnull(N.PerRetCSLL,0) as PerRetCSLL," & vbCrLf
            strSQL += " isnull(N.ValRetCofins,0) as ValRetCofins, " & vbCrLf
            strSQL += " isnull(N.PerRetCofins,0) as PerRetCofins, " & vbCrLf
            strSQL += " isnull(N.ValRetIR,0) as ValRetIR, " & vbCrLf
            strSQL += " isnull(N.PerRetIR,0) as PerRetIR, " & vbCrLf
            strSQL += " isnull(N.ValRetINSS,0) as ValRetINSS, " & vbCrLf
            strSQL += " isnull(N.PerRetINSS,0) as PerRetINSS," & vbCrLf
            strSQL += " isnull(N.ValRetISS,0) as ValRetISS, " & vbCrLf
            strSQL += " isnull(N.PerRetISS,0) as PerRetISS, " & vbCrLf
            strSQL += " isnull(N.BaseISS,0) as BaseISS, " & vbCrLf
            strSQL += " isnull(N.ValISS,0) as ValISS, " & vbCrLf
            strSQL += " isnull(D.impImposto,0) as ImpImposto," & vbCrLf
            strSQL += " isnull(D.ImpPis,0) as ImpPis, " & vbCrLf
            strSQL += " isnull(D.ImpCofins,0) as ImpCofins," & vbCrLf
            ' ValDifAliquota and isentivoFiscal are summed from VwFiscalItem for this row's
            ' company, document, ICMS rate, resolved NatOper and SitTrib. VwFiscalItem must
            ' therefore exist when this view is created. A row whose items VwFiscalItem filters
            ' out gets NULL here.
            strSQL += " (select sum(i2.ValDifAliquota) from VwFiscalItem i2 where i2.Empresa = D.EMPRESA and i2.Seq = D.SEQ and i2.PERCICMS = I.PERCICMS and i2.NatOper = (case when I.NatOper <> 0 then I.NatOper else D.NATOPER end) and i2.SitTrib = I.SITTRIB) as ValDifAliquota," & vbCrLf
            strSQL += " (select sum(i2.isentivoFiscal) from VwFiscalItem i2 where i2.Empresa = D.EMPRESA and i2.Seq = D.SEQ and i2.PERCICMS = I.PERCICMS and i2.NatOper = (case when I.NatOper <> 0 then I.NatOper else D.NATOPER end) and i2.SitTrib = I.SITTRIB) as isentivoFiscal," & vbCrLf
            ' TipoFrete reads a RESFRETE of 0 as CIF and any other value as FOB.
            strSQL += " TipoFrete = case when D.RESFRETE = 0 then 'CIF' else  'FOB' end," & vbCrLf
            strSQL += " HoraNf = D.hratDoc," & vbCrLf
            ' Inutilizada is SIM only when the TBDOCNE field SttrCanInu equals '102'; a note
            ' without a TBDOCNE row gets NAO.
            strSQL += " Inutilizada = case when E.SttrCanInu = '102' then 'SIM' else 'NAO' end" & vbCrLf
            strSQL += " from" & vbCrLf
            ' TBDOCNF, TBDOCNE and TBDOCVE are left joins on company, sequence and note number, so
            ' notes lacking them still appear. TBDOCIT and TBPNF are inner joins, so a note with
            ' no items or no TBPNF type drops out.
            strSQL += " TBDOC D left join TBDOCNF N on (N.empresa = D.empresa and N.seq = D.seq and N.NumNF = D.numnf)" & vbCrLf
            strSQL += " left join TBDOCNE E on (E.EMPRESA = D.EMPRESA and E.SEQ = D.SEQ and E.NumNF = D.numnf)  " & vbCrLf
            strSQL += " inner join TBDOCIT I on (I.Empresa = D.Empresa and I.Seq = D.Seq)" & vbCrLf
            strSQL += " left join TBDOCVE T on (T.Empresa = D.Empresa and T.Seq = D.Seq and T.NumNF = D.numnf)" & vbCrLf
            strSQL += " inner join TBPNF P on (P.Empresa = D.Empresa and P.codigo = D.tpmov)" & vbCrLf
            strSQL += " where" & vbCrLf
            ' These filters match VwFiscalItem's, except that the note number is checked on the
            ' document rather than on the item.
            strSQL += " D.Seq > 0" & vbCrLf
            strSQL += " and D.Status not in ('0','3','6','9') " & vbCrLf
            strSQL += " and D.Numnf <> ''" & vbCrLf
            strSQL += " and D.Numnf <> '0'" & vbCrLf
            strSQL += " and D.DtEmDoc >= '20090101'" & vbCrLf
            strSQL += " and P.NFEmiss <> ''" & vbCrLf
            strSQL += " and P.NFEmiss <> '0'" & vbCrLf
            strSQL += " and P.Tipodoc in (1, 5)" & vbCrLf
            ' Every non-aggregated column in the SELECT must appear in this list; a column added
            ' above needs an entry here, or the CREATE VIEW fails.
            strSQL += " group by" & vbCrLf
            strSQL += " D.Empresa, " & vbCrLf
            strSQL += " D.seq, " & vbCrLf
            strSQL += " I.numnf," & vbCrLf
            strSQL += " D.Serienf," & vbCrLf
            strSQL += " P.NFEmiss," & vbCrLf
            strSQL += " P.FlgES," & vbCrLf
            strSQL += " E.numnfe," & vbCrLf
            strSQL += " P.TpSerCom," & vbCrLf
            strSQL += " D.TPMOV, " & vbCrLf
            strSQL += " I.NatOper," & vbCrLf
            strSQL += " D.NATOPER," & vbCrLf
            strSQL += " I.Percicms, " & vbCrLf
            strSQL += " I.sittrib," & vbCrLf
            strSQL += " D.TipoFc, " & vbCrLf
            strSQL += " D.CodFc, " & vbCrLf
            strSQL += " D.OBS," & vbCrLf
            strSQL += " D.Status," & vbCrLf
            strSQL += " D.DtEmDoc," & vbCrLf
            strSQL += " D.DtEsDoc," & vbCrLf
            strSQL += " D.ResFrete," & vbCrLf
            strSQL += " D.CodCidade," & vbCrLf
            strSQL += " D.UF," & vbCrLf
            strSQL += " D.CODTRANSP," & vbCrLf
            strSQL += " T.QtdVol," & vbCrLf
            strSQL += " T.EspVol," & vbCrLf
            strSQL += " T.PesoBruto," & vbCrLf
            strSQL += " T.PesoLiquido," & vbCrLf
            strSQL += " T.PlacaVE," & vbCrLf
            strSQL += " N.ValRetPis," & vbCrLf
            strSQL += " N.PerRetPis," & vbCrLf
            strSQL += " N.ValRetCSLL," & vbCrLf
            strSQL += " N.PerRetCSLL, " & vbCrLf
            strSQL += " N.ValRetCofins," & vbCrLf
            strSQL += " N.PerRetCofins," & vbCrLf
            strSQL += " N.ValRetIR," & vbCrLf
            strSQL += " N.PerRetIR," & vbCrLf
            strSQL += " N.ValRetINSS," & vbCrLf
            strSQL += " N.PerRetINSS," & vbCrLf
            strSQL += " N.ValRetISS," & vbCrLf
            strSQL += " N.PerRetISS," & vbCrLf
            strSQL += " N.BaseISS," & vbCrLf
            strSQL += " N.ValISS," & vbCrLf
            strSQL += " N.PerRetIR," & vbCrLf
            strSQL += " N.ValRetIR," & vbCrLf
            strSQL += " D.impimposto," & vbCrLf
            strSQL += " D.impPis," & vbCrLf
            strSQL += " D.impcofins," & vbCrLf
            strSQL += " D.valdesc," & vbCrLf
            strSQL += " P.TipoEmissao," & vbCrLf
            strSQL += " D.RESFRETE," & vbCrLf
            strSQL += " D.hratDoc,"
            strSQL += " E.SttrCanInu"

            objRepositorio.sbExecutar(strSQL)

            ' The view is dropped only when sysobjects lists it with type 'V'.
            strSQL = "if exists(Select * from sysobjects where id = object_id('savw_FichaFinanceira') and type = 'V')" & vbCrLf
            strSQL += "Drop View savw_FichaFinanceira" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_FichaFinanceira gives one row per client with purchase, payment and credit
            ' figures. Documents join on CodFc with TIPOFC 1 and a status outside '0', '1', '2',
            ' '3' and '9'; open titles join as TA and paid titles as TP. A client with no
            ' documents still appears, with the fallbacks below.
            strSQL = "Create view savw_FichaFinanceira as" & vbCrLf
            strSQL += "select" & vbCrLf
            strSQL += "C.empresa," & vbCrLf
            strSQL += "C.CodCliente," & vbCrLf
            ' These are the largest, smallest and average note totals over the client's qualifying
            ' documents, or 0 when there are none.
            strSQL += "isnull(max(D.valtotnota), 0) as MaiorCompra," & vbCrLf
            strSQL += "isnull(min(D.valtotnota), 0) as MenorCompra," & vbCrLf
            strSQL += "isnull(avg(D.valtotnota), 0) as CompraMedia," & vbCrLf
            ' Each difference runs from the payment date to the due date: a payment 3 days
            ' late gives −3, and one 2 days early gives 2. Each of the three columns returns
            ' its aggregate only when it is negative, and 0 otherwise. With no paid title, all
            ' three are 0.
            strSQL += "MaiorAtraso = case when isnull(min(datediff(DAY, convert(date, TP.DTPGTO, 127), convert(date, TP.DTVENCTO, 127))) ,0) < 0 then isnull(min(datediff(DAY, convert(date, TP.DTPGTO, 127), convert(date, TP.DTVENCTO, 127))) ,0) else 0 end," & vbCrLf
            ' MenorAtraso takes the largest difference, which is the least late payment, so −3 and
            ' −1 give −1. Once any paid title was on time or early, as with −3 and 2, the maximum
            ' is not negative and the column is 0.
            strSQL += "MenorAtraso = case when isnull(max(datediff(DAY, convert(date, TP.DTPGTO, 127), convert(date, TP.DTVENCTO, 127))) ,0) < 0 then isnull(max(datediff(DAY, convert(date, TP.DTPGTO, 127), convert(date, TP.DTVENCTO, 127))) ,0) else 0 end," & vbCrLf
            ' AVG over the int results of datediff is an integer average truncated toward zero, so
            ' −3 and −2 give −2, while −3 and 2 give 0.
            strSQL += "AtrasoMedio = case when isnull(avg(datediff(DAY, convert(date, TP.DTPGTO, 127), convert(date, TP.DTVENCTO, 127))) ,0) < 0 then isnull(avg(datediff(DAY, convert(date, TP.DTPGTO, 127), convert(date, TP.DTVENCTO, 127))) ,0) else 0 end," & vbCrLf
            strSQL += "C.LIMCRED as LimiteDeCredito," & vbCrLf
            ' The available limit is LIMCRED minus the open value, which is VALDUP less VALPARCIAL
            ' summed over open titles: a limit of 5000 with 1200 due and 200 already paid leaves
            ' 4000. A limit of 0 or below gives 0. With no open title the sums are NULL, and so is
            ' this column, while TitulosAbertos below shows 0.
            strSQL += "Limitedisponivel = case when C.LIMCRED > 0 then C.LIMCRED - (sum(TA.VALDUP) - sum(TA.VALPARCIAL)) else 0 end," & vbCrLf
            strSQL += "isnull((sum(TA.VALDUP) - sum(TA.VALPARCIAL)), 0) as TitulosAbertos," & vbCrLf
            ' Without any qualifying document, the first and last purchase dates read '19000101'.
            strSQL += "isnull(min(D.Dtatdoc), '19000101') as DataPrimeiraCompra," & vbCrLf
            strSQL += "isnull(max(D.Dtatdoc), '19000101') as DataUltimaCompra, " & vbCrLf
            ' ValorUltimaCompra takes the largest note total among the client's documents dated on
            ' the latest Dtatdoc, so two notes of 100 and 250 on that day give 250. The subquery
            ' reads the outer max(D.Dtatdoc).
            strSQL += "isnull((select max(DF.Valtotnota) from TBDOC DF where DF.Empresa = C.Empresa and DF.CodFc = C.CODCLIENTE and DF.TIPOFC = 1 and DF.STATUS not in ('0', '1', '2', '3', '9') and DF.DTATDOC = max(D.Dtatdoc)), 0) as ValorUltimaCompra," & vbCrLf
            strSQL += "C.SITCLI as SituacaoCliente," & vbCrLf
            strSQL += "C.DTATCLI as DataAtualizacao" & vbCrLf
            strSQL += "From" & vbCrLf
            strSQL += "TBCLI C" & vbCrLf
            strSQL += "left join TBDOC D on" & vbCrLf
            strSQL += "D.Empresa = C.Empresa" & vbCrLf
            strSQL += "and D.CodFc = C.CODCLIENTE " & vbCrLf
            strSQL += "and D.TIPOFC = 1" & vbCrLf
            strSQL += "and D.STATUS not in ('0', '1', '2', '3', '9')" & vbCrLf
            ' TA keeps titles with SITDUP 0, 1 or 5, and TP those with SITDUP 2; both join on the
            ' same document, company and client code.
            strSQL += "left join TBDUP TA on" & vbCrLf
            strSQL += "TA.Empresa = D.Empresa" & vbCrLf
            strSQL += "and TA.CODIGO = D.CODFC" & vbCrLf
            strSQL += "and TA.ACCDOC = D.SEQ" & vbCrLf
            strSQL += "and TA.SITDUP in (0, 1, 5)" & vbCrLf
            ' Payment and due dates are converted to date with style 127 before datediff, so only
            ' whole days count.
            strSQL += "left join TBDUP TP on" & vbCrLf
            strSQL += "TP.Empresa = D.Empresa" & vbCrLf
            strSQL += "and TP.CODIGO = D.CODFC" & vbCrLf
            strSQL += "and TP.ACCDOC = D.SEQ" & vbCrLf
            strSQL += "and TP.SITDUP = 2" & vbCrLf
            ' Because the grouping uses client fields only, every aggregate above spans all of the
            ' client's documents and titles.
            strSQL += "Group by " & vbCrLf
            strSQL += "C.empresa," & vbCrLf
            strSQL += "C.CodCliente," & vbCrLf
            strSQL += "C.LIMCRED," & vbCrLf
            strSQL += "C.SITCLI," & vbCrLf
            strSQL += "C.DTATCLI" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' No type filter here: any object named savwglo_Colunas is dropped with DROP VIEW,
            ' which fails if that object is not a view.
            strSQL = "if exists (select * from sysobjects where id = object_id('savwglo_Colunas'))" & vbCrLf
            strSQL += "drop view savwglo_Colunas" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savwglo_Colunas ties the column catalogue to the live schema: each satbglo_Colunas
            ' row is matched by name to the real column of the table named in satbglo_Tabelas.
            ' Rows whose table or column is missing from syscolumns are left out by the inner
            ' joins.
            strSQL = "create view savwglo_Colunas as" & vbCrLf
            strSQL += "select" & vbCrLf
            strSQL += "T.Id_Tabela," & vbCrLf
            strSQL += "T.Nome as NomeTabela," & vbCrLf
            strSQL += "T.Descricao as DescricaoTabela," & vbCrLf
            strSQL += "C.ID_Coluna," & vbCrLf
            strSQL += "C.Nome as NomeColuna," & vbCrLf
            strSQL += "C.Descricao as DescricaoColuna," & vbCrLf
            ' Tipo maps int and smallint to 'Inteiro', float and decimal to 'Valor', and every
            ' other type, varchar and xml included, to 'Texto'.
            strSQL += "case when Y.Name in ('int', 'smallint') then 'Inteiro' when Y.Name in ('float', 'decimal') then 'Valor' else 'Texto' end as Tipo," & vbCrLf
            ' Tamanho is syscolumns.length in bytes, so for decimal columns it is the storage
            ' size, not the precision.
            strSQL += "S.length as Tamanho," & vbCrLf
            ' Decimais is the column's scale, except that a float with scale 0 reports 2; a float
            ' column therefore reads as two decimals, while decimal(16,4) reads 4.
            strSQL += "case when Y.Name in ('float') and S.xscale = 0 then 2 else S.xscale end as Decimais" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "satbglo_Colunas C " & vbCrLf
            strSQL += "inner join satbglo_Tabelas T on" & vbCrLf
            strSQL += "T.ID_Tabela = C.ID_Tabela" & vbCrLf
            strSQL += "inner join syscolumns S on" & vbCrLf
            strSQL += "S.Id = object_id(T.Nome)" & vbCrLf
            strSQL += "and S.Name = C.Nome" & vbCrLf
            strSQL += "inner join systypes Y on" & vbCrLf
            strSQL += "Y.xtype = S.xtype" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if exists (select * from sysobjects where id = object_id('savw_pdv_CaixaNFCE'))" & vbCrLf
            strSQL += "drop view savw_pdv_CaixaNFCE" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_pdv_CaixaNFCE pairs each NFCE with its cash rows by company and ID_CAIXA. An
            ' NFCE without a matching caixa row does not appear, and a caixa row shared by several
            ' NFCEs appears once for each of them.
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
            strSQL += "T1.STATUS AS StatusNFCE" & vbCrLf
            strSQL += "FROM SATBPDV_NFCE AS T1" & vbCrLf
            strSQL += "INNER JOIN SATBPDV_CAIXA AS T2 ON T1.EMPRESA = T2.EMPRESA" & vbCrLf
            strSQL += "AND T1.ID_CAIXA = T2.ID"

            objRepositorio.sbExecutar(strSQL)

            ' Matched by name only, so any object with this name is sent to DROP VIEW.
            strSQL = " if exists (select * from sysobjects where name ='savwcad_Cliente_Badge')" & vbCrLf
            strSQL += " drop view savwcad_Cliente_Badge" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savwcad_Cliente_Badge gives one row per client with address, sales average and visit
            ' schedule. The band label, its day count, the next visit date and the days left all
            ' come from the same chain of CASE tests against the company's TBPAR thresholds,
            ' repeated in four columns. Changing the banding means editing all four alike.
            strSQL = " create view savwcad_Cliente_Badge as" & vbCrLf
            strSQL += " select" & vbCrLf
            strSQL += " C.EMPRESA," & vbCrLf
            strSQL += " C.CODCLIENTE," & vbCrLf
            strSQL += " C.CODVEND," & vbCrLf
            strSQL += " C.RAZSOCIAL," & vbCrLf
            strSQL += " C.NOMEFANT," & vbCrLf
            strSQL += " C.ENDERECO," & vbCrLf
            strSQL += " isnull(C.NUMERO, '') as Numero," & vbCrLf
            strSQL += " rtrim(lTrim(isnull(C.COMPLEMENTO, ''))) as Complemento," & vbCrLf
            strSQL += " C.BAIRRO," & vbCrLf
            strSQL += " C.CIDADE," & vbCrLf
            strSQL += " C.UF," & vbCrLf
            strSQL += " C.PAIS," & vbCrLf
            strSQL += " C.CEP," & vbCrLf
            ' EnderecoCompleto joins the trimmed, non-empty parts with their separators. Street
            ' 'S', number '10', empty complement, district 'B', city 'C', state 'UF' and CEP
            ' '12345678' become 'S, 10 - B, C - UF, 12345-678'. An empty part adds nothing, not
            ' even its separator.
            strSQL += " (case when rtrim(lTrim(isnull(C.ENDERECO, ''))) <> '' then rtrim(lTrim(isnull(C.ENDERECO, ''))) else '' end) + " & vbCrLf
            strSQL += " (case when rtrim(lTrim(isnull(C.NUMERO, ''))) <> '' then ', ' + rtrim(lTrim(isnull(C.NUMERO, '')))else '' end) + " & vbCrLf
            strSQL += " (case when rtrim(lTrim(isnull(C.COMPLEMENTO, ''))) <> '' then ', ' + rtrim(lTrim(isnull(C.COMPLEMENTO, ''))) else '' end) +" & vbCrLf
            strSQL += " (case when rtrim(lTrim(isnull(C.BAIRRO, ''))) <> '' then ' - ' + rtrim(lTrim(isnull(C.BAIRRO, ''))) else '' end) +" & vbCrLf
            strSQL += " (case when rtrim(lTrim(isnull(C.CIDADE, ''))) <> '' then  ', ' + rtrim(lTrim(isnull(C.CIDADE, ''))) else '' end) + " & vbCrLf
            strSQL += " (case when rtrim(lTrim(isnull(C.UF, ''))) <> '' then  ' - ' + rtrim(lTrim(isnull(C.UF, ''))) else '' end) +" & vbCrLf
            ' A CEP of exactly eight characters after trimming gets a hyphen after the fifth, so
            ' '12345678' becomes '12345-678'. Any other length is shown trimmed but unformatted.
            strSQL += " (case when rtrim(lTrim(isnull(C.CEP, ''))) <> '' then  ', ' + (case when len(rtrim(lTrim(isnull(C.CEP, '')))) = 8 then substring(rtrim(lTrim(C.CEP)), 1, 5) + '-' + substring(rtrim(lTrim(C.CEP)), 6, 3) else rtrim(lTrim(C.CEP)) end) else '' end) as EnderecoCompleto," & vbCrLf
            strSQL += " C.ATIVIDADE," & vbCrLf
            strSQL += " C.CGCCPF," & vbCrLf
            strSQL += " C.INSCESTAD," & vbCrLf
            strSQL += " C.INSCMUN," & vbCrLf
            strSQL += " C.CLASSABC," & vbCrLf
            strSQL += " C.SEXO," & vbCrLf
            strSQL += " C.OBS," & vbCrLf
            strSQL += " C.LIMCRED," & vbCrLf
            strSQL += " C.FORMAPGTO," & vbCrLf
            strSQL += " C.PERCDESC," & vbCrLf
            strSQL += " C.DTATCLI," & vbCrLf
            strSQL += " C.ClienteFinal," & vbCrLf
            strSQL += " C.DIAVISITA," & vbCrLf
            strSQL += " C.REFERENCIA," & vbCrLf
            strSQL += " C.SitCred," & vbCrLf
            strSQL += " C.SitCli," & vbCrLf
            strSQL += " C.CodCidade," & vbCrLf
            strSQL += " isnull(C.Id_Zona, 0) as Id_Zona," & vbCrLf
            ' MediaValor averages ValTotNota over the client's qualifying documents, reading NULL
            ' as 0. A client with no documents meets the left join as one NULL row, averages 0,
            ' and is therefore banded PROSPECT.
            strSQL += " convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) as MediaValor," & vbCrLf
            ' The WHEN order matters. An average of 0 is PROSPECT. Up to Class_New_Teto is NEW,
            ' even if it also falls in the LOW range. LOW and MED use Piso..Teto, and HIGH starts
            ' at Class_High_Piso. With New_Teto 100, Low 100.01–500, Med 500.01–2000 and High_Piso
            ' 2000.01, an average of 80 is NEW and 750 is MED. A value between ranges, or a
            ' threshold left NULL, gives ''.
            strSQL += " Case when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) = 0 then 'PROSPECT'" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_New_Teto then 'NEW'" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Low_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Low_Teto then 'LOW' " & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Med_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Med_Teto then 'MED' " & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_High_Piso then 'HIGH'" & vbCrLf
            strSQL += "  else ''" & vbCrLf
            strSQL += " end as Tendencia," & vbCrLf
            ' UltimaVenda is the latest emission date, and the client's DTATCLI stands in for the
            ' NULL row of a client without documents.
            strSQL += " convert(datetime, max(isnull(D.Dtemdoc, C.DTATCLI))) as UltimaVenda," & vbCrLf
            ' DiasDesdeUltimaVenda counts whole days from that date to the server's current date.
            strSQL += " Datediff(DAY, convert(Datetime, isnull(max(D.DTEMDOC), C.DTATCLI)), getdate()) as DiasDesdeUltimaVenda," & vbCrLf
            ' Class_Tempo repeats the band tests and returns that band's Tempo in days, or 0 when
            ' no band matches.
            strSQL += " Case when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) = 0 then E.Class_Prospect_Tempo" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_New_Teto then E.Class_New_Tempo" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Low_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Low_Teto then E.Class_Low_Tempo" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Med_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Med_Teto then E.Class_Med_Tempo" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_High_Piso then E.Class_High_Tempo" & vbCrLf
            strSQL += "  else 0" & vbCrLf
            strSQL += " end as Class_Tempo," & vbCrLf
            ' ProximaVisita adds the band's Tempo days to the last sale date, so a last sale on
            ' day D with Tempo 30 gives D + 30. With no band, it is the current date and time.
            strSQL += " Case when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) = 0 then dateadd(DAY, E.Class_Prospect_Tempo, convert(datetime, max(isnull(D.Dtemdoc, C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_New_Teto then dateadd(DAY, E.Class_New_Tempo, convert(datetime, max(isnull(D.Dtemdoc, C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Low_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Low_Teto then dateadd(DAY, E.Class_Low_Tempo, convert(datetime, max(isnull(D.Dtemdoc, C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Med_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Med_Teto then dateadd(DAY, E.Class_Med_Tempo, convert(datetime, max(isnull(D.Dtemdoc, C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_High_Piso then dateadd(DAY, E.Class_High_Tempo, convert(datetime, max(isnull(D.Dtemdoc, C.DTATCLI))))" & vbCrLf
            strSQL += "  else Getdate()" & vbCrLf
            strSQL += " end as ProximaVisita," & vbCrLf
            ' DiasProximaVisita counts the days from today to that next visit. A last sale 10 days
            ' ago with Tempo 30 gives 20, and a visit date already past gives a negative number.
            strSQL += " Case when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) = 0 then Datediff(DAY, Getdate(), Dateadd(DAY, E.Class_Prospect_Tempo, convert(Datetime, isnull(max(D.DTEMDOC), C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_New_Teto then Datediff(DAY, Getdate(), Dateadd(DAY, E.Class_New_Tempo, convert(Datetime, isnull(max(D.DTEMDOC), C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Low_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Low_Teto then Datediff(DAY, Getdate(), Dateadd(DAY, E.Class_Low_Tempo, convert(Datetime, isnull(max(D.DTEMDOC), C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_Med_Piso and convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) <=  E.Class_Med_Teto then Datediff(DAY, Getdate(), Dateadd(DAY, E.Class_Med_Tempo, convert(Datetime, isnull(max(D.DTEMDOC), C.DTATCLI))))" & vbCrLf
            strSQL += "  when convert(decimal(16,2), avg(isnull(D.ValTotNota, 0))) >= E.Class_High_Piso then Datediff(DAY, Getdate(), Dateadd(DAY, E.Class_High_Tempo, convert(Datetime, isnull(max(D.DTEMDOC), C.DTATCLI))))" & vbCrLf
            ' The CASE result type is int from datediff, so this '' converts to 0.
            strSQL += "  else ''" & vbCrLf
            strSQL += " end as DiasProximaVisita," & vbCrLf
            ' UltimaVisita is the latest DataAtendimento of the client's FINALIZADO route stops,
            ' or 1900-01-01 when there are none.
            strSQL += " convert(datetime, MAX(isnull(R.DataAtendimento, '19000101'))) as UltimaVisita" & vbCrLf
            strSQL += " From " & vbCrLf
            strSQL += " TBCLI C" & vbCrLf
            strSQL += " left join TBDOC D on" & vbCrLf
            strSQL += " D.Empresa = C.Empresa" & vbCrLf
            strSQL += " and D.codFC = C.CODCLIENTE" & vbCrLf
            ' This view excludes more statuses than the financial view, leaving out '5', '6' and
            ' '7' as well.
            strSQL += " and D.status not in ('0', '1', '2', '3', '5', '6', '7', '9')" & vbCrLf
            strSQL += " and D.TIPOFC = 1" & vbCrLf
            ' TBPAR is an inner join on company, so clients of a company with no TBPAR row are
            ' left out of the view.
            strSQL += " inner join TBPAR E on" & vbCrLf
            strSQL += " E.Empresa = C.EMPRESA" & vbCrLf
            ' Finished route stops join on company and client, so each document row is paired with
            ' each finished stop of the same client before aggregation.
            strSQL += " left join satbrot_roteiro_Cliente R on" & vbCrLf
            strSQL += " R.Empresa = C.Empresa" & vbCrLf
            strSQL += " and R.CodCliente = C.CodCliente" & vbCrLf
            strSQL += " and R.Situacao = 'FINALIZADO'" & vbCrLf
            ' The Class_* thresholds are grouping columns, so the CASE tests may read them
            ' alongside the aggregates.
            strSQL += " group by" & vbCrLf
            strSQL += " C.EMPRESA," & vbCrLf
            strSQL += " C.CODCLIENTE," & vbCrLf
            strSQL += " C.CODVEND," & vbCrLf
            strSQL += " C.RAZSOCIAL," & vbCrLf
            strSQL += " C.NOMEFANT," & vbCrLf
            strSQL += " C.ENDERECO," & vbCrLf
            strSQL += " C.Complemento," & vbCrLf
            strSQL += " C.Numero," & vbCrLf
            strSQL += " C.BAIRRO," & vbCrLf
            strSQL += " C.CIDADE," & vbCrLf
            strSQL += " C.UF," & vbCrLf
            strSQL += " C.PAIS," & vbCrLf
            strSQL += " C.CEP," & vbCrLf
            strSQL += " C.ATIVIDADE," & vbCrLf
            strSQL += " C.CGCCPF," & vbCrLf
            strSQL += " C.INSCESTAD," & vbCrLf
            strSQL += " C.INSCMUN," & vbCrLf
            strSQL += " C.CLASSABC," & vbCrLf
            strSQL += " C.SEXO," & vbCrLf
            strSQL += " C.OBS," & vbCrLf
            strSQL += " C.LIMCRED," & vbCrLf
            strSQL += " C.FORMAPGTO," & vbCrLf
            strSQL += " C.PERCDESC," & vbCrLf
            strSQL += " C.DTATCLI," & vbCrLf
            strSQL += " C.ClienteFinal," & vbCrLf
            strSQL += " C.DIAVISITA," & vbCrLf
            strSQL += " C.REFERENCIA," & vbCrLf
            strSQL += " C.SitCred," & vbCrLf
            strSQL += " C.SitCli," & vbCrLf
            strSQL += " C.CodCidade," & vbCrLf
            strSQL += " C.Id_Zona," & vbCrLf
            strSQL += " E.Class_High_Piso," & vbCrLf
            strSQL += " E.Class_High_Teto," & vbCrLf
            strSQL += " E.Class_High_Tempo," & vbCrLf
            strSQL += " E.Class_Med_Piso," & vbCrLf
            strSQL += " E.Class_Med_Teto," & vbCrLf
            strSQL += " E.Class_Med_Tempo," & vbCrLf
            strSQL += " E.Class_Low_Piso," & vbCrLf
            strSQL += " E.Class_Low_Teto," & vbCrLf
            strSQL += " E.Class_Low_Tempo," & vbCrLf
            strSQL += " E.Class_New_Piso," & vbCrLf
            strSQL += " E.Class_New_Teto," & vbCrLf
            strSQL += " E.Class_New_Tempo," & vbCrLf
            strSQL += " E.Class_Prospect_Piso," & vbCrLf
            strSQL += " E.Class_Prospect_Teto," & vbCrLf
            strSQL += " E.Class_Prospect_Tempo" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' These drop guards test the name only, so a table bearing the view's name would make
            ' DROP VIEW fail and end the phase.
            strSQL = "if exists (select * from sysobjects where id = object_id('savw_ccl_PedidoBloco'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Drop view savw_ccl_PedidoBloco" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_ccl_PedidoBloco lists every block with each of its active orders. A block with
            ' no active order still appears once, with zeros and empty text. A MultiPedido block
            ' with several orders appears once per order.
            strSQL = "Create view savw_ccl_PedidoBloco as" & vbCrLf
            strSQL += "Select distinct" & vbCrLf
            strSQL += "B.Empresa," & vbCrLf
            strSQL += "B.ID_Bloco," & vbCrLf
            strSQL += "B.Nome," & vbCrLf
            strSQL += "isnull(P.QuantidadePessoas, 0) as Pesssoas," & vbCrLf
            strSQL += "isnull(P.Comanda, 0) as Comanda," & vbCrLf
            strSQL += "isnull(P.NomeCliente, '') As NomeCliente," & vbCrLf
            strSQL += "isnull(P.ID_Pedido, 0) as ID_Pedido," & vbCrLf
            strSQL += "isnull(P.ValorTotal, 0.00) as ValorTotal," & vbCrLf
            ' The status is the lowest Situacao among the order's active items, else the order's
            ' own Situacao, else 0 for an empty block; items at 2 and 4 give 2, ENVIADO. The
            ' values 0 to 5 map to LIVRE, DIGITADO, ENVIADO, PREPARACAO, PRONTO and ENTREGUE, and
            ' any other value shows APROVACAO.
            strSQL += "case when isnull(min(I.Situacao), isnull(P.Situacao, 0)) = 0 then 'LIVRE' when isnull(min(I.Situacao), isnull(P.Situacao, 0)) = 1 then 'DIGITADO' when isnull(min(I.Situacao), isnull(P.Situacao, 0)) = 2 then 'ENVIADO' when isnull(min(I.Situacao), isnull(P.Situacao, 0)) = 3 then 'PREPARACAO' when isnull(min(I.Situacao), isnull(P.Situacao, 0)) = 4 then 'PRONTO' when isnull(min(I.Situacao), isnull(P.Situacao, 0)) = 5 then 'ENTREGUE' else 'APROVACAO' end as Situacao," & vbCrLf
            strSQL += "isnull(V.CodVend, 0) as CodVendedor," & vbCrLf
            strSQL += "isnull(V.Nome, '') as Vendedor," & vbCrLf
            strSQL += "isnull(P.DataHora, '') as DataHora," & vbCrLf
            ' Timestamp is the newest rowversion among the active items, else the order's own,
            ' else 0. It is converted to bigint, so callers get a plain number that grows with
            ' each write.
            strSQL += "CONVERT(bigint, isnull(max(I.Timestamp), isnull(P.Timestamp, 0))) as Timestamp," & vbCrLf
            strSQL += "B.multipedido" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "satb_ccl_Bloco B" & vbCrLf
            ' Orders and items with Situacao 7 or 8 are filtered in the join conditions rather
            ' than in WHERE, so they vanish without removing the block itself.
            strSQL += "left join satb_ccl_Pedido P on" & vbCrLf
            strSQL += "P.Empresa = B.Empresa" & vbCrLf
            strSQL += "and P.ID_Bloco = B.ID_Bloco" & vbCrLf
            strSQL += "and P.Situacao not in (7, 8)" & vbCrLf
            strSQL += "left join satb_ccl_ItemPedido I on" & vbCrLf
            strSQL += "I.Empresa = P.Empresa" & vbCrLf
            strSQL += "and I.ID_Pedido = P.ID_Pedido" & vbCrLf
            strSQL += "and I.Situacao not in (7, 8)" & vbCrLf
            ' The seller comes from TBVEN by company and code; a missing seller shows code 0 and
            ' an empty name.
            strSQL += "left join TBVEN V on" & vbCrLf
            strSQL += "V.empresa = P.empresa " & vbCrLf
            strSQL += "and V.CodVend = P.CodVendedor" & vbCrLf
            strSQL += "group by " & vbCrLf
            strSQL += "B.Empresa," & vbCrLf
            strSQL += "B.ID_Bloco," & vbCrLf
            strSQL += "B.Nome," & vbCrLf
            strSQL += "B.Multipedido," & vbCrLf
            strSQL += "P.QuantidadePessoas," & vbCrLf
            strSQL += "P.Comanda," & vbCrLf
            strSQL += "P.NomeCliente," & vbCrLf
            strSQL += "P.ID_Pedido," & vbCrLf
            strSQL += "P.ValorTotal," & vbCrLf
            strSQL += "P.Situacao," & vbCrLf
            strSQL += "V.CodVend," & vbCrLf
            strSQL += "V.Nome," & vbCrLf
            strSQL += "P.DataHora," & vbCrLf
            strSQL += "P.Timestamp" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if exists (select * from sysobjects where id = object_id('savw_ccl_Preparo'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Drop view savw_ccl_Preparo" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_ccl_Preparo lists item lines whose Situacao is 2 or 3, together with their
            ' order, block and seller. The inner joins drop any item whose order has no block or
            ' whose seller is absent from TBVEN.
            strSQL = "Create view savw_ccl_Preparo as" & vbCrLf
            strSQL += "Select" & vbCrLf
            strSQL += "B.Empresa," & vbCrLf
            strSQL += "B.ID_Bloco," & vbCrLf
            strSQL += "B.Nome," & vbCrLf
            strSQL += "P.ID_Pedido," & vbCrLf
            strSQL += "P.Comanda," & vbCrLf
            strSQL += "P.NomeCliente," & vbCrLf
            ' Only 2 and 3 pass the WHERE, so rows show ENVIADO or PREPARACAO; the other labels
            ' follow the item states used in the other views.
            strSQL += "case when I.Situacao = 1 then 'DIGITADO' when I.Situacao = 2 then 'ENVIADO' when I.Situacao = 3 then 'PREPARACAO' when I.Situacao = 4 then 'PRONTO' else 'ENTREGUE' end as Situacao," & vbCrLf
            strSQL += "I.Sequencia," & vbCrLf
            strSQL += "I.Grupo," & vbCrLf
            strSQL += "I.CodEquiv as Codigo," & vbCrLf
            strSQL += "I.Descricao," & vbCrLf
            strSQL += "I.Quantidade," & vbCrLf
            strSQL += "P.Observacao as ObservacaoPedido," & vbCrLf
            strSQL += "I.Observacao as ObservacaoItem," & vbCrLf
            strSQL += "V.CodVend as CodVendedor," & vbCrLf
            strSQL += "V.Nome as Vendedor," & vbCrLf
            strSQL += "I.DataHora as DataHora" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "satb_ccl_Bloco B" & vbCrLf
            strSQL += "inner join satb_ccl_Pedido P on" & vbCrLf
            strSQL += "P.Empresa = B.Empresa" & vbCrLf
            strSQL += "and P.ID_Bloco = B.ID_Bloco" & vbCrLf
            strSQL += "inner join satb_ccl_ItemPedido I on" & vbCrLf
            strSQL += "I.Empresa = P.Empresa" & vbCrLf
            strSQL += "and I.ID_Pedido = P.ID_Pedido" & vbCrLf
            strSQL += "inner join TBVEN V on" & vbCrLf
            strSQL += "V.empresa = P.empresa " & vbCrLf
            strSQL += "and V.CodVend = P.CodVendedor" & vbCrLf
            strSQL += "where" & vbCrLf
            strSQL += "I.Situacao in (2, 3)" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if exists (select * from sysobjects where id = object_id('savw_ccl_Grupos'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Drop view savw_ccl_Grupos" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_ccl_Grupos lists each TBGRP group with ContaCliente 1 or 2, together with the
            ' count of products under it. A group with no matching product is dropped by the inner
            ' join.
            strSQL = "Create view savw_ccl_Grupos as" & vbCrLf
            strSQL += "Select" & vbCrLf
            strSQL += "G.Empresa," & vbCrLf
            strSQL += "G.Codigo," & vbCrLf
            strSQL += "G.DscGrp," & vbCrLf
            strSQL += "G.Mensagem," & vbCrLf
            strSQL += "G.Foto as Imagem, " & vbCrLf
            strSQL += "G.Nivel," & vbCrLf
            ' ContaCliente 1 is PRODUTO; 2, the only other value that passes the WHERE, is
            ' ADICIONAL.
            strSQL += "Case when G.ContaCliente = 1 then 'PRODUTO' else 'ADICIONAL' end as Tipo," & vbCrLf
            strSQL += "count(M.CodItem) as QuantidadeProdutos" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "TBGRP G" & vbCrLf
            strSQL += "inner join TBMAT M on" & vbCrLf
            strSQL += "M.Empresa = G.Empresa" & vbCrLf
            ' Products match by prefix on the trimmed group code, so group '01' also counts items
            ' of group '0102', and a product can be counted under several groups.
            strSQL += "and M.GrpItem like (ltrim(rtrim(G.Codigo)) + '%')" & vbCrLf
            strSQL += "where " & vbCrLf
            strSQL += "G.contaCliente in (1, 2)" & vbCrLf
            strSQL += "group by" & vbCrLf
            strSQL += "G.Empresa," & vbCrLf
            strSQL += "G.Codigo," & vbCrLf
            strSQL += "G.DscGrp," & vbCrLf
            strSQL += "G.Mensagem," & vbCrLf
            strSQL += "G.Foto," & vbCrLf
            strSQL += "G.Nivel," & vbCrLf
            strSQL += "G.ContaCliente" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if exists (select * from sysobjects where id = object_id('savw_ccl_Produtos'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Drop view savw_ccl_Produtos" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_ccl_Produtos gives one row per equivalence of each product in a ContaCliente
            ' group, with price data from TBMATEQ and the group's Etapas. The same prefix match on
            ' group codes can list a product under more than one group.
            strSQL = "Create view savw_ccl_Produtos as" & vbCrLf
            strSQL += "Select" & vbCrLf
            strSQL += "G.Empresa," & vbCrLf
            strSQL += "E.CODITEM as CodMat," & vbCrLf
            strSQL += "E.CODEQUIV as CodEquiv," & vbCrLf
            strSQL += "E.DSCITEM as Descricao," & vbCrLf
            strSQL += "E.TIPO as TipoPreco," & vbCrLf
            strSQL += "E.VALOR as ValorItem," & vbCrLf
            strSQL += "E.QTDUND as QuantidadeUnidade," & vbCrLf
            strSQL += "E.UNDITEM as Unidade," & vbCrLf
            strSQL += "M.Foto as Imagem," & vbCrLf
            strSQL += "G.Codigo as CodGrupo," & vbCrLf
            strSQL += "G.DscGrp as DescricaoGrupo," & vbCrLf
            strSQL += "Case when G.ContaCliente = 1 then 'PRODUTO' else 'ADICIONAL' end as Tipo," & vbCrLf
            strSQL += "G.Etapas" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "TBGRP G" & vbCrLf
            strSQL += "inner join TBMAT M on" & vbCrLf
            strSQL += "M.Empresa = G.Empresa" & vbCrLf
            strSQL += "and M.GrpItem like (ltrim(rtrim(G.Codigo)) + '%')" & vbCrLf
            strSQL += "inner join TBMATEQ E on" & vbCrLf
            strSQL += "E.Empresa = M.empresa" & vbCrLf
            strSQL += "and E.CODITEM = M.CodItem" & vbCrLf
            strSQL += "where " & vbCrLf
            strSQL += "G.contaCliente in (1, 2)" & vbCrLf
            ' A row appears only when both the product and its equivalence have Dispon 0.
            strSQL += "and M.Dispon = 0" & vbCrLf
            strSQL += "and E.DISPON = 0" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if exists (select * from sysobjects where id = object_id('savw_ccl_ItemPedido_Hist'))" & vbCrLf
            strSQL += "begin" & vbCrLf
            strSQL += "Drop view savw_ccl_ItemPedido_Hist" & vbCrLf
            strSQL += "end" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

            ' savw_ccl_ItemPedido_Hist stacks the recorded history rows with the current state of
            ' every item. UNION ALL keeps duplicates, so each item's present Situacao appears as
            ' one extra row.
            strSQL = "Create view savw_ccl_ItemPedido_Hist as" & vbCrLf
            strSQL += "Select" & vbCrLf
            strSQL += "H.Empresa," & vbCrLf
            strSQL += "H.ID_Pedido," & vbCrLf
            strSQL += "H.Sequencia," & vbCrLf
            strSQL += "H.DataHora," & vbCrLf
            strSQL += "H.Situacao," & vbCrLf
            strSQL += "H.Usuario" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "satb_ccl_ItemPedido_Hist H" & vbCrLf
            strSQL += "union all" & vbCrLf
            strSQL += "Select" & vbCrLf
            strSQL += "I.Empresa," & vbCrLf
            strSQL += "I.ID_Pedido," & vbCrLf
            strSQL += "I.Sequencia," & vbCrLf
            strSQL += "I.DataHora," & vbCrLf
            strSQL += "I.Situacao," & vbCrLf
            strSQL += "I.Usuario" & vbCrLf
            strSQL += "from " & vbCrLf
            strSQL += "satb_ccl_ItemPedido I" & vbCrLf

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception

            ' Logged and swallowed; views after the failing one keep whatever definition they had
            ' before.
            sbGravaLog("Erro ao executar Views.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Empty: this step sends no data updates.
    ''' </summary>
    Protected Overrides Sub sbExecutarUpdates()

    End Sub

    ''' <summary>
    ''' Inserts log codes 5 to 10, each only when no row with that CODIGO exists. Reruns therefore
    ''' add nothing, and an existing row is left unchanged even if its other columns differ.
    ''' </summary>
    Protected Overrides Sub sbExecutarInserts()

        Try

            Dim strSQL As String

            ' Codes 5, 6 and 7 cover deletion, change and inclusion of a product keyed by CODITEM,
            ' all under module PRODUTO and project SA_CAD_PRODUTO.
            strSQL = "if not exists(select * from SATB_GLO_LOG_CODIGOS where codigo = 5) "
            strSQL += "insert into SATB_GLO_LOG_CODIGOS(CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO) Values (5, 'EXCLUSAO', 'CODITEM', 'PRODUTO', 'SA_CAD_PRODUTO', 'Exclusão de produto')"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(select * from SATB_GLO_LOG_CODIGOS where codigo = 6) "
            strSQL += "insert into SATB_GLO_LOG_CODIGOS(CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO) Values (6, 'ALTERACAO', 'CODITEM', 'PRODUTO', 'SA_CAD_PRODUTO', 'Alteração de produto')"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(select * from SATB_GLO_LOG_CODIGOS where codigo = 7) "
            strSQL += "insert into SATB_GLO_LOG_CODIGOS(CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO) Values (7, 'INCLUSAO', 'CODITEM', 'PRODUTO', 'SA_CAD_PRODUTO', 'Inclusão de produto')"

            objRepositorio.sbExecutar(strSQL)

            ' Codes 8, 9 and 10 do the same for equivalences keyed by CODEQUIV, under the same
            ' project.
            strSQL = "if not exists(select * from SATB_GLO_LOG_CODIGOS where codigo = 8) "
            strSQL += "insert into SATB_GLO_LOG_CODIGOS(CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO) Values (8, 'EXCLUSAO', 'CODEQUIV', 'Equivalencia', 'SA_CAD_PRODUTO', 'Exclusão de equivalencia')"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(select * from SATB_GLO_LOG_CODIGOS where codigo = 9) "
            strSQL += "insert into SATB_GLO_LOG_CODIGOS(CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO) Values (9, 'ALTERACAO', 'CODEQUIV', 'Equivalencia', 'SA_CAD_PRODUTO', 'Alteração de equivalencia')"

            objRepositorio.sbExecutar(strSQL)

            strSQL = "if not exists(select * from SATB_GLO_LOG_CODIGOS where codigo = 10) "
            strSQL += "insert into SATB_GLO_LOG_CODIGOS(CODIGO, TIPO, TIPOCHAVE, MODULO, PROJETO, DESCRICAO) Values (10, 'INCLUSAO', 'CODEQUIV', 'Equivalencia', 'SA_CAD_PRODUTO', 'Inclusão de equivalencia')"

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception

            ' Logged and swallowed; codes after the failing one are inserted on a later run.
            sbGravaLog("Erro ao executar Inserts.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Empty: this step creates no triggers.
    ''' </summary>
    Protected Overrides Sub sbExecutarTriggers()

    End Sub

    ''' <summary>
    ''' Empty: this step has no registration work.
    ''' </summary>
    Protected Overrides Sub sbExecutarRegistro()

    End Sub

    ''' <summary>
    ''' Opens a second repository and hands it to sbExecutarArquivos. The Using block disposes it
    ''' when that call returns or throws, and any exception is logged and swallowed.
    ''' </summary>
    Protected Overrides Sub sbExecutarAssincrono()

        Try

            ' The & operator appends the character '1' to the text of strVersao; nothing is added
            ' arithmetically.
            Using objRepositorioAssincrono As New repPririLio(strVersao & "1")

                sbExecutarArquivos(objRepositorioAssincrono)

            End Using

        Catch ex As Exception

            sbGravaLog("Erro ao executar processo assincrono.", ex)

        End Try

    End Sub

#End Region

End Class
