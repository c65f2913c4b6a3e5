' Applies one schema update to a SQL Server database through the absUpdateDB overrides: it creates
' five tables when absent, adds missing columns to existing tables, inserts a TBAPM row, replaces
' two accented capitals in TBPAF.RAZAOSOCIAL, seeds SAGLDTB_FRT_PARAMETROSPAFECF, and runs
' secondary files through a repPririLio object. Every step builds T-SQL as text and sends it
' through objRepositorio.sbExecutar. Each non-empty override catches its own exceptions and passes
' them to sbGravaLog instead of rethrowing, so the calling code receives no exception from them.
' Most statements carry an existence check, so rerunning the table, column and parameter steps
' leaves the schema and seed rows unchanged.
Imports allaZo.clsUpdateDB
Imports sa_glo_Componentes.clsConstantes
Imports sa_glo_Componentes.clsException
Imports sa_glo_Componentes.clsRepositorio
Imports sa_glo_FuncoesGlobais.clsFuncoesGlobais

Friend NotInheritable Class clsUpdate_06044200
    Inherits absUpdateDB

    Public Sub New()
        ' Passes the same digits twice to the base constructor: as text, keeping the leading zero
        ' ("06044200"), and as an integer, with False as the third argument.
        MyBase.New("06044200", 6044200, False)
    End Sub

    Protected Overrides Sub sbExecutarCriacaoTabelas()
        ' One Try covers every statement below, so if one CREATE fails the later ones in this
        ' method are skipped and sbGravaLog is called once for the whole method.
        Try

            Dim strsql As String

            ' OBJECT_ID returns NULL for a missing table, so the NOT EXISTS holds and the CREATE
            ' runs; an existing table is left as it is, even if its columns differ from this
            ' definition.
            strsql = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('TBPLACASSUBSTITUIDAS') AND ID > 0)"
            strsql = strsql & " BEGIN"
            strsql = strsql & "    CREATE TABLE TBPLACASSUBSTITUIDAS ("
            strsql = strsql & "        EMPRESA                 INT NOT NULL,"
            ' SEQ has no IDENTITY here, unlike the other new tables, so whoever inserts rows must
            ' supply its value.
            strsql = strsql & "        SEQ                     INT NOT NULL,"
            strsql = strsql & "        CODBOMBA                INT NOT NULL,"
            strsql = strsql & "        CODBICO                 INT NOT NULL,"
            strsql = strsql & "        DATATROCA               VARCHAR(8) NOT NULL,"
            strsql = strsql & "        HORATROCA               VARCHAR(6) NOT NULL,"
            strsql = strsql & "        CNPJEMPRESATROCA        VARCHAR(14) NOT NULL,"
            strsql = strsql & "        RAZAOSOCIALEMPRESATROCA VARCHAR(50) NOT NULL,"
            strsql = strsql & "        CPFTECNICO              VARCHAR(11) NOT NULL,"
            strsql = strsql & "        NOMETECNICO             VARCHAR(50) NOT NULL,"
            strsql = strsql & "        MOTIVO                  VARCHAR(200) NOT NULL,"
            strsql = strsql & "        ENCERRANTEANTERIOR      FLOAT NOT NULL,"
            strsql = strsql & "        ENCERRANTEPOSTERIOR     FLOAT NOT NULL,"
            strsql = strsql & "        SITUACAO                INT   NOT NULL)"
            strsql = strsql & " END"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('TBLACRESSUBSTITUIDOS') AND ID > 0)"
            strsql = strsql & " BEGIN"
            strsql = strsql & "    CREATE TABLE TBLACRESSUBSTITUIDOS("
            ' IDENTITY(1,1) numbers rows from 1 in steps of 1, so inserts leave SEQ out.
            strsql = strsql & "        SEQ                     INT NOT NULL IDENTITY(1,1) ,"
            strsql = strsql & "        EMPRESA                 INT NOT NULL,"
            strsql = strsql & "        SEQSUBSTITUICAOPLACA    INT NOT NULL,"
            strsql = strsql & "        LACREREMOVIDO           VARCHAR(15) NOT NULL,"
            strsql = strsql & "        LACREAPLICADO           VARCHAR(15) NOT NULL)"
            strsql = strsql & " END"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SAGLDTB_FRT_PARAMETROSPAFECF') AND ID > 0)"
            strsql = strsql & " BEGIN"
            strsql = strsql & "    CREATE TABLE SAGLDTB_FRT_PARAMETROSPAFECF("
            strsql = strsql & "        intID                      INT NOT NULL IDENTITY(1,1),"
            strsql = strsql & "        strREQUISITO               VARCHAR(10) NOT NULL,"
            strsql = strsql & "        strITEM                    VARCHAR(5) NOT NULL,"
            strsql = strsql & "        strDESCRICAO               VARCHAR(200) NOT NULL,"
            strsql = strsql & "        strVALOR                   VARCHAR(100) NOT NULL)"
            strsql = strsql & " END"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SATBGLD_REL_TPMOV_CFOP') AND ID > 0)"
            strsql = strsql & " BEGIN"
            strsql = strsql & " CREATE TABLE SATBGLD_REL_TPMOV_CFOP ("
            strsql = strsql & "    Empresa            integer NOT NULL,"
            strsql = strsql & "    TpMov              integer NOT NULL,"
            strsql = strsql & "    CFOP               integer Null,"
            strsql = strsql & "    Status             integer NULL,"
            strsql = strsql & "    Observacao         varChar(250) NULL,"
            strsql = strsql & "    DTCANC             varChar(8) NULL,"
            strsql = strsql & "    HRCANC             varChar(6) NULL,"
            strsql = strsql & "    USUCANC            varChar(20) NULL,"
            strsql = strsql & "    DTINC              varChar(8) NULL,"
            strsql = strsql & "    HRINC              varChar(6) NULL,"
            strsql = strsql & "    DTALT              varChar(8) NULL,"
            strsql = strsql & "    HRALT              varChar(6) NULL,"
            strsql = strsql & "    Usuario            varChar(20) NULL)"
            ' The index is created in the same BEGIN block as the table, so a table that already
            ' exists without it never gets the index. Because CFOP is nullable and a SQL Server
            ' unique index treats NULLs as equal, Empresa 1 with TpMov 5 can have only one row
            ' whose CFOP is NULL.
            strsql = strsql & "    CREATE  UNIQUE INDEX SAINGLD_REL_TPMOV_CFOP01 ON SATBGLD_REL_TPMOV_CFOP (Empresa, TpMov, CFOP)"
            strsql = strsql & " END"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SATB_GLO_HISTORICOTABELAS') AND ID > 0)"
            strsql = strsql & " BEGIN"
            strsql = strsql & " CREATE TABLE SATB_GLO_HISTORICOTABELAS("
            strsql = strsql & "    intId int IDENTITY(1,1) NOT NULL,"
            strsql = strsql & "    strDataModificacao varchar(8) NOT NULL,"
            strsql = strsql & "    strHoraModificacao varchar(8) NOT NULL,"
            strsql = strsql & "    strTransacao varchar(20) NOT NULL,"
            strsql = strsql & "    strTabela varchar(50) NOT NULL,"
            ' The xml type makes SQL Server reject text that is not well-formed XML, and NOT NULL
            ' requires a value on every row.
            strsql = strsql & "    xmlDados xml NOT NULL,"
            strsql = strsql & "    strProgramaExecutor varchar(1000) NULL)"
            strsql = strsql & " END"
            objRepositorio.sbExecutar(strsql)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' As in table creation, one Try spans all twelve ALTERs, so an error skips every column after
    ''' it.
    ''' </summary>
    Protected Overrides Sub sbExecutarAlteracaoTabelas()

        Try

            Dim strsql As String

            ' SYSCOLUMNS is joined to SYSOBJECTS on ID and filtered by both names, so the ALTER
            ' runs only when the named table lacks that column. Every added column is NULL-able
            ' without a default, which lets the ALTER succeed on a table that already holds rows;
            ' those rows get NULL.
            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBCUPAF' AND X.NAME='ValAcrescimo' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBCUPAF ADD ValAcrescimo DECIMAL(10,2) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDAV' AND X.NAME='COOVinculado' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBDAV ADD COOVinculado INT NULL"
            objRepositorio.sbExecutar(strsql)

            ' The three TBPEVIT columns are checked one by one, so a table that already has some
            ' of them only receives the missing ones.
            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEVIT' AND X.NAME='STATUS' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBPEVIT ADD STATUS INTEGER NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEVIT' AND X.NAME='DTINC' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBPEVIT ADD DTINC VARCHAR(8) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEVIT' AND X.NAME='ChaveReg' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBPEVIT ADD ChaveReg VARCHAR(50) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEV' AND X.NAME='CPFCNPJ' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBPEV ADD CPFCNPJ VARCHAR(14) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPEV' AND X.NAME='ChaveReg' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBPEV ADD ChaveReg VARCHAR(50) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBABAST' AND X.NAME='EncerranteINI' AND X.ID=Y.ID)"
            ' DECIMAL(18,4) keeps four decimal places and up to 14 digits before the point.
            strsql = strsql & "    ALTER TABLE TBABAST ADD EncerranteINI DECIMAL(18,4) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBABAST' AND X.NAME='CodTanque' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBABAST ADD CodTanque SMALLINT NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBABAST' AND X.NAME='CodBomba' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBABAST ADD CodBomba SMALLINT NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBABAST' AND X.NAME='ChaveReg' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBABAST ADD ChaveReg VARCHAR(50) NULL"
            objRepositorio.sbExecutar(strsql)

            strsql = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBVEN' AND X.NAME='Situacao' AND X.ID=Y.ID)"
            strsql = strsql & "    ALTER TABLE TBVEN ADD Situacao Smallint NULL"
            objRepositorio.sbExecutar(strsql)


        Catch ex As Exception
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)
        End Try


    End Sub

    Protected Overrides Sub sbExecutarProcedures()

    End Sub

    Protected Overrides Sub sbExecutarTarefas()
        Try

            Dim strsql As String

            ' The insert runs on every call of this method; an error from it is caught below and
            ' logged rather than rethrown.
            strsql = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEPEV','VACFOP','Validação do CFOP associado ao tipo de movimento','Não',' ','Não','Não')"
            objRepositorio.sbExecutar(strsql)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Tarefas.", ex)
        End Try

    End Sub

    Protected Overrides Sub sbExecutarViews()


    End Sub

    Protected Overrides Sub sbExecutarUpdates()
        Try
            Dim strsql As String

            ' OBJECTPROPERTY with ISUSERTABLE = 1 requires TBPAF to be a user table, so the UPDATE
            ' runs only when that table exists.
            strsql = "IF EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'[dbo].TBPAF') AND OBJECTPROPERTY(ID, N'ISUSERTABLE') = 1)"
            strsql = strsql & " BEGIN"
            ' Ç becomes C first and then Ã becomes A, so 'AÇÃO LTDA' ends as 'ACAO LTDA'; whether
            ' lower-case ç or ã also match depends on the column's collation. Rerunning changes
            ' nothing more, since no Ç or Ã remains.
            strsql = strsql & "     UPDATE TBPAF SET RAZAOSOCIAL = REPLACE(REPLACE(RAZAOSOCIAL,'Ç','C'),'Ã','A')"
            strsql = strsql & " END"
            objRepositorio.sbExecutar(strsql)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Updates.", ex)
        End Try
    End Sub

    Protected Overrides Sub sbExecutarInserts()
        Try
            Dim strsql As String

            ' This check only runs the seed when the parameters table exists, which depends on the
            ' earlier creation step having succeeded.
            strsql = "IF EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'[dbo].[SAGLDTB_FRT_PARAMETROSPAFECF]') AND OBJECTPROPERTY(ID, N'ISUSERTABLE') = 1)"
            strsql = strsql & "  BEGIN"
            ' The nine inserts run only when no row has intID 1. On a newly created table they
            ' receive intID 1 to 9 from the IDENTITY column, so a second run finds intID 1 and
            ' inserts nothing. The literal '1' is converted to int for the comparison.
            strsql = strsql & "     IF NOT EXISTS(SELECT * FROM SAGLDTB_FRT_PARAMETROSPAFECF WHERE intID='1')"
            strsql = strsql & "     BEGIN"
            ' VALUES lists no intID: SQL Server skips the identity column, so the four values fill
            ' strREQUISITO, strITEM, strDESCRICAO and strVALOR in that order.
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('IV','1','IMPRESSÃO CONCOMITANTE','SIM')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('VI','2','IMPRESSÃO DE DAV','SIM')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('VIII-A','2','IMPRESSÃO EM CUPOM FISCAL DE DADOS DO MINAS LEGAL','NÃO')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('VIII-A','2A','IMPRESSÃO EM CUPOM FISCAL DE DADOS DO CUPOM MANIA','NÃO')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('XVIII','1','TOTALIZAÇÃO DOS VALORES DA LISTA DE ITENS NA TELA USADA PARA CONSULTA DE PREÇOS','NÃO')"
            ' Several rows share the same requisito and item pair, such as XVIII and 1, and differ
            ' only in description; no unique key keeps them apart.
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('XVIII','1','TRANSFORMAÇÃO DAS INFORMAÇÕES DIGITADAS NA TELA DE CONSULTA DE PREÇOS EM REGISTRO DE PRÉ-VENDA','NÃO')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('XVIII','1','UTILIZAÇÃO DAS INFORMAÇÕES DIGITADAS PARA IMPRESSÃO DE DAV','NÃO')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('XXII','7','RECOMPOSIÇÃO DO TOTALIZADOR GERAL EM ARQUIVO AUXILIAR CRIPTOGRAFADO QUANDO HOUVER INCREMENTO DO CRO','SIM')"
            strsql = strsql & "         INSERT INTO SAGLDTB_FRT_PARAMETROSPAFECF VALUES ('XXXVI-A','2A','IMPEDE VENDA COM ESTOQUE NEGATIVO EM POSTO REVENDEDOR DE COMBUSTÍVEL','NÃO')"
            strsql = strsql & "     END"
            strsql = strsql & "  END"
            objRepositorio.sbExecutar(strsql)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Inserts.", ex)
        End Try
    End Sub

    Protected Overrides Sub sbExecutarTriggers()

    End Sub

    Protected Overrides Sub sbExecutarRegistro()

    End Sub


    Protected Overrides Sub sbExecutarAssincrono()

        Try

            'Executa arquivos secundários
            Dim objUpdateDB As repPririLio
            ' The version text with "1" appended is the only argument given to the repPririLio
            ' constructor.
            objUpdateDB = New repPririLio(strVersao & "1")
            Try
                sbExecutarArquivos(objUpdateDB)
            Finally
                ' The Finally block disposes the object even when sbExecutarArquivos throws; that
                ' exception then goes on to the outer Catch and is logged.
                objUpdateDB.Dispose()
                objUpdateDB = Nothing
            End Try

        Catch ex As Exception
            sbGravaLog("Erro ao executar processo assincrono.", ex)
        End Try

    End Sub
End Class
