''' <summary>
''' Updates the database schema for version 06044201. It creates five tables when they are missing,
''' adds columns to existing tables when they are missing, and rebuilds one index on TBPEV when its
''' key columns differ. It also seeds three TBAPM rows for company 1 and runs the file step through
''' a repPririLio repository. Each phase is an override of absUpdateDB and sends its SQL through
''' objRepositorio.sbExecutar. Every statement checks for existence before it changes anything, so
''' running the update again leaves existing objects and rows as they are. Each phase has a single
''' Try, so an error stops that phase's remaining statements and is logged through sbGravaLog.
''' </summary>
Friend NotInheritable Class clsUpdate_06044201
    Inherits absUpdateDB

    Public Sub New()
        ' Gives the version to the base class twice: as the text "06044201" and as the integer
        ' 6044201, which is the same digits without the leading zero.
        MyBase.New("06044201", 6044201, False)
    End Sub

    Protected Overrides Sub sbExecutarCriacaoTabelas()
        ' All five CREATE statements share one Try. If the second one throws, the third to fifth
        ' tables are not created in this run and only the logged message shows it.
        Try
            Dim sSQL As String

            ' OBJECT_ID returns NULL for a missing table, so the IF NOT EXISTS succeeds and the
            ' table is created. A table that already exists is skipped as it is, even when its
            ' columns differ from this definition.
            sSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SAGLDTB_CAD_RELACAODEPRODUTOS') AND ID > 0)"
            sSQL &= " BEGIN"
            sSQL &= " CREATE TABLE SAGLDTB_CAD_RELACAODEPRODUTOS("
            sSQL &= "    intEmpresa smallint NOT NULL,"
            sSQL &= "    strCodItem char(20) NOT NULL,"
            sSQL &= "    strCodItemRelacionado char(20) NOT NULL,"
            sSQL &= "    intTipoMovimento smallint NOT NULL,"
            ' Dates and times are stored as text of at most 8 and 6 characters, not as date types.
            ' Any writer must supply strings within those lengths.
            sSQL &= "    strDataInclusao varchar(8) NULL,"
            sSQL &= "    strHoraInclusao varchar(6) NULL,"
            sSQL &= "    strDataAlteracao varchar(8) NULL,"
            sSQL &= "    strHoraAlteracao varchar(6) NULL,"
            sSQL &= "    strUsuario varchar(50) NULL,"
            ' intTipoMovimento is not part of the key. The same item pair in one company can
            ' therefore be stored only once, whatever its movement type, and a second insert of
            ' that pair fails as a duplicate.
            sSQL &= "    CONSTRAINT PK_SAGLDTB_CAD_RELACAODEPRODUTOS PRIMARY KEY CLUSTERED (intEmpresa ASC, strCodItem ASC, strCodItemRelacionado ASC))"
            sSQL &= " END"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SAGLDTB_CAD_PLANOSXPRECO') AND ID > 0)"
            sSQL &= " BEGIN"
            sSQL &= " CREATE TABLE SAGLDTB_CAD_PLANOSXPRECO("
            ' intId has no IDENTITY property, so the code that inserts rows must supply an id that
            ' is unique for each intEmpresa.
            sSQL &= "    intId int NOT NULL,"
            sSQL &= "    intEmpresa smallint NOT NULL,"
            sSQL &= "    strCodItemRelacionado char(20) NOT NULL,"
            sSQL &= "    strTipoPlano char(2) NOT NULL,"
            sSQL &= "    strCodPlano char(10) NOT NULL,"
            sSQL &= "    strDescricaoPlano varchar(45) NOT NULL,"
            sSQL &= "    intVigenciaSeguro smallint NOT NULL,"
            sSQL &= "    intVigenciaGarantiaFabricanteInicial smallint NOT NULL,"
            sSQL &= "    intVigenciaGarantiaFabricanteFinal smallint NOT NULL,"
            ' The price range bounds cannot be NULL, but the cost and premium values that follow
            ' can be.
            sSQL &= "    dblValorFaixaDe float NOT NULL,"
            sSQL &= "    dblValorFaixaAte float NOT NULL,"
            sSQL &= "    dblCusto float NULL,"
            sSQL &= "    dblValorCerificadoConsumidor float NULL,"
            sSQL &= "    dblPremioSeguro float NULL,"
            sSQL &= "    dblIOF float NULL,"
            sSQL &= "    strTipoGarantia varchar(1) NULL,"
            sSQL &= "    strDataVigenciaInicial varchar(8) NULL,"
            sSQL &= "    strDataVigenciaFinal varchar(8) NULL,"
            sSQL &= "    strDataInclusao varchar(8) NULL,"
            sSQL &= "    strHoraInclusao varchar(6) NULL,"
            sSQL &= "    strDataAlteracao varchar(8) NULL,"
            sSQL &= "    strHoraAlteracao varchar(6) NULL,"
            sSQL &= "    strUsuario varchar(50) NULL,"
            sSQL &= "    CONSTRAINT PK_SAGLDTB_CAD_PLANOSXPRECO PRIMARY KEY CLUSTERED (intID ASC, intEmpresa ASC))"
            sSQL &= " END"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SAGLDTB_FRT_BACKUP_COMPROVANTES') AND ID > 0)"
            sSQL &= " BEGIN"
            ' This table has no primary key, so identical rows can be inserted more than once.
            ' strConteudo is its only nullable column.
            sSQL &= " CREATE TABLE SAGLDTB_FRT_BACKUP_COMPROVANTES("
            sSQL &= "    intEmpresa      int not null,"
            sSQL &= "    intNumPdv               int not null,"
            sSQL &= "    strCOO          varchar(6) not null,"
            sSQL &= "    intSequencial           int not null,"
            sSQL &= "    intSeqDocumento int not null,"
            sSQL &= "    intSeqComprovante   int not null,"
            sSQL &= "    strConteudo     varchar(200),"
            sSQL &= "    strTipo         varchar(1) not null)"
            sSQL &= " END"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SAGLDTB_GLO_CONFIGURACAO') AND ID > 0)"
            sSQL &= " BEGIN"
            sSQL &= " CREATE TABLE SAGLDTB_GLO_CONFIGURACAO("
            sSQL &= "    Empresa int not null,"
            sSQL &= "    Maquina varchar(100) not null,"
            sSQL &= "    Classe varchar(1) not null,"
            sSQL &= "    Chave Varchar(100) not null,"
            sSQL &= "    Tipo varchar(5) not null,"
            sSQL &= "    Valor varchar(100) not null,"
            sSQL &= "    ValorXml xml not null,"
            ' The key is Empresa plus Chave only. The same Chave for two machines or classes in
            ' one company therefore collides, even though Maquina and Classe are indexed.
            sSQL &= "    primary key (Empresa, Chave))"
            ' The three indexes sit inside the same BEGIN block, so they are built only when the
            ' table itself is created. An existing table without them does not get them.
            sSQL &= "    CREATE INDEX SAGLDIDX_GLO_CONFIGURACAO1 ON SAGLDTB_GLO_CONFIGURACAO(EMPRESA, MAQUINA, CLASSE, CHAVE)"
            sSQL &= "    CREATE INDEX SAGLDIDX_GLO_CONFIGURACAO2 ON SAGLDTB_GLO_CONFIGURACAO(EMPRESA, CHAVE, MAQUINA)"
            sSQL &= "    CREATE INDEX SAGLDIDX_GLO_CONFIGURACAO3 ON SAGLDTB_GLO_CONFIGURACAO(EMPRESA, CHAVE, CLASSE)"
            sSQL &= " END"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SATBGLO_QTDREGTABELAS') AND ID > 0)"
            sSQL &= "  BEGIN"
            sSQL &= "     CREATE TABLE SATBGLO_QTDREGTABELAS("
            sSQL &= "         Tabela varchar(50),"
            sSQL &= "         QtdReg int,"
            ' As the primary key, Tabela cannot hold NULL, even though it is declared without NOT
            ' NULL. QtdReg stays nullable.
            sSQL &= "         primary key (Tabela))"
            sSQL &= " END"
            objRepositorio.sbExecutar(sSQL)
        Catch ex As Exception
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)
        End Try
    End Sub

    Protected Overrides Sub sbExecutarAlteracaoTabelas()
        ' Each column addition is guarded by a SYSCOLUMNS/SYSOBJECTS lookup on the table name
        ' alone. New columns are nullable, so existing rows get NULL in them.
        Try
            Dim sSQL As String

            'Manutenção de campos nas tabelas
            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOCIT' AND X.NAME='RetornoWebService' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOCIT ADD RetornoWebService xml NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOCIT' AND X.NAME='PIN' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOCIT ADD PIN VARCHAR(18) NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOCIT' AND X.NAME='ItemRelacionado' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOCIT ADD ItemRelacionado INT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOCIT' AND X.NAME='IdPlano' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOCIT ADD IdPlano INT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBMAT' AND X.NAME='Marca' AND X.ID=Y.ID)"
            ' The ALTER names the dbo schema, but the existence check matches TBMAT in any schema.
            sSQL &= "    ALTER TABLE DBO.TBMAT ADD Marca VARCHAR(100) NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBMAT' AND X.NAME='Observacao' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE DBO.TBMAT ADD Observacao VARCHAR(1000) NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBREDUCAOZ' AND X.NAME='StTrDoc' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBREDUCAOZ ADD StTrDoc INT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBREDUCAOZ' AND X.NAME='ISS' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBREDUCAOZ ADD ISS FLOAT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPNF' AND X.NAME='PermiteDigitacaoSimplificada' AND X.ID=Y.ID)"
            ' This ALTER has no NULL clause, so the column's nullability follows the connection's
            ' ANSI null default setting. The same holds for the TBPECIT, TBXMLNFE and TBPEC
            ' additions below.
            sSQL &= "    ALTER TABLE TBPNF ADD PermiteDigitacaoSimplificada SMALLINT"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEVIT' AND X.NAME='PIN' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPEVIT ADD PIN VARCHAR(18) NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEVIT' AND X.NAME='RetornoWebService' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPEVIT ADD RetornoWebService xml NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='SEQRelacionado' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOC ADD SEQRelacionado INT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='SeqNFeRefereciada' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOC ADD SeqNFeRefereciada INT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='Tipo_Complemento' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOC ADD Tipo_Complemento SMALLINT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='StatusNFE' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBDOC ADD StatusNFE VARCHAR(4) NULL"
            objRepositorio.sbExecutar(sSQL)

            ' The index is counted as present only when ITBPEV5 has all five key columns in
            ' exactly this order. For example, an index with only EMPRESA, STATUS and
            ' ORIGEMPED gives a count of 3, not 5, so it is dropped and rebuilt.
            sSQL = "IF (SELECT COUNT(*) FROM SYSINDEXKEYS X, SYSINDEXES Y, SYSCOLUMNS Z, SYSOBJECTS W WHERE W.ID=Z.ID AND X.ID=Y.ID AND X.INDID=Y.INDID AND X.ID=Z.ID"
            ' Y.INDID > 1 leaves out the heap entry (0) and the clustered index (1), so only a
            ' nonclustered index named ITBPEV5 is counted.
            sSQL &= "    AND X.COLID=Z.COLID AND Y.INDID > 1 AND Y.NAME='ITBPEV5' AND W.NAME='TBPEV' AND("
            sSQL &= "   (X.KEYNO = 1 AND Z.NAME ='EMPRESA') OR"
            sSQL &= "   (X.KEYNO = 2 AND Z.NAME ='STATUS') OR"
            sSQL &= "   (X.KEYNO = 3 AND Z.NAME ='ORIGEMPED') OR"
            sSQL &= "   (X.KEYNO = 4 AND Z.NAME ='VALPED') OR"
            sSQL &= "   (X.KEYNO = 5 AND Z.NAME ='TOTITENS'))) <> 5"
            sSQL &= " BEGIN"
            ' When ITBPEV5 does not exist, the count is 0, the DROP is skipped and the index is
            ' simply created. The DROP runs only when an index with that name but different keys
            ' is present.
            sSQL &= "    IF EXISTS(SELECT * FROM SYSINDEXES Y, SYSOBJECTS W WHERE W.NAME='TBPEV' AND Y.NAME='ITBPEV5' AND Y.ID=W.ID) DROP INDEX TBPEV.ITBPEV5"
            sSQL &= "    CREATE INDEX ITBPEV5 ON TBPEV (EMPRESA,STATUS,ORIGEMPED,VALPED,TOTITENS)"
            sSQL &= " END"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEV' AND X.NAME='SEQRelacionado' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPEV ADD SEQRelacionado INT NULL"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPECIT' AND X.NAME='AliquotaICMSSub' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPECIT ADD AliquotaICMSSub DECIMAL(18,4)"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPECIT' AND X.NAME='ItemAbatimento' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPECIT ADD ItemAbatimento VARCHAR(3)"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBXMLNFE' AND X.NAME='Conciliacao' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBXMLNFE ADD Conciliacao XML"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEC' AND X.NAME='ValorAbatimento' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPEC ADD ValorAbatimento FLOAT"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEC' AND X.NAME='UsuarioAbatimento' AND X.ID=Y.ID)"
            sSQL &= "    ALTER TABLE TBPEC ADD UsuarioAbatimento VARCHAR(100)"
            objRepositorio.sbExecutar(sSQL)
        Catch ex As Exception
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Procedures, views, updates, inserts, triggers and registration have no work in this version.
    ''' Their overrides do nothing when the base class calls them.
    ''' </summary>
    Protected Overrides Sub sbExecutarProcedures()
    End Sub

    Protected Overrides Sub sbExecutarTarefas()
        Try
            Dim sSQL As String
            ' Each insert runs only when company 1 has no row for that project and code, so a
            ' second run skips rows that already exist.
            sSQL = "IF NOT EXISTS(SELECT * FROM TBAPM WHERE EMPRESA=1 AND PROJETO='PJOLEFAT' AND CODAPM='MPRESU')"
            sSQL &= " INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEFAT','MPRESU','Abertura de Caixa sem gerar Mapa Resumo','Não','@','Não','Não')"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM TBAPM WHERE EMPRESA=1 AND PROJETO='XMLNFE' AND CODAPM='IFOXML')"
            ' This row stores an empty string in CLASSE, while the MPRESU row stores '@'.
            sSQL &= " INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'XMLNFE','IFOXML','Inclusão automática de fornecedores pelo importador de XML','Não','','Não','Não')"
            objRepositorio.sbExecutar(sSQL)

            sSQL = "IF NOT EXISTS(SELECT * FROM TBAPM WHERE EMPRESA=1 AND PROJETO='PJOLEFAT' AND CODAPM='CUPRNF')"
            sSQL &= " INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEFAT','CUPRNF','FLoja-Recebimento Não Fiscal','Não','','Não','Não')"
            objRepositorio.sbExecutar(sSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Tarefas.", ex)
        End Try
    End Sub


    Protected Overrides Sub sbExecutarViews()
    End Sub

    Protected Overrides Sub sbExecutarUpdates()
    End Sub

    Protected Overrides Sub sbExecutarInserts()
    End Sub

    Protected Overrides Sub sbExecutarTriggers()
    End Sub

    Protected Overrides Sub sbExecutarRegistro()
    End Sub

    Protected Overrides Sub sbExecutarAssincrono()
        Try
            ' The repository name is strVersao with "1" appended as text. If strVersao held
            ' "06044201", for example, the argument would be "060442011".
            Dim objRepPririLio As New repPririLio(strVersao & "1")
            ' The inner Finally disposes the repository even when sbExecutarArquivos throws. The
            ' exception then reaches the outer Catch and is logged. If the constructor itself
            ' throws, there is nothing to dispose and the error goes straight to the log.
            Try
                sbExecutarArquivos(objRepPririLio)
            Finally
                objRepPririLio.Dispose()
                objRepPririLio = Nothing
            End Try
        Catch ex As Exception
            sbGravaLog("Erro ao executar processo assincrono.", ex)
        End Try
    End Sub
End Class
