-- Base schema of the database, as it stood before the first .NET update script (015 allaZo,
-- clsUpdate_06044001). Plain T-SQL for SQL Server. At start the update scripts of 015 run on it
-- and create or alter the rest; the columns those scripts add are therefore not here.
-- Column lists follow the SQL of the parts; keys follow their UPDATE/DELETE WHERE clauses and
-- duplicate-key handling. Batches are separated by lines holding only GO.

-- Version of the database schema. 015 allaZo (repPririLio) reads and stores the version in
-- the row SISTEMA = 'BANCO_C'; 002 Selbetec reads the same row.
CREATE TABLE TBADA (
    SISTEMA varchar(20) NOT NULL,
    VERSAO varchar(10) NULL,
    CONSTRAINT PK_TBADA PRIMARY KEY (SISTEMA)
)
GO

-- Companies (sa_cad_Empresa.basEmpresa). NUMERO, COMPLEMENTO, MULTIPLOESTOQUE, CSCNFCE and the
-- other columns 015 adds come with the update.
CREATE TABLE TBPAR (
    EMPRESA smallint NOT NULL,
    RAZSOCIAL varchar(100) NULL,
    NOMEFANT varchar(100) NULL,
    CGC varchar(14) NULL,
    INSCESTAD varchar(20) NULL,
    INSCMUN varchar(20) NULL,
    ENDERECO varchar(100) NULL,
    BAIRRO varchar(100) NULL,
    CIDADE varchar(100) NULL,
    CODCIDADE int NULL,
    UF varchar(2) NULL,
    CEP varchar(8) NULL,
    DDD1 varchar(4) NULL,
    TELEFONE1 varchar(20) NULL,
    SIMPLES smallint NULL,
    CODCNAE varchar(20) NULL,
    CONSTRAINT PK_TBPAR PRIMARY KEY (EMPRESA)
)
GO

-- Company to its record in SATBCAD_UNICO (011 boletos).
CREATE TABLE SATBCAD_EMPRES (
    EMPRESA smallint NOT NULL,
    CODCADUNI int NULL,
    CONSTRAINT PK_SATBCAD_EMPRES PRIMARY KEY (EMPRESA)
)
GO

-- Users (sa_seg_Seguranca.basUsuario). The program reads them with EMPRESA = 1; a user has one
-- row for each company it may use.
CREATE TABLE TBSEG (
    EMPRESA smallint NOT NULL,
    CODUSR varchar(30) NOT NULL,
    NOMUSR varchar(50) NULL,
    PSWUSR varchar(30) NULL,
    CLASUSR varchar(10) NULL,
    CODGER int NULL,
    CONSTRAINT PK_TBSEG PRIMARY KEY (EMPRESA, CODUSR)
)
GO

-- User classes (sa_seg_Seguranca.basClasseUsuario).
CREATE TABLE TBCLS (
    EMPRESA smallint NOT NULL,
    CODCLS varchar(1) NOT NULL,
    DESCLS varchar(30) NULL,
    CONSTRAINT PK_TBCLS PRIMARY KEY (EMPRESA, CODCLS)
)
GO

-- Permissions by project and task; CLASSE lists the classes allowed. 015 inserts rows by
-- position (8 values) and rebuilds the table in 06044301.
CREATE TABLE TBAPM (
    EMPRESA smallint NOT NULL,
    PROJETO varchar(20) NOT NULL,
    CODAPM varchar(20) NOT NULL,
    MODULO varchar(100) NULL,
    BLOQUEIO varchar(3) NOT NULL,
    CLASSE varchar(30) NOT NULL,
    CARTAO varchar(3) NOT NULL,
    SEQOBRIG varchar(3) NOT NULL
)
GO

-- Menu tree of each company (016 repMenuElroro_SqlServer); MENU holds the XML of clsMenu.
CREATE TABLE SATBGLO_MENUADAPTA (
    EMPRESA int NOT NULL,
    MENU xml NOT NULL,
    DATACRIACAO varchar(8) NULL,
    HORACRIACAO varchar(8) NULL,
    DATAALTERACAO varchar(8) NULL,
    HORAALTERACAO varchar(8) NULL,
    USUARIOALTERACAO varchar(100) NULL,
    CONSTRAINT PK_SATBGLO_MENUADAPTA PRIMARY KEY (EMPRESA)
)
GO

-- Cities. 015 inserts by position: code IBGE, CEP, city, UF, city code (and CODSIAFI, which it adds).
CREATE TABLE TBIBGE (
    CODIBGE int NULL,
    CEP varchar(8) NULL,
    CIDADE varchar(100) NULL,
    UF varchar(2) NULL,
    CODCIDADE int NOT NULL,
    CONSTRAINT PK_TBIBGE PRIMARY KEY (CODCIDADE)
)
GO

-- Nature of operation (CFOP). 015 inserts by position (and adds COP at the end).
CREATE TABLE TBNOP (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(4) NOT NULL,
    DESCRICAO varchar(50) NULL,
    DTINC varchar(8) NULL,
    HRINC varchar(6) NULL,
    DTATU varchar(8) NULL,
    HRATU varchar(6) NULL,
    CONSTRAINT PK_TBNOP PRIMARY KEY (EMPRESA, CODIGO)
)
GO

-- Fiscal printer models. 015 inserts by position (6 values).
CREATE TABLE TBCODECF (
    ID varchar(6) NOT NULL,
    TIPO varchar(10) NULL,
    MARCA varchar(20) NULL,
    MODELO varchar(30) NULL,
    VERSAO varchar(10) NULL,
    ATIVO varchar(1) NULL,
    CONSTRAINT PK_TBCODECF PRIMARY KEY (ID)
)
GO

-- Licensed modules. 015 inserts by position (4 values).
CREATE TABLE TBMODULOSLIB (
    DESCRICAO varchar(50) NOT NULL,
    CHAVE varchar(100) NULL,
    VALIDADE varchar(8) NULL,
    SITUACAO varchar(10) NULL
)
GO

-- Transactions of the status log. 015 inserts by position (2 values).
CREATE TABLE TBSTSTR (
    TRANSACAO varchar(4) NOT NULL,
    DESCRICAO varchar(100) NULL,
    CONSTRAINT PK_TBSTSTR PRIMARY KEY (TRANSACAO)
)
GO

-- Supplier item codes. 021 inserts by position: company, item, supplier, supplier item,
-- equivalent code, a fixed 0, unit, units per pack.
CREATE TABLE TBMATFO (
    EMPRESA smallint NOT NULL,
    CODITEM varchar(20) NULL,
    CODFORN int NOT NULL,
    CODITEMFORN varchar(60) NOT NULL,
    CODEQUIVCOMP varchar(20) NULL,
    FATORCONV numeric(18,4) NULL,
    UNIDADE varchar(10) NULL,
    QTDUND numeric(18,4) NULL,
    CONSTRAINT PK_TBMATFO PRIMARY KEY (EMPRESA, CODFORN, CODITEMFORN)
)
GO

-- Last NF-e lot number. 004 inserts by position: company, lot, date.
CREATE TABLE TBHNFNE (
    EMPRESA smallint NOT NULL,
    NUMLOTE varchar(20) NULL,
    DATALOTE varchar(8) NULL,
    CONSTRAINT PK_TBHNFNE PRIMARY KEY (EMPRESA)
)
GO

-- Lots of an item. 015 (06044001) creates this table only when it is missing, without the ID
-- that the parts (010) and 015's own view VWMULTIPLOESTOQUE join on: the table stood before
-- the updates, with ID.
CREATE TABLE SATBGLD_MATLOTE (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    EMPRESA int NOT NULL,
    CODITEM varchar(20) NOT NULL,
    NUMLOTE varchar(20) NOT NULL,
    SERIE varchar(20) NULL,
    DATAFAB varchar(8) NOT NULL,
    DATAVAL varchar(8) NULL,
    QTDITATU float NOT NULL,
    QTDITBLOQ float NOT NULL,
    IDENDERECO int NULL,
    USUARIO varchar(30) NOT NULL,
    DATA varchar(8) NOT NULL,
    HORA varchar(6) NOT NULL,
    STATUS varchar(7) NOT NULL DEFAULT ('ATIVO'),
    CONSTRAINT SAIDTBMATLOTE UNIQUE (EMPRESA, CODITEM, NUMLOTE, SERIE, IDENDERECO)
)
GO

-- Service orders. 015 (06044301) creates this table only when it is missing, without the columns
-- that 018 reads and writes for the place of service, the scale inspection (IPEM), the note, the
-- cost centre and the origin order: the table stood before the updates with them. 015 adds the
-- document and order numbers, the forecast, the technician and the attendant, and the status rule.
CREATE TABLE SATBLOG_ORDEMSERVICO (
    EMPRESA smallint NOT NULL,
    IDORDEMSERVICO int NOT NULL,
    CODCLI int NOT NULL,
    RETORNO varchar(3) NOT NULL,
    CATEGORIA varchar(25) NOT NULL,
    PROBLEMA varchar(5000) NOT NULL,
    MATERIAL varchar(1000) NOT NULL,
    STATUS varchar(25) NOT NULL,
    DTINC varchar(8) NOT NULL,
    HRINC varchar(6) NOT NULL,
    DTATU varchar(8) NOT NULL,
    HRATU varchar(6) NOT NULL,
    USUARIO varchar(50) NOT NULL,
    DTABERTURA varchar(8) NOT NULL,
    HRABERTURA varchar(6) NOT NULL,
    OSREF int NULL,
    LOCREALIZSERV varchar(10) NULL,
    IVENTARIO varchar(50) NULL,
    FABRICANTE varchar(100) NULL,
    MODELO varchar(100) NULL,
    NUMEROPORTARIA varchar(50) NULL,
    ETIQUETARETIRADA varchar(50) NULL,
    LACRE01RETIRADO varchar(50) NULL,
    LACRE02RETIRADO varchar(50) NULL,
    ETIQUETAAFIXADA varchar(50) NULL,
    LACRE01AFIXADO varchar(50) NULL,
    LACRE02AFIXADO varchar(50) NULL,
    OBSERVACAO varchar(5000) NULL,
    CCUSTO int NULL,
    OSORIGEM int NULL
)
GO

-- Items of a service order. 015 (06044301) creates this table only when it is missing, without
-- SITUACAOSERIE and UTILIZADO, which 018 reads and writes: the table stood before the updates
-- with them. 015 adds NUMEROLACRE.
CREATE TABLE SATBLOG_ORDEMSERVICO_ITM (
    IDORDEMSERVICO int NOT NULL,
    CODITEM varchar(20) NOT NULL,
    DESCRICAO varchar(700) NOT NULL,
    NUMEROSERIE varchar(30) NOT NULL,
    SITUACAOLACRE varchar(15) NOT NULL,
    QUANTIDADE decimal(10,3) NOT NULL,
    DTINC varchar(8) NOT NULL,
    HRINC varchar(6) NOT NULL,
    DTATU varchar(8) NOT NULL,
    HRATU varchar(6) NOT NULL,
    USUARIO varchar(50) NOT NULL,
    SITUACAOSERIE varchar(15) NULL,
    UTILIZADO varchar(3) NULL,
    CONSTRAINT CNS_SATBLOG_ORDEMSERVICO_ITM_SITUACAOLACRE CHECK (SITUACAOLACRE = 'REGULAR' OR SITUACAOLACRE = 'IRREGULAR' OR SITUACAOLACRE = 'SEM LACRE')
)
GO

CREATE TABLE ADATBCAD_FAIXA_FLEX (
    CODTABELA varchar(20) NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE ADATBFIS_XMLASSINADO (
    CHAVENFE varchar(100) NOT NULL,
    NLOTE decimal(10) NULL,
    CAMPO_XML xml NULL,
    DTINC varchar(8) NULL,
    HRINC varchar(6) NULL,
    USUARIO varchar(30) NULL,
    CONSTRAINT PK_ADATBFIS_XMLASSINADO PRIMARY KEY (CHAVENFE)
)
GO

CREATE TABLE MELHORESFORNECEDORESPORVENDA (
    CODIGO varchar(20) NULL,
    FORNECEDOR varchar(20) NULL,
    RAZSOCIAL varchar(100) NULL,
    SE varchar(20) NULL,
    VALOR numeric(18,4) NULL
)
GO

CREATE TABLE RELATORIOMELHORESPORCOMPRA (
    CODIGO varchar(20) NOT NULL,
    FORNECEDOR varchar(20) NOT NULL,
    QTDNOTAS numeric(18,4) NULL,
    VALORTOTAL numeric(18,4) NULL,
    CONSTRAINT PK_RELATORIOMELHORESPORCOMPRA PRIMARY KEY (CODIGO, FORNECEDOR)
)
GO

CREATE TABLE RELATORIOMELHORESPORVENDA (
    CODIGO varchar(20) NOT NULL,
    FORNECEDOR varchar(20) NOT NULL,
    VALOR numeric(18,4) NULL,
    CONSTRAINT PK_RELATORIOMELHORESPORVENDA PRIMARY KEY (CODIGO, FORNECEDOR)
)
GO

CREATE TABLE SATBCAD_BANCO (
    CODAGE varchar(5) NULL,
    CODBCO varchar(3) NULL,
    CODCTA varchar(12) NULL,
    DIGAGE varchar(20) NULL,
    DIGCTA varchar(20) NULL,
    IDCONTABAN varchar(20) NULL
)
GO

CREATE TABLE SATBCAD_BANCO_COM (
    CARTEIRA varchar(20) NULL,
    ESPECIE varchar(20) NULL,
    IDCONTABAN varchar(20) NULL,
    MENSAGEM varchar(500) NULL,
    VALMORA numeric(18,4) NULL
)
GO

CREATE TABLE SATBCAD_UNICO (
    BAIRRO varchar(100) NULL,
    CEP varchar(8) NULL,
    CIDADE varchar(100) NULL,
    CNPJCPF varchar(18) NULL,
    CODCADUNI varchar(20) NULL,
    ENDERECO varchar(100) NULL,
    NUMERO varchar(50) NULL,
    RAZSOCIAL varchar(100) NULL,
    UF varchar(2) NULL
)
GO

CREATE TABLE SATBCTB_CCUSTO (
    CCUSTO varchar(50) NOT NULL,
    GRPEMPRESA smallint NOT NULL,
    CAMPOSCRIPT varchar(1000) NULL,
    CAMPOXML xml NULL,
    CCUSTOPAI varchar(20) NULL,
    DESCRICAO varchar(100) NULL,
    NIVEL varchar(20) NULL,
    STATUS varchar(10) NULL,
    TIPO int NULL,
    CONSTRAINT PK_SATBCTB_CCUSTO PRIMARY KEY (CCUSTO, GRPEMPRESA)
)
GO

CREATE TABLE SATBCTB_CCUSTO_REL (
    CCUSTO varchar(50) NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE SATBEST_LOCALIDADE_LOTE (
    IDLOCALIDADE int NULL,
    IDLOTE int NULL
)
GO

CREATE TABLE SATBFIN_TITULO (
    CODCADUNI varchar(20) NULL,
    DTEMISS varchar(8) NULL,
    IDBANCO varchar(20) NULL,
    IDTITULO int NULL,
    NUMTITULO varchar(20) NULL,
    VALDESC numeric(18,4) NULL,
    VALOUTACR numeric(18,4) NULL
)
GO

-- Boletos. 015 (06044400) creates this table only when it is missing, without the IDTITULO that
-- 011 joins the corporate titles on (repFinBoleto.fnConsultaTituloCorporate): the table stood
-- before the updates, with IDTITULO. 015 widens NossoNum and NumDup.
CREATE TABLE SATBFIN_BOLETO (
    Empresa smallint NOT NULL,
    CodBco varchar(3) NOT NULL,
    CodAge varchar(5) NOT NULL,
    CodCta varchar(12) NOT NULL,
    TpCodigo smallint NULL,
    NumDup varchar(8) NOT NULL,
    DtEmiss varchar(8) NOT NULL,
    DtVenc varchar(8) NOT NULL,
    Valor decimal(18,2) NOT NULL,
    ValorLiquido decimal(18,2) NOT NULL,
    SitBoleto varchar(1) NULL,
    Usuario varchar(20) NULL,
    DtImpressao varchar(8) NOT NULL,
    HrImpressao varchar(6) NOT NULL,
    NossoNum varchar(17) NOT NULL,
    LinhaDig varchar(50) NOT NULL,
    CodBarra varchar(50) NOT NULL,
    IDTITULO int NULL
)
GO

CREATE TABLE SATBGLD_CONTROLE_RPS (
    EMPRESA smallint NOT NULL,
    GRPEMPRESA smallint NOT NULL,
    MUNICIPIO varchar(20) NOT NULL,
    NUMRPS varchar(20) NULL,
    USUARIO varchar(30) NULL,
    DTATU varchar(8) NULL,
    HRATU varchar(6) NULL,
    CONSTRAINT PK_SATBGLD_CONTROLE_RPS PRIMARY KEY (EMPRESA, GRPEMPRESA, MUNICIPIO)
)
GO

CREATE TABLE SATBGLO_VERTISCONTROLE (
    EMPRESA smallint NULL
)
GO

CREATE TABLE SATBGLO_VERTISCONTROLE_SERVER (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBABAST (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBATV (
    EMPRESA smallint NULL,
    CODIGO varchar(20) NULL,
    DESCRICAO varchar(60) NULL
)
GO

CREATE TABLE TBBAN (
    EMPRESA smallint NOT NULL,
    CODAGE varchar(5) NOT NULL,
    CODBCO varchar(3) NOT NULL,
    CODCTA varchar(12) NOT NULL,
    CODCHAVE varchar(20) NULL,
    CONFCHQ varchar(20) NULL,
    CONFCOPIA varchar(20) NULL,
    CONTRATO varchar(20) NULL,
    CTACONTAB varchar(20) NULL,
    DIGAGE varchar(20) NULL,
    DIGBCO varchar(20) NULL,
    DIGCTA varchar(20) NULL,
    ESPECIE varchar(20) NULL,
    IDCOBR varchar(20) NULL,
    INSTRUCAO varchar(1000) NULL,
    IOC numeric(18,4) NULL,
    MENSAGEM varchar(1000) NULL,
    MOEDA varchar(20) NULL,
    MORA numeric(18,4) NULL,
    MULTA numeric(18,4) NULL,
    NOMAGE varchar(20) NULL,
    NOMBCO varchar(20) NULL,
    NOSSONUM varchar(20) NULL,
    PRACA varchar(20) NULL,
    PRAZOPROT varchar(20) NULL,
    SERVICO varchar(20) NULL,
    TPCTA varchar(20) NULL,
    TPMORA varchar(1) NULL,
    CONSTRAINT PK_TBBAN PRIMARY KEY (EMPRESA, CODAGE, CODBCO, CODCTA)
)
GO

CREATE TABLE TBBOMBAS (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBCAD (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    TIPO int NOT NULL,
    EMAIL1 varchar(100) NULL,
    EMAIL2 varchar(100) NULL,
    EMAIL3 varchar(100) NULL,
    URL varchar(100) NULL,
    MALADIRETA int NULL,
    DTULTMOV varchar(8) NULL,
    STATUS varchar(10) NULL,
    STTR int NULL,
    CAMPOLIVRE1 varchar(100) NULL,
    CAMPOLIVRE2 varchar(100) NULL,
    CAMPOLIVRE3 int NULL,
    CAMPOLIVRE4 int NULL,
    CAMPOLIVRE5 int NULL,
    CAMPOLIVRE6 int NULL,
    CONSTRAINT PK_TBCAD PRIMARY KEY (EMPRESA, CODIGO, TIPO)
)
GO

CREATE TABLE TBCLI (
    EMPRESA smallint NOT NULL,
    CODCLIENTE int NOT NULL,
    CODREPCOM int NULL,
    CODVEND int NULL,
    FISJURID varchar(20) NULL,
    RAZSOCIAL varchar(100) NULL,
    NOMEFANT varchar(100) NULL,
    ENDERECO varchar(64) NULL,
    BAIRRO varchar(100) NULL,
    CIDADE varchar(100) NULL,
    UF varchar(2) NULL,
    PAIS varchar(50) NULL,
    CEP varchar(8) NULL,
    CXAPOSTAL varchar(20) NULL,
    TIPO1 varchar(20) NULL,
    DDI1 varchar(20) NULL,
    DDD1 varchar(20) NULL,
    TELEFONE1 varchar(9) NULL,
    RAMAL1 varchar(20) NULL,
    TIPO2 varchar(20) NULL,
    DDI2 varchar(20) NULL,
    DDD2 varchar(20) NULL,
    TELEFONE2 varchar(9) NULL,
    RAMAL2 varchar(20) NULL,
    TIPO3 varchar(20) NULL,
    DDI3 varchar(20) NULL,
    DDD3 varchar(20) NULL,
    TELEFONE3 varchar(9) NULL,
    RAMAL3 varchar(20) NULL,
    TIPO4 varchar(20) NULL,
    DDI4 varchar(20) NULL,
    DDD4 varchar(20) NULL,
    TELEFONE4 varchar(9) NULL,
    RAMAL4 varchar(20) NULL,
    ATIVIDADE varchar(20) NULL,
    CGCCPF varchar(14) NULL,
    INSCESTAD varchar(20) NULL,
    INSCMUN varchar(20) NULL,
    CTACONTAB varchar(20) NULL,
    CLASSABC varchar(20) NULL,
    SEXO varchar(20) NULL,
    DTNASC varchar(8) NULL,
    PROFISSAO varchar(20) NULL,
    ESCOLA int NULL,
    SITCLI varchar(20) NULL,
    DTCANC varchar(8) NULL,
    NACIONAL varchar(20) NULL,
    NATURAL varchar(20) NULL,
    ESTCIVIL int NULL,
    OBS varchar(1000) NULL,
    LIMCRED numeric(18,4) NULL,
    FORMAPGTO varchar(20) NULL,
    PERCDESC numeric(18,4) NULL,
    PLANOPGTO varchar(20) NULL,
    STTR int NULL,
    DTATCLI varchar(8) NULL,
    AUTORIZALD varchar(20) NULL,
    CLIENTEFINAL varchar(3) NULL,
    REGRETICMS int NULL,
    AFINIDADE varchar(20) NULL,
    LOCALZONA int NULL,
    DIAVISITA int NULL,
    REFERENCIA varchar(100) NULL,
    SITCRED int NULL,
    FIDELIDADE varchar(20) NULL,
    FRANQUIA int NULL,
    CODCIDADE int NULL,
    INSCESTIND varchar(20) NULL,
    SIMPLES varchar(20) NULL,
    INSCREDCOM varchar(20) NULL,
    INSCREDIND varchar(20) NULL,
    CODFORN int NULL,
    CONSTRAINT PK_TBCLI PRIMARY KEY (EMPRESA, CODCLIENTE)
)
GO

CREATE TABLE TBCLIAG (
    EMPRESA smallint NOT NULL,
    CODCLIENTE int NOT NULL,
    DTAGE varchar(8) NOT NULL,
    HRAGE varchar(6) NOT NULL,
    AGENDA varchar(1000) NULL,
    CODDEP int NULL,
    CODHIST varchar(20) NULL,
    CODSER varchar(20) NULL,
    CXAPOSTAL varchar(20) NULL,
    DESCHIST varchar(1000) NULL,
    DTAVISO varchar(8) NULL,
    DTINC varchar(8) NULL,
    DTSOL varchar(8) NULL,
    DTTERMINO varchar(8) NULL,
    DTULTENVIO varchar(8) NULL,
    HORAAVISO varchar(6) NULL,
    HORAINC varchar(6) NULL,
    HORASOL varchar(6) NULL,
    ID int NULL,
    LOGIN varchar(20) NULL,
    NOMERESP varchar(100) NULL,
    NUMCONTR varchar(20) NULL,
    OP_AGE varchar(20) NULL,
    OP_SOL varchar(20) NULL,
    PERIODO varchar(10) NULL,
    QTDENVIOS numeric(18,4) NULL,
    QTDPERIODOS numeric(18,4) NULL,
    STATUSAVISO int NULL,
    STATUSPROCE int NULL,
    TIPO int NULL,
    TPSOL int NULL,
    CONSTRAINT PK_TBCLIAG PRIMARY KEY (EMPRESA, CODCLIENTE, DTAGE, HRAGE)
)
GO

CREATE TABLE TBCLICB (
    EMPRESA smallint NOT NULL,
    CODCLIENTE int NOT NULL,
    BAIRRO varchar(100) NULL,
    CEP varchar(8) NULL,
    CIDADE varchar(100) NULL,
    CODAGE varchar(5) NULL,
    CODBCO varchar(3) NULL,
    CODCIDADE int NULL,
    CXAPOSTAL varchar(20) NULL,
    ENDERECO varchar(100) NULL,
    PAIS varchar(50) NULL,
    UF varchar(2) NULL,
    CONSTRAINT PK_TBCLICB PRIMARY KEY (EMPRESA, CODCLIENTE)
)
GO

CREATE TABLE TBCLITP (
    CODCLIENTE int NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBCNAE (
    CODCNAE varchar(20) NULL,
    DESCRICAO varchar(100) NULL
)
GO

CREATE TABLE TBCNF (
    DTATU varchar(8) NULL,
    DTINC varchar(8) NULL,
    EMPRESA smallint NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    LINHA int NULL,
    MODELO varchar(50) NULL,
    SEQCOMPL varchar(20) NULL,
    TEXTO varchar(1000) NULL,
    TIPO int NULL
)
GO

CREATE TABLE TBCON (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    SEQ int NOT NULL,
    TIPO varchar(10) NOT NULL,
    CARGO varchar(20) NULL,
    DDD1 varchar(20) NULL,
    DDD2 varchar(20) NULL,
    DDI1 varchar(20) NULL,
    DDI2 varchar(20) NULL,
    DEPTO varchar(20) NULL,
    DTNASC varchar(8) NULL,
    NOME varchar(200) NULL,
    OBS varchar(1000) NULL,
    RAMAL1 varchar(20) NULL,
    RAMAL2 varchar(20) NULL,
    RESPPGTO varchar(20) NULL,
    TELEFONE1 varchar(20) NULL,
    TELEFONE2 varchar(20) NULL,
    TIPO1 varchar(20) NULL,
    TIPO2 varchar(20) NULL,
    CONSTRAINT PK_TBCON PRIMARY KEY (EMPRESA, CODIGO, SEQ, TIPO)
)
GO

CREATE TABLE TBCRC (
    CGCCPF varchar(14) NULL,
    CODCONTADOR varchar(20) NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBCRE (
    EMPRESA smallint NULL,
    NUMPED int NULL,
    NUMPARC int NULL,
    DATAPARC varchar(8) NULL,
    VALPARC numeric(18,4) NULL,
    TIPOPED varchar(1) NULL,
    NUMDUP varchar(20) NULL
)
GO

CREATE TABLE TBCREDT (
    EMPRESA smallint NULL,
    NUMPED int NULL,
    NUMPARC int NULL,
    TIPO int NULL,
    QTDDIAS numeric(18,4) NULL
)
GO

-- PERCICMS is renamed ALIQUOTA by 06044001.
CREATE TABLE TBCUP (
    CODITEM varchar(20) NULL,
    CODMAT varchar(20) NULL,
    EMPRESA smallint NULL,
    PERCICMS numeric(18,4) NULL
)
GO

CREATE TABLE TBCUPAF (
    EMPRESA smallint NULL,
    DATAABERT varchar(8) NULL,
    NUMCUPOM int NULL,
    NUMPDV int NULL
)
GO

CREATE TABLE TBCUS (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBCUSFO (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBCXA (
    DATAABERT varchar(8) NULL,
    EMPRESA smallint NULL,
    NUMPDV int NULL,
    NUMTRANS varchar(20) NULL,
    SEQTRANS int NULL
)
GO

CREATE TABLE TBDOC (
    EMPRESA smallint NOT NULL,
    SEQ int NOT NULL,
    AUTORIZALD varchar(20) NULL,
    BAIRRO varchar(100) NULL,
    BASEICMS numeric(18,4) NULL,
    BASEICMSSUB numeric(18,4) NULL,
    BASEIPI numeric(18,4) NULL,
    CEP varchar(8) NULL,
    CIDADE varchar(40) NULL,
    CODAGE varchar(5) NULL,
    CODBCO varchar(3) NULL,
    CODCIDADE int NULL,
    CODCTA varchar(12) NULL,
    CODFC int NULL,
    CODREP varchar(20) NULL,
    CODTIPODUP varchar(20) NULL,
    CODTRANSP int NULL,
    CXAPOSTAL varchar(20) NULL,
    DEPTO varchar(20) NULL,
    DTATDOC varchar(8) NULL,
    DTCANC varchar(8) NULL,
    DTEMDOC varchar(8) NULL,
    DTESDOC varchar(8) NULL,
    ENDERECO varchar(64) NULL,
    GERACOMISS varchar(20) NULL,
    HRATDOC varchar(6) NULL,
    IMPCOFINS int NULL,
    IMPIMPOSTO int NULL,
    IMPPIS int NULL,
    IR numeric(18,4) NULL,
    LANATU int NULL,
    LOCALICMS varchar(20) NULL,
    MOTCANCELA varchar(20) NULL,
    NATOPER int NULL,
    NOMEFC varchar(100) NULL,
    NOMENOP varchar(100) NULL,
    NUMEMPENHO varchar(20) NULL,
    NUMNF bigint NULL,
    NUMPED int NULL,
    NUMPEDFC varchar(20) NULL,
    NUMRPS varchar(20) NULL,
    OBS varchar(1000) NULL,
    PAIS varchar(50) NULL,
    RESFRETE varchar(20) NULL,
    SEQCONV int NULL,
    SEQMOV varchar(20) NULL,
    SERIENF varchar(3) NULL,
    SIMPLES varchar(20) NULL,
    STATU int NULL,
    STATUS varchar(10) NULL,
    STATUSIMP varchar(20) NULL,
    STFORMIMP int NULL,
    STIMP int NULL,
    STTR int NULL,
    TIPOCONV int NULL,
    TIPOCRE varchar(20) NULL,
    TIPOFC varchar(1) NULL,
    TIPOSERVICO varchar(20) NULL,
    TOTDUP numeric(18,4) NULL,
    TOTITENS numeric(18,4) NULL,
    TPMOV int NULL,
    UF varchar(2) NULL,
    VALACRES numeric(18,4) NULL,
    VALDESC numeric(18,4) NULL,
    VALDESCCONV numeric(18,4) NULL,
    VALDESCZONA numeric(18,4) NULL,
    VALDESPACESS numeric(18,4) NULL,
    VALFRETE numeric(18,4) NULL,
    VALICMS numeric(18,4) NULL,
    VALICMSSUB numeric(18,4) NULL,
    VALIPI numeric(18,4) NULL,
    VALISS numeric(18,4) NULL,
    VALSEGURO numeric(18,4) NULL,
    VALSUBSIDIO numeric(18,4) NULL,
    VALTOTNOTA numeric(18,4) NULL,
    VALTOTPROD numeric(18,4) NULL,
    VENDEDOR integer NULL,
    CONSTRAINT PK_TBDOC PRIMARY KEY (EMPRESA, SEQ)
)
GO

CREATE TABLE TBDOCCF (
    EMPRESA smallint NOT NULL,
    DATAABERT varchar(8) NOT NULL,
    NUMCUPOM int NOT NULL,
    NUMPARCELA int NOT NULL,
    NUMPDV int NOT NULL,
    SEQTRANS int NOT NULL,
    CODIGO varchar(20) NULL,
    CODTRANS int NULL,
    DTATU varchar(8) NULL,
    DTEMISS varchar(8) NULL,
    DTINC varchar(8) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    IDTITULO int NULL,
    IDTITULOSUB int NULL,
    NCUPOMIMP int NULL,
    NUMDUP varchar(20) NULL,
    SEQ int NULL,
    SITPARCELA int NULL,
    STATUS varchar(10) NULL,
    STATUSCNV int NULL,
    STATUSDOC int NULL,
    STATUSSEL int NULL,
    TPCODIGO smallint NULL,
    TPDUP int NULL,
    TPPAGREC varchar(20) NULL,
    VALOR numeric(18,4) NULL,
    CONSTRAINT PK_TBDOCCF PRIMARY KEY (EMPRESA, DATAABERT, NUMCUPOM, NUMPARCELA, NUMPDV, SEQTRANS)
)
GO

CREATE TABLE TBDOCECF (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBDOCHD (
    EMPRESA smallint NOT NULL,
    SEQ int NOT NULL,
    CONSTRAINT PK_TBDOCHD PRIMARY KEY (EMPRESA, SEQ)
)
GO

CREATE TABLE TBDOCIT (
    EMPRESA smallint NOT NULL,
    CODMAT varchar(20) NOT NULL,
    CODMAT2 varchar(20) NOT NULL,
    ITEM int NOT NULL,
    SEQ int NOT NULL,
    BASEICMS numeric(18,4) NULL,
    BASEICMSS numeric(18,4) NULL,
    BASEIPI numeric(18,4) NULL,
    BLOQUEIO varchar(3) NULL,
    CCUSTO varchar(50) NULL,
    CLFISIPI varchar(20) NULL,
    CODSITTRIB varchar(3) NULL,
    COMISSREP int NULL,
    COMISSVND int NULL,
    CUSTMEDANT numeric(18,4) NULL,
    CUSTMEDATU numeric(18,4) NULL,
    CUSTOCTB numeric(18,4) NULL,
    CUSTOGER numeric(18,4) NULL,
    DSCMAT varchar(100) NULL,
    DTATDOC varchar(8) NULL,
    DTEMDOC varchar(8) NULL,
    FLCMES varchar(20) NULL,
    GRPMAT varchar(20) NULL,
    HRATDOC varchar(6) NULL,
    MARGEMLIQ numeric(18,4) NULL,
    NATOPER int NULL,
    NUMNF bigint NULL,
    PERCICMS numeric(18,4) NULL,
    PERCICMSS numeric(18,4) NULL,
    PERCIPI numeric(18,4) NULL,
    PRECOVENDA int NULL,
    PRODCONSIG varchar(20) NULL,
    QTDEST numeric(18,4) NULL,
    QTDMAT numeric(18,4) NULL,
    QTDUND numeric(18,4) NULL,
    SEQMAT int NULL,
    SERIENF varchar(3) NULL,
    SITTRIB varchar(20) NULL,
    STATU int NULL,
    STATUS varchar(10) NULL,
    STFORMIMP int NULL,
    STIMP int NULL,
    STTR int NULL,
    TIPOCONV int NULL,
    TPMOV int NULL,
    UNDMAT varchar(20) NULL,
    VALACRESC numeric(18,4) NULL,
    VALDESC numeric(18,4) NULL,
    VALDESCCONV numeric(18,4) NULL,
    VALDESCZONA numeric(18,4) NULL,
    VALDESPACESS numeric(18,4) NULL,
    VALFRETE numeric(18,4) NULL,
    VALICMS numeric(18,4) NULL,
    VALICMSS numeric(18,4) NULL,
    VALIPI numeric(18,4) NULL,
    VALITEM numeric(18,4) NULL,
    VALSEGURO numeric(18,4) NULL,
    VALTOTAL numeric(18,4) NULL,
    VALUNIT numeric(18,4) NULL,
    CONSTRAINT PK_TBDOCIT PRIMARY KEY (EMPRESA, CODMAT, CODMAT2, ITEM, SEQ)
)
GO

CREATE TABLE TBDOCLT (
    CODEQUIV varchar(20) NULL,
    CODITEM varchar(20) NULL,
    DSCMAT varchar(100) NULL,
    DTFAB varchar(8) NULL,
    DTVAL varchar(8) NULL,
    EMPRESA smallint NULL,
    INDSUB int NULL,
    ITEM int NULL,
    LOTE varchar(20) NULL,
    NUMPED int NULL,
    PRECOMAX int NULL,
    QTDITEM numeric(18,4) NULL,
    SERIE varchar(20) NULL,
    STATUS varchar(10) NULL,
    TIPOPED varchar(1) NULL,
    TIPOPROD int NULL
)
GO

CREATE TABLE TBDOCNE (
    EMPRESA smallint NOT NULL,
    SEQ int NOT NULL,
    TPMOV int NULL,
    SERIENF varchar(3) NULL,
    NUMNF bigint NULL,
    NUMNFE varchar(50) NULL,
    DTEMDOC varchar(8) NULL,
    STTRNFE varchar(20) NULL,
    DATANFE varchar(8) NULL,
    HORANFE varchar(6) NULL,
    CODVERIF varchar(50) NULL,
    IDLOTE int NULL,
    STTRREC int NULL,
    NUMREC varchar(100) NULL,
    STTROK int NULL,
    NUMPROOK varchar(50) NULL,
    STTRERRO int NULL,
    MSGERRO varchar(1000) NULL,
    STTRCANINU int NULL,
    NPROCANINU varchar(50) NULL,
    TIPOEMISS int NULL,
    CONSTRAINT PK_TBDOCNE PRIMARY KEY (EMPRESA, SEQ)
)
GO

CREATE TABLE TBDOCNF (
    EMPRESA smallint NOT NULL,
    NUMNF bigint NOT NULL,
    SEQ int NOT NULL,
    SERIENF varchar(3) NOT NULL,
    TPMOV int NOT NULL,
    ALIQICMS numeric(18,4) NULL,
    ALIQICMSSUB numeric(18,4) NULL,
    ALIQIPI numeric(18,4) NULL,
    ALIQISS numeric(18,4) NULL,
    BASEICMS numeric(18,4) NULL,
    BASEICMSSUB numeric(18,4) NULL,
    BASEIPI numeric(18,4) NULL,
    BASEISENTO numeric(18,4) NULL,
    BASEISS numeric(18,4) NULL,
    CODFC int NULL,
    CONT1 int NULL,
    CONT2 int NULL,
    DTCANC varchar(8) NULL,
    DTEMISSAO varchar(8) NULL,
    IMPCOFINS int NULL,
    IMPIMPOSTO int NULL,
    IMPPIS int NULL,
    LOCALICMS varchar(20) NULL,
    NATOPER int NULL,
    NOMENOP varchar(100) NULL,
    PERRETCOFINS numeric(18,4) NULL,
    PERRETCSLL numeric(18,4) NULL,
    PERRETINSS numeric(18,4) NULL,
    PERRETIR numeric(18,4) NULL,
    PERRETISS numeric(18,4) NULL,
    PERRETPIS numeric(18,4) NULL,
    STATU int NULL,
    STATUS varchar(10) NULL,
    STTR int NULL,
    TEXTO1 varchar(1000) NULL,
    TEXTO2 varchar(1000) NULL,
    VALACRESC numeric(18,4) NULL,
    VALDESC numeric(18,4) NULL,
    VALDESCZONA numeric(18,4) NULL,
    VALDESPACESS numeric(18,4) NULL,
    VALFRETE numeric(18,4) NULL,
    VALICMS numeric(18,4) NULL,
    VALICMSSUB numeric(18,4) NULL,
    VALIPI numeric(18,4) NULL,
    VALISS numeric(18,4) NULL,
    VALNOTA numeric(18,4) NULL,
    VALOR1 numeric(18,4) NULL,
    VALOR2 numeric(18,4) NULL,
    VALPROD numeric(18,4) NULL,
    VALRETCOFINS numeric(18,4) NULL,
    VALRETCSLL numeric(18,4) NULL,
    VALRETINSS numeric(18,4) NULL,
    VALRETIR numeric(18,4) NULL,
    VALRETISS numeric(18,4) NULL,
    VALRETPIS numeric(18,4) NULL,
    VALSEGURO numeric(18,4) NULL,
    CONSTRAINT PK_TBDOCNF PRIMARY KEY (EMPRESA, NUMNF, SEQ, SERIENF, TPMOV)
)
GO

CREATE TABLE TBDOCVE (
    EMPRESA smallint NULL,
    ESPVOL varchar(20) NULL,
    NUMNF bigint NULL,
    PESOBRUTO numeric(18,4) NULL,
    PESOLIQUIDO numeric(18,4) NULL,
    PLACAVE varchar(20) NULL,
    QTDVOL numeric(18,4) NULL,
    SEQ int NULL
)
GO

CREATE TABLE TBDUP (
    EMPRESA smallint NOT NULL,
    DTEMISS varchar(8) NOT NULL,
    NUMDUP varchar(20) NOT NULL,
    TPCODIGO smallint NOT NULL,
    TPDUP int NOT NULL,
    ACCDOC int NULL,
    ACEITE varchar(20) NULL,
    CODAGE varchar(5) NULL,
    CODBCO varchar(3) NULL,
    CODCHAVE varchar(20) NULL,
    CODIGO varchar(20) NULL,
    CODREPCOM int NULL,
    CODVEND int NULL,
    CTACONTAB varchar(20) NULL,
    DTCOMP varchar(8) NULL,
    DTDESCCOND varchar(8) NULL,
    DTGER varchar(8) NULL,
    DTMULTA varchar(8) NULL,
    DTPGTO varchar(8) NULL,
    DTPRORR varchar(8) NULL,
    DTVENCTO varchar(8) NULL,
    HORGER varchar(20) NULL,
    IMPOSTO int NULL,
    ISS numeric(18,4) NULL,
    LANATU int NULL,
    NUMNF bigint NULL,
    OBS varchar(1000) NULL,
    OUTROS varchar(20) NULL,
    PERCCM numeric(18,4) NULL,
    PERCMULTA numeric(18,4) NULL,
    PORTATUAL varchar(20) NULL,
    SERIENF varchar(3) NULL,
    SITDUP varchar(20) NULL,
    TPCOBR varchar(20) NULL,
    VALABATEM numeric(18,4) NULL,
    VALDESC numeric(18,4) NULL,
    VALDESCCOND numeric(18,4) NULL,
    VALDUP numeric(18,4) NULL,
    VALJUROS numeric(18,4) NULL,
    VALMORADIA numeric(18,4) NULL,
    VALMULTA numeric(18,4) NULL,
    VALOUTACR numeric(18,4) NULL,
    VALOUTDED numeric(18,4) NULL,
    VALPARCIAL numeric(18,4) NULL,
    VALTOTAL numeric(18,4) NULL,
    CONSTRAINT PK_TBDUP PRIMARY KEY (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP)
)
GO

CREATE TABLE TBDUPEX (
    EMPRESA smallint NULL,
    TPDUP int NULL,
    TPCODIGO smallint NULL,
    NUMDUP varchar(20) NULL,
    DTEMISS varchar(8) NULL,
    SEQREG int NULL,
    TIPOREG int NULL,
    DTOCORR varchar(8) NULL,
    HROCORR varchar(6) NULL,
    VALORREG numeric(18,4) NULL,
    DATAREG varchar(8) NULL,
    NOMECAMPO varchar(100) NULL,
    DESCCAMPO varchar(100) NULL,
    DADOANT varchar(20) NULL,
    DADOATUAL varchar(20) NULL,
    CODBCO varchar(3) NULL,
    CODAGE varchar(5) NULL,
    CODCTA varchar(12) NULL,
    OPERADOR varchar(20) NULL,
    LANATU int NULL,
    STTR int NULL,
    STATUS varchar(10) NULL,
    TEXTO varchar(1000) NULL,
    TEXTO1 varchar(1000) NULL,
    VALOR numeric(18,4) NULL,
    VALOR1 numeric(18,4) NULL
)
GO

CREATE TABLE TBDUPTP (
    CODIGO varchar(20) NULL,
    DESCRICAO varchar(100) NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBFOR (
    EMPRESA smallint NOT NULL,
    CODFORN int NOT NULL,
    ATIVIDADE varchar(20) NULL,
    AUTORIZALD varchar(20) NULL,
    BAIRRO varchar(100) NULL,
    CEP varchar(8) NULL,
    CGCCPF varchar(14) NULL,
    CIDADE varchar(100) NULL,
    CLASSABC varchar(20) NULL,
    CODAGE varchar(5) NULL,
    CODBCO varchar(3) NULL,
    CODCIDADE int NULL,
    CODCOMPR int NULL,
    CODCTA varchar(12) NULL,
    CTACONTAB varchar(20) NULL,
    CXAPOSTAL varchar(20) NULL,
    DDD1 varchar(20) NULL,
    DDD2 varchar(20) NULL,
    DDD3 varchar(20) NULL,
    DDD4 varchar(20) NULL,
    DDI1 varchar(20) NULL,
    DDI2 varchar(20) NULL,
    DDI3 varchar(20) NULL,
    DDI4 varchar(20) NULL,
    ENDERECO varchar(100) NULL,
    FISJURID varchar(20) NULL,
    FLAGIPI int NULL,
    INSCESTAD varchar(20) NULL,
    INSCESTIND varchar(20) NULL,
    INSCMUN varchar(20) NULL,
    INSCREDCOM varchar(20) NULL,
    INSCREDIND varchar(20) NULL,
    LIMCRED numeric(18,4) NULL,
    NOMECOMPR varchar(100) NULL,
    NOMEFANT varchar(100) NULL,
    OBS varchar(1000) NULL,
    PAIS varchar(50) NULL,
    RAMAL1 varchar(20) NULL,
    RAMAL2 varchar(20) NULL,
    RAMAL3 varchar(20) NULL,
    RAMAL4 varchar(20) NULL,
    RAZSOCIAL varchar(100) NULL,
    SIMPLES varchar(20) NULL,
    STTR int NULL,
    TELEFONE1 varchar(9) NULL,
    TELEFONE2 varchar(9) NULL,
    TELEFONE3 varchar(9) NULL,
    TELEFONE4 varchar(9) NULL,
    TIPO1 varchar(20) NULL,
    TIPO2 varchar(20) NULL,
    TIPO3 varchar(20) NULL,
    TIPO4 varchar(20) NULL,
    TIPODOC varchar(20) NULL,
    UF varchar(2) NULL,
    CONSTRAINT PK_TBFOR PRIMARY KEY (EMPRESA, CODFORN)
)
GO

CREATE TABLE TBFXA (
    CODIGO varchar(20) NULL,
    EMPRESA smallint NULL,
    SEQFAIXA varchar(20) NULL
)
GO

CREATE TABLE TBGRP (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    TIPO int NOT NULL,
    DSCGRP varchar(100) NULL,
    DTATU varchar(8) NULL,
    DTINC varchar(8) NULL,
    FOTO varchar(200) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    MENSAGEM varchar(500) NULL,
    NIVEL varchar(20) NULL,
    STTR int NULL,
    TPNIVEL varchar(20) NULL,
    CONSTRAINT PK_TBGRP PRIMARY KEY (EMPRESA, CODIGO, TIPO)
)
GO

CREATE TABLE TBGRPES (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    TIPO int NOT NULL,
    DSCGRP varchar(100) NULL,
    DTATU varchar(8) NULL,
    DTINC varchar(8) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    TAMGRP varchar(20) NULL,
    CONSTRAINT PK_TBGRPES PRIMARY KEY (EMPRESA, CODIGO, TIPO)
)
GO

CREATE TABLE TBHNF (
    EMPRESA smallint NOT NULL,
    TPMOV int NOT NULL,
    SERIENF varchar(3) NOT NULL,
    DATANF varchar(8) NULL,
    NUMNF bigint NULL,
    NUMNFANT varchar(20) NULL,
    NUMNFSCAN bigint NULL,
    SERIENFSCAN varchar(3) NULL,
    STATUS varchar(10) NULL,
    CONSTRAINT PK_TBHNF PRIMARY KEY (EMPRESA, TPMOV, SERIENF)
)
GO

CREATE TABLE TBICM (
    CODIGO varchar(20) NULL,
    EMPRESA smallint NULL,
    PERCICMS numeric(18,4) NULL,
    PERCICMSF numeric(18,4) NULL
)
GO

CREATE TABLE TBICMUF (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBMAT (
    EMPRESA smallint NOT NULL,
    CODITEM varchar(20) NOT NULL,
    CCUSTO varchar(50) NULL,
    CLASABC varchar(20) NULL,
    CLASABCVOL varchar(20) NULL,
    CLASFISCAL varchar(20) NULL,
    CODEQUIV varchar(20) NULL,
    CODICMSS int NULL,
    CODRETICMS int NULL,
    CODTABELA int NULL,
    COFINSTRIB int NULL,
    CUSTMED numeric(18,4) NULL,
    CUSTOCTB numeric(18,4) NULL,
    CUSTPADR numeric(18,4) NULL,
    DISPON int NULL,
    DSCITEM varchar(700) NULL,
    DTATMAT varchar(8) NULL,
    DTATU varchar(8) NULL,
    DTBA varchar(8) NULL,
    DTFPROM varchar(8) NULL,
    DTINC varchar(8) NULL,
    DTIPROM varchar(8) NULL,
    DTULTVEND varchar(8) NULL,
    DTVAL varchar(8) NULL,
    EMBAL varchar(20) NULL,
    ESTMAX numeric(18,4) NULL,
    ESTMIN numeric(18,4) NULL,
    ESTRESERVA int NULL,
    FLAGGRP varchar(20) NULL,
    FOTO varchar(200) NULL,
    GIROIDEAL numeric(18,4) NULL,
    GONDOLA varchar(20) NULL,
    GRPITEM varchar(20) NULL,
    GRPITEM2 varchar(20) NULL,
    GRPITEM3 varchar(20) NULL,
    GRPITEM4 varchar(20) NULL,
    HORAULTVEND varchar(6) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    INCLUIJUROS varchar(20) NULL,
    IPI numeric(18,4) NULL,
    LIBERACAO int NULL,
    LOTEECON int NULL,
    MARGVEND numeric(18,4) NULL,
    MENSAGEM varchar(500) NULL,
    META numeric(18,4) NULL,
    MULTVENDA numeric(18,4) NULL,
    NATOPER int NULL,
    NATUREZAPROD varchar(20) NULL,
    NBM varchar(20) NULL,
    NUMDOCCOMP int NULL,
    NUMDOCVEND int NULL,
    OBRIGALOTE int NULL,
    PERCISEN numeric(18,4) NULL,
    PERCOMIS numeric(18,4) NULL,
    PERCPRC1 numeric(18,4) NULL,
    PERCPRC2 numeric(18,4) NULL,
    PERCPRC3 numeric(18,4) NULL,
    PERCPRODEPE numeric(18,4) NULL,
    PERDESC numeric(18,4) NULL,
    PISTRIB int NULL,
    PRCITEM numeric(18,4) NULL,
    PRCITEM2 numeric(18,4) NULL,
    PRCITEM3 numeric(18,4) NULL,
    PRCITEM4 numeric(18,4) NULL,
    PRCPROM numeric(18,4) NULL,
    PRODSOFT varchar(20) NULL,
    QTDEMBAL numeric(18,4) NULL,
    QTDITANT numeric(18,4) NULL,
    QTDITATU numeric(18,4) NULL,
    QTDITBLOQ numeric(18,4) NULL,
    QTDITDAN numeric(18,4) NULL,
    QTDITENTR numeric(18,4) NULL,
    QTDITSAIDA numeric(18,4) NULL,
    QTDULTVEND numeric(18,4) NULL,
    RAZFORNEC varchar(20) NULL,
    REDCREDICMS int NULL,
    REDICMS numeric(18,4) NULL,
    REDICMSENT numeric(18,4) NULL,
    SEQCONV int NULL,
    SEQMAT int NULL,
    SITTRIB varchar(20) NULL,
    STTR int NULL,
    TEMAUTLD int NULL,
    TPDIST int NULL,
    ULTCDATA varchar(20) NULL,
    ULTCFORN varchar(20) NULL,
    ULTCQTD int NULL,
    ULTCVALOR int NULL,
    ULTNFCOMP varchar(20) NULL,
    ULTNFVEND varchar(20) NULL,
    UNDITEM varchar(20) NULL,
    VALULTVEND numeric(18,4) NULL,
    CONSTRAINT PK_TBMAT PRIMARY KEY (EMPRESA, CODITEM)
)
GO

CREATE TABLE TBMATAG (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    ITEM int NOT NULL,
    CAMPO1 int NULL,
    CAMPO2 int NULL,
    CODEQUIV varchar(20) NULL,
    CODFORN int NULL,
    CODITEM varchar(20) NULL,
    DSCITEM varchar(100) NULL,
    DTATU varchar(8) NULL,
    DTINC varchar(8) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    NOME varchar(200) NULL,
    OBSERVACAO varchar(500) NULL,
    QTD numeric(18,4) NULL,
    QTDUND numeric(18,4) NULL,
    RAZFORNEC varchar(20) NULL,
    STTR int NULL,
    UNDITEM varchar(20) NULL,
    VALOR numeric(18,4) NULL,
    CONSTRAINT PK_TBMATAG PRIMARY KEY (EMPRESA, CODIGO, ITEM)
)
GO

CREATE TABLE TBMATBA (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBMATEQ (
    EMPRESA smallint NOT NULL,
    CODEQUIV varchar(20) NOT NULL,
    CODITEM varchar(20) NOT NULL,
    TIPO int NOT NULL,
    CLASFISCAL varchar(20) NULL,
    CODICMSS int NULL,
    CODREF varchar(20) NULL,
    CODRETICMS int NULL,
    DISPON int NULL,
    DSCITEM varchar(700) NULL,
    DTFPROM varchar(8) NULL,
    DTIPROM varchar(8) NULL,
    FATORCONVGER numeric(18,4) NULL,
    FOTO varchar(200) NULL,
    GRPITEM varchar(20) NULL,
    GRPITEM2 varchar(20) NULL,
    GRPITEM3 varchar(20) NULL,
    GRPITEM4 varchar(20) NULL,
    IPI numeric(18,4) NULL,
    MENSAGEM varchar(500) NULL,
    NIVEL varchar(20) NULL,
    PERCISEN numeric(18,4) NULL,
    PERCOMIS numeric(18,4) NULL,
    PERDESC numeric(18,4) NULL,
    PERVALOR numeric(18,4) NULL,
    PESOBRUTO numeric(18,4) NULL,
    PESOLIQUIDO numeric(18,4) NULL,
    PRCPROM numeric(18,4) NULL,
    QTDUND numeric(18,4) NULL,
    RAZFORNEC varchar(20) NULL,
    SITTRIB varchar(20) NULL,
    STTR int NULL,
    TEMAUTLD int NULL,
    ULTCFORN varchar(20) NULL,
    UNDGER varchar(20) NULL,
    UNDITEM varchar(20) NULL,
    UNDPESO varchar(20) NULL,
    UNIDCOMPRA varchar(20) NULL,
    VALOR numeric(18,4) NULL,
    VALREDUZIDO numeric(18,4) NULL,
    CONSTRAINT PK_TBMATEQ PRIMARY KEY (EMPRESA, CODEQUIV, CODITEM, TIPO)
)
GO

CREATE TABLE TBMATEX (
    EMPRESA smallint NOT NULL,
    CODEQUIV varchar(20) NOT NULL,
    CODITEM varchar(20) NOT NULL,
    TIPO int NOT NULL,
    STATUS varchar(10) NULL,
    CONSTRAINT PK_TBMATEX PRIMARY KEY (EMPRESA, CODEQUIV, CODITEM, TIPO)
)
GO

CREATE TABLE TBMATTP (
    EMPRESA smallint NOT NULL,
    TIPO int NOT NULL,
    CAMPOLIVRE1 varchar(100) NULL,
    CAMPOLIVRE2 varchar(100) NULL,
    DTATU varchar(8) NULL,
    DTINC varchar(8) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    PERCDESC numeric(18,4) NULL,
    QTDUNID numeric(18,4) NULL,
    STTR int NULL,
    TIPOZERADO varchar(20) NULL,
    UND varchar(20) NULL,
    CONSTRAINT PK_TBMATTP PRIMARY KEY (EMPRESA, TIPO)
)
GO

CREATE TABLE TBMOT (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    DESCRICAO varchar(100) NULL,
    DTATU varchar(8) NULL,
    DTINC varchar(8) NULL,
    HRATU varchar(6) NULL,
    HRINC varchar(6) NULL,
    CONSTRAINT PK_TBMOT PRIMARY KEY (EMPRESA, CODIGO)
)
GO

CREATE TABLE TBPARLT (
    EMPRESA smallint NULL,
    LOGOTIPO varchar(100) NULL
)
GO

CREATE TABLE TBPDV (
    EMPRESA smallint NULL,
    NUMPDV int NULL
)
GO

CREATE TABLE TBPEC (
    EMPRESA smallint NOT NULL,
    NUMPED int NOT NULL,
    STATUS varchar(10) NULL,
    VALPED float NULL,
    DTEMISS varchar(120) NULL,
    CODFOR int NULL,
    VALSUB float NULL,
    OBS varchar(500) NULL,
    VALIPI float NULL,
    ICMS float NULL,
    VALDESC float NULL,
    VALFRETE float NULL,
    VALSEGURO float NULL,
    BASESUB float NULL,
    BASEIPI float NULL,
    BASEICMS float NULL,
    VALACRESC float NULL,
    TPMOV int NULL,
    DATAPED varchar(120) NULL,
    TOTITENS int NULL,
    VALORABATIMENTO float NULL,
    CODTRANS int NULL,
    NOMEFOR varchar(120) NULL,
    VALDESPACESS float NULL,
    VALFRETEFOB float NULL,
    DTATUAL varchar(120) NULL,
    DTENT varchar(120) NULL,
    HRATUAL varchar(120) NULL,
    NATOPER int NULL,
    ORIGEMPED int NULL,
    DEPTO int NULL,
    DTPREVENT varchar(120) NULL,
    HORAPED varchar(120) NULL,
    NUMCOMP int NULL,
    NUMNF varchar(120) NULL,
    TPTRANS varchar(120) NULL,
    USUARIOABATIMENTO varchar(120) NULL,
    CODCOMP int NULL,
    CONTATO varchar(120) NULL,
    DTCOLETA varchar(120) NULL,
    DTPGTO varchar(120) NULL,
    DTPREVENT2 varchar(120) NULL,
    DTPREVENT3 varchar(120) NULL,
    DTPREVENT4 varchar(120) NULL,
    FAX varchar(120) NULL,
    FLAGDIGITA varchar(120) NULL,
    NUMEMPENHO varchar(120) NULL,
    NUMPEDFOR varchar(120) NULL,
    OPCAOCUSTO varchar(120) NULL,
    PERCOMISS float NULL,
    PERCOMP float NULL,
    RESFRETE varchar(120) NULL,
    SEQ int NULL,
    SEQDOC int NULL,
    SERIENF varchar(120) NULL,
    SIMPLES varchar(120) NULL,
    STTR int NULL,
    CONSTRAINT PK_TBPEC PRIMARY KEY (EMPRESA, NUMPED)
)
GO

CREATE TABLE TBPECIT (
    CODMAT varchar(20) NULL,
    CODMAT2 varchar(20) NULL,
    DSCMAT varchar(120) NULL,
    EMPRESA smallint NULL,
    NUMPED int NULL,
    QTDMAT float NULL,
    BASEICMSSUB float NULL,
    CODSITTRIB varchar(120) NULL,
    VALUNIT float NULL,
    BASEICMS float NULL,
    PERCICMS float NULL,
    CSTCOFINS varchar(120) NULL,
    CSTPIS varchar(120) NULL,
    VALSUB float NULL,
    PERCICMSS float NULL,
    VALICMS float NULL,
    SITTRIB int NULL,
    ICMSRED float NULL,
    VALIPI float NULL,
    VALCOFINS float NULL,
    VALPIS float NULL,
    QTDREC float NULL,
    UNDMAT varchar(120) NULL,
    BASECOFINS float NULL,
    BASEPIS float NULL,
    VALDESPACESS float NULL,
    VALFRETE float NULL,
    VALSEGURO float NULL,
    ALIQUOTAICMSSUB float NULL,
    BASEIPI float NULL,
    VALDESC float NULL,
    ALIQUOTACOFINS float NULL,
    ALIQUOTAPIS float NULL,
    NATOPER int NULL,
    PERCIPI float NULL,
    VALTOTAL float NULL,
    GRPMAT varchar(120) NULL,
    ITEMABATIMENTO varchar(120) NULL,
    VALREC float NULL,
    CLFISIPI varchar(120) NULL,
    DESC1 float NULL,
    PERCOFINS float NULL,
    PERPIS float NULL,
    VALFRETEFOB float NULL,
    ACRESCIMO float NULL,
    BASESUBCOFINS float NULL,
    BASESUBPIS float NULL,
    CCUSTO varchar(120) NULL,
    CODFOR int NULL,
    DESC2 float NULL,
    DESC3 float NULL,
    DESC4 float NULL,
    DESC5 float NULL,
    DESC6 float NULL,
    DESC7 float NULL,
    DESC8 float NULL,
    DESPACESS float NULL,
    EMB int NULL,
    ENCFIN float NULL,
    FRETE float NULL,
    FRETEEMBUT float NULL,
    FRETEFOB float NULL,
    ICMSDESP float NULL,
    ITEM int NULL,
    MULTVEND int NULL,
    ORIGEMPED int NULL,
    PER1 float NULL,
    PER2 float NULL,
    PER3 float NULL,
    PERCPMF float NULL,
    PERCSSL float NULL,
    PERCUSFIXO float NULL,
    PERICMSFRETE float NULL,
    PERICMSVENDA float NULL,
    PERIPIVENDA float NULL,
    PERIRPJ float NULL,
    PERMARGEM float NULL,
    PRECOTAB float NULL,
    REDCREDICMS float NULL,
    SEGURO float NULL,
    SITITEM int NULL,
    STTR int NULL,
    VALACRESC float NULL,
    VALSUBCOFINS float NULL,
    VALSUBPIS float NULL
)
GO

CREATE TABLE TBPEV (
    CODCLI int NULL,
    CODREP varchar(20) NULL,
    CODVENDEDOR int NULL,
    DATAPED varchar(8) NULL,
    DEPTO varchar(20) NULL,
    EMPRESA smallint NULL,
    ENDERECO varchar(64) NULL,
    NOMECLI varchar(60) NULL,
    NUMPED int NULL,
    NUMPEDCLI varchar(20) NULL,
    ORIGEMPED varchar(1) NULL,
    STATUS varchar(10) NULL,
    TOTITENS numeric(18,4) NULL,
    TPTRANS varchar(20) NULL,
    VALPED numeric(18,4) NULL,
    TPMOV int NULL,
    NATOPER int NULL,
    VALPRODUTO numeric(18,4) NULL,
    HORAPED varchar(6) NULL,
    DTVAL varchar(8) NULL,
    DATASAI varchar(8) NULL,
    USUARIO varchar(30) NULL,
    RESFRETE varchar(1) NULL,
    OBS varchar(500) NULL,
    CODCIDADE int NULL,
    SIMPLES varchar(3) NULL,
    CIDADE varchar(100) NULL,
    UF varchar(2) NULL,
    PAIS varchar(50) NULL,
    CEP varchar(8) NULL,
    BAIRRO varchar(100) NULL,
    STSCONF int NULL,
    DTCANC varchar(8) NULL
)
GO

CREATE TABLE TBPEVIT (
    CODMAT varchar(20) NULL,
    CODMAT2 varchar(20) NULL,
    DSCMAT varchar(700) NULL,
    EMPRESA smallint NULL,
    NUMPED int NULL,
    QTDMAT numeric(18,4) NULL,
    ITEM int NULL,
    UNDMAT varchar(6) NULL,
    GRPMAT varchar(20) NULL,
    VALUNIT numeric(18,4) NULL,
    VALITEM numeric(18,4) NULL,
    VALDESC numeric(18,4) NULL,
    VALTOTAL numeric(18,4) NULL,
    PERCICMS numeric(18,4) NULL,
    SITTRIB varchar(3) NULL,
    CODSITTRIB varchar(3) NULL,
    NATOPER int NULL,
    PRECOVENDA int NULL,
    STSCONF int NULL,
    OBSCONF varchar(200) NULL
)
GO

CREATE TABLE TBPLA (
    CODIGO varchar(20) NULL,
    DESCRICAO varchar(100) NULL,
    EMPRESA smallint NULL,
    TAXAJUROS numeric(18,4) NULL,
    DESCONTO numeric(18,4) NULL
)
GO

CREATE TABLE TBPLAVC (
    CODIGO varchar(20) NULL,
    DIAS varchar(20) NULL,
    EMPRESA smallint NULL,
    PERC numeric(18,4) NULL,
    VENC varchar(20) NULL
)
GO

CREATE TABLE TBPNF (
    CODCNAE varchar(20) NULL,
    CODIGO varchar(20) NULL,
    CODORIGEM varchar(20) NULL,
    CODTIPODUP varchar(20) NULL,
    EMPRESA smallint NULL,
    FLGBALANCO varchar(20) NULL,
    FLGES varchar(20) NULL,
    NFEMISS varchar(20) NULL,
    RECEMISS varchar(20) NULL,
    TIPODOC varchar(20) NULL,
    TPSERCOM int NULL,
    EMITE varchar(20) NULL,
    FLGDUP varchar(20) NULL,
    FLGFC varchar(20) NULL,
    TIPOPEDIDO varchar(20) NULL,
    DEVOLUCAO varchar(3) NULL
)
GO

CREATE TABLE TBREDUCAOZ (
    DATAMOVIMENTO varchar(8) NULL,
    EMPRESA smallint NULL,
    NUMPDV int NULL,
    SITUACAO integer NULL
)
GO

CREATE TABLE TBREDUCAOZIT (
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBREP (
    CODREPCOM int NULL,
    EMPRESA smallint NULL,
    RAZSOCIAL varchar(100) NULL
)
GO

CREATE TABLE TBSTS (
    ARGUMENTOANT varchar(1000) NULL,
    ARGUMENTOATU varchar(1000) NULL,
    EMPRESA smallint NULL,
    DATA varchar(8) NULL,
    HORA varchar(6) NULL,
    OPERADOR varchar(20) NULL,
    PROJETO varchar(20) NULL,
    TRANSACAO varchar(20) NULL
)
GO

CREATE TABLE TBTANQUES (
    CODEQUIV varchar(20) NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBTEFIM (
    EMPRESA smallint NULL,
    ID decimal(38,0) NULL,
    NUMTRANS varchar(20) NULL,
    PDV varchar(20) NULL,
    REDE varchar(10) NULL,
    SEQ int NULL
)
GO

CREATE TABLE TBTRA (
    CGCCPF varchar(14) NULL,
    CODTRANSP int NULL,
    EMPRESA smallint NULL,
    INSCMUN varchar(20) NULL
)
GO

CREATE TABLE TBTRL (
    EMPRESA smallint NULL,
    TRC varchar(20) NULL
)
GO

CREATE TABLE TBTRX (
    EMPRESA smallint NULL,
    CODIGO varchar(20) NULL
)
GO

CREATE TABLE TBTRXTP (
    CODTRX varchar(20) NULL,
    EMPRESA smallint NULL
)
GO

CREATE TABLE TBUND (
    EMPRESA smallint NOT NULL,
    CODIGO varchar(20) NOT NULL,
    DSCUND varchar(100) NULL,
    CONSTRAINT PK_TBUND PRIMARY KEY (EMPRESA, CODIGO)
)
GO

CREATE TABLE TBVEN (
    CODVEND int NULL,
    DEPTO varchar(20) NULL,
    EMPRESA smallint NULL,
    NOME varchar(200) NULL,
    PERCOMIS4 numeric(18,4) NULL
)
GO

CREATE TABLE TBSNF (
    EMPRESA smallint NOT NULL,
    TPMOV int NOT NULL,
    NUMNF varchar(20) NOT NULL,
    SERIENF varchar(3) NOT NULL,
    TMHNF int NULL,
    NUMSL varchar(20) NULL,
    SERSELO varchar(10) NULL,
    VALORNF numeric(18,2) NULL,
    DTPROC varchar(8) NULL,
    NUMDOC int NULL,
    PRIMITEM int NULL,
    ULTITEM int NULL,
    QTDITENS int NULL,
    TAMDESCR int NULL,
    STATUS varchar(10) NULL,
    DTINC varchar(8) NULL,
    HRINC varchar(6) NULL,
    DTATU varchar(8) NULL,
    HRATU varchar(6) NULL,
    CONSTRAINT PK_TBSNF PRIMARY KEY (EMPRESA, TPMOV, NUMNF, SERIENF)
)
GO

-- The miscellaneous receipts taken at the points of sale (019 negNFCE.fnEmitirNFCE, sa_pdv_Recebimento.negRecebimentosDiversos).
CREATE TABLE SATBPDV_RECEBIMENTOSDIVERSOS (
    EMPRESA smallint NOT NULL,
    NUMEROPDV smallint NOT NULL,
    ID_NFCE int NOT NULL,
    SEQUENCIAL int NOT NULL,
    CODIGOTRANSACAO smallint NOT NULL,
    TRANSACAO varchar(100) NOT NULL,
    NUMDOCUMENTO varchar(50) NOT NULL,
    VALOR float NOT NULL,
    STATUS varchar(10) NOT NULL,
    DATA varchar(8) NOT NULL,
    HORA varchar(6) NOT NULL,
    CONSTRAINT PK_SATBPDV_RECEBIMENTOSDIVERSOS PRIMARY KEY (EMPRESA, NUMEROPDV, ID_NFCE, SEQUENCIAL)
)
GO

-- The payment forms of the points of sale, by cash movement code (019 negNFCE.fnCriaTBCRE, sa_log_Pagamento).
CREATE TABLE SATBPDV_FORMASDEPAGAMENTO (
    EMPRESA smallint NOT NULL,
    CODIGOTRANSACAO smallint NOT NULL,
    DESCRICAO varchar(100) NOT NULL,
    TPPAGREC varchar(2) NOT NULL,
    CONSTRAINT PK_SATBPDV_FORMASDEPAGAMENTO PRIMARY KEY (EMPRESA, CODIGOTRANSACAO)
)
GO
