-- Rows the program needs to start. Loaded after 01_tabelas.sql.

-- Schema version, read by 015 allaZo: the version just before its first script (06044001),
-- so that the update at start runs all of them.
INSERT INTO TBADA (SISTEMA, VERSAO) VALUES ('BANCO_C', '06044000')
GO

-- Company 1.
INSERT INTO TBPAR (EMPRESA, RAZSOCIAL, NOMEFANT, CGC, INSCESTAD, INSCMUN, ENDERECO, BAIRRO, CIDADE, CODCIDADE, UF, CEP, DDD1, TELEFONE1, SIMPLES, CODCNAE)
VALUES (1, 'EMPRESA EXEMPLO LTDA', 'EMPRESA EXEMPLO', '11222333000181', 'ISENTO', '', 'RUA EXEMPLO', 'CENTRO', 'SAO PAULO', 3550308, 'SP', '01001000', '11', '30000000', 1, '')
GO

INSERT INTO SATBCAD_UNICO (CODCADUNI, RAZSOCIAL, CNPJCPF, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP)
VALUES ('1', 'EMPRESA EXEMPLO LTDA', '11222333000181', 'RUA EXEMPLO', '100', 'CENTRO', 'SAO PAULO', 'SP', '01001000')
GO

INSERT INTO SATBCAD_EMPRES (EMPRESA, CODCADUNI) VALUES (1, 1)
GO

-- User class and the user the program logs in with (login ADMIN, password ADMIN), kept in
-- company 1 like every user; its row in company 1 gives it access to that company.
INSERT INTO TBCLS (EMPRESA, CODCLS, DESCLS) VALUES (1, 'A', 'Administrador')
GO

INSERT INTO TBSEG (EMPRESA, CODUSR, NOMUSR, PSWUSR, CLASUSR, CODGER) VALUES (1, 'ADMIN', 'Administrador', 'ADMIN', 'A', 0)
GO

-- Permissions the parts check that 015 does not insert (PJOLEFOR RELFORCOMP/RELFORVEN and
-- CALNOTEC DESCIT/DESCMAX only come after a failing insert in 06044500, so they never arrive),
-- open to class A.

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'CALNOTEC', 'ANAFAT', 'Análise de faturamento NFC-e', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'NFESIM', 'IFOXML', 'Informações do XML da NF-e', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECGE', 'INI', 'Faturamento gerencial', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECLI', 'ALTSIT', 'Alterar situação do cliente', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECLI', 'ATU', 'Manutenção de clientes', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECLI', 'CON', 'Consulta de clientes', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECLI', 'CRE', 'Crédito do cliente', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECLI', 'EXC', 'Excluir cliente', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLECLI', 'INC', 'Incluir cliente', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEDPT', 'INI', 'Departamentos', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEFOR', 'ATU', 'Manutenção de fornecedores', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEFOR', 'CON', 'Consulta de fornecedores', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEFOR', 'INC', 'Incluir fornecedor', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEMAT', 'ALT', 'Alterar produto', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEMAT', 'EQUIV', 'Equivalências do produto', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEMAT', 'EXCLUI', 'Excluir produto', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEPAR', 'INI', 'Cadastro de empresas', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'XMLNFE', 'NFESIM', 'Importação do XML da NF-e', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEFOR', 'RELFORCOMP', 'Rel de Melhores Fornec por Compra', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'PJOLEFOR', 'RELFORVEN', 'Rel de Melhores Fornec por Venda', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'CALNOTEC', 'DESCIT', 'Desconto no item da NFCE', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'CALNOTEC', 'DESCMAX', 'Desconto máximo na NFCE', 'Não', 'A', 'Não', 'Não')
GO

INSERT INTO TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES (1, 'LOGORDEMSERVICO', 'ALTCLI', 'Alterar cliente da ordem de serviço', 'Não', 'A', 'Não', 'Não')
GO

-- Menu tree of company 1: an entry for each menu Chamada that reaches one of the parts.
INSERT INTO SATBGLO_MENUADAPTA (EMPRESA, MENU, DATACRIACAO, HORACRIACAO, DATAALTERACAO, HORAALTERACAO, USUARIOALTERACAO)
VALUES (1, '<Menu><ID>0</ID><Numero>0</Numero><Nome>ROOT</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
  <Menu><ID>1</ID><Numero>0.1</Numero><Nome>Arquivo</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>2</ID><Numero>0.1.1</Numero><Nome>Licenciador</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUARQ_LICENCIADOR</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>3</ID><Numero>0.1.2</Numero><Nome>Configuração inicial</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUARQ_CONFINI</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>4</ID><Numero>0.1.3</Numero><Nome>Atualizar banco de dados</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUATUALIZA_VERSAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>5</ID><Numero>0.1.4</Numero><Nome>Bloqueio de menus</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_CONFIGMENU</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>6</ID><Numero>0.1.5</Numero><Nome>Trocar usuário</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>LOGOFF</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>7</ID><Numero>0.1.6</Numero><Nome>Sair</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>SAIR</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>8</ID><Numero>0.2</Numero><Nome>Cadastros</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>9</ID><Numero>0.2.1</Numero><Nome>Clientes</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
      <Menu><ID>10</ID><Numero>0.2.1.1</Numero><Nome>Consulta de clientes</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_CLI_CONSULTA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
      <Menu><ID>11</ID><Numero>0.2.1.2</Numero><Nome>Manutenção de clientes</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_CLI_ATUALIZACAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    </SubMenus><Classes></Classes></Menu>
    <Menu><ID>12</ID><Numero>0.2.2</Numero><Nome>Fornecedores</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
      <Menu><ID>13</ID><Numero>0.2.2.1</Numero><Nome>Consulta de fornecedores</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_FOR_CONSULTA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
      <Menu><ID>14</ID><Numero>0.2.2.2</Numero><Nome>Manutenção de fornecedores</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_FOR_ATUALIZACAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    </SubMenus><Classes></Classes></Menu>
    <Menu><ID>15</ID><Numero>0.2.3</Numero><Nome>Grupos de produtos</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNULOG_PROD_CAD_GRUPO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>16</ID><Numero>0.2.4</Numero><Nome>Bancos</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_BANCO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>47</ID><Numero>0.2.5</Numero><Nome>Cadastro de CEP</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_CAD_CEP</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>48</ID><Numero>0.2.6</Numero><Nome>Consulta de CEP</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_CON_CEP</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>17</ID><Numero>0.3</Numero><Nome>Produção</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>18</ID><Numero>0.3.1</Numero><Nome>Digitação da produção</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_DIGITACAO_PRODUCAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>19</ID><Numero>0.3.2</Numero><Nome>Consulta da produção</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_CONSULTA_PRODUCAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>20</ID><Numero>0.3.3</Numero><Nome>Configuração da produção</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_CONFIG_PRODUCAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>21</ID><Numero>0.4</Numero><Nome>Logística</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>22</ID><Numero>0.4.1</Numero><Nome>Ordem de serviço</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
      <Menu><ID>23</ID><Numero>0.4.1.1</Numero><Nome>Digitação da ordem de serviço</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_OREDEMDESERVICO_DIGITACAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
      <Menu><ID>24</ID><Numero>0.4.1.2</Numero><Nome>Consulta de ordens de serviço</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_OREDEMDESERVICO_CONSULTA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
      <Menu><ID>25</ID><Numero>0.4.1.3</Numero><Nome>Configuração da ordem de serviço</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_OREDEMDESERVICO_CONFIGURACAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    </SubMenus><Classes></Classes></Menu>
    <Menu><ID>26</ID><Numero>0.4.2</Numero><Nome>Devolução de entrada</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUDOC_DEVOLUCAOENT</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>27</ID><Numero>0.4.3</Numero><Nome>Devolução de saída</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUDOC_DEVOLUCAOSAI</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>28</ID><Numero>0.5</Numero><Nome>Financeiro</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>29</ID><Numero>0.5.1</Numero><Nome>Boletos</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUFIN_BRADESCO_BOLETO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>30</ID><Numero>0.5.2</Numero><Nome>Remessa de boletos</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUFIN_BRADESCO_REMESSA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>31</ID><Numero>0.5.3</Numero><Nome>Retorno de boletos</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUFIN_BRADESCO_RETORNO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>32</ID><Numero>0.6</Numero><Nome>PDV</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>33</ID><Numero>0.6.1</Numero><Nome>NFC-e</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUPDV_NFCE</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>34</ID><Numero>0.6.2</Numero><Nome>Contingência NFC-e</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUPDV_CONTINGENCIA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>35</ID><Numero>0.6.3</Numero><Nome>Configuração NFC-e</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUPDV_CONFIG_NFCE</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>36</ID><Numero>0.6.4</Numero><Nome>Análise de faturamento NFC-e</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_ANALISEFATURAMENTONFCE</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>37</ID><Numero>0.6.5</Numero><Nome>Relatórios NFC-e</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_RELATORIONFCE</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>38</ID><Numero>0.6.6</Numero><Nome>Caixa detalhado</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_CAIXADETALHADO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>39</ID><Numero>0.6.7</Numero><Nome>Faturamento NFC-e</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_FATURAMENTONFCE</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>46</ID><Numero>0.6.8</Numero><Nome>Movimentação de caixas</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNU_MOVIMENTACAOCAIXA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>40</ID><Numero>0.7</Numero><Nome>Gerencial</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>41</ID><Numero>0.7.1</Numero><Nome>Melhores fornecedores por compra</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_FOR_RELATORIOS_COMPRA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>42</ID><Numero>0.7.2</Numero><Nome>Melhores fornecedores por venda</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUCAD_FOR_RELATORIOS_VENDA</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
    <Menu><ID>43</ID><Numero>0.7.3</Numero><Nome>Produtos sem movimentação</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNUGER_PRODSEMMOVIMENTACAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
  <Menu><ID>44</ID><Numero>0.8</Numero><Nome>Fiscal</Nome><Atalho></Atalho><Imagem>Estrutura</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada></Chamada><QtdUsos>0</QtdUsos><SubMenus>
    <Menu><ID>45</ID><Numero>0.8.1</Numero><Nome>Escrituração fiscal (Sintegra)</Nome><Atalho></Atalho><Imagem>Vazio</Imagem><ImagemAlternativa></ImagemAlternativa><Cor>#FF0F62AC</Cor><Duplo>false</Duplo><Chamada>MNULOG_FISCAL_ESCRITURACAO</Chamada><QtdUsos>0</QtdUsos><SubMenus></SubMenus><Classes></Classes></Menu>
  </SubMenus><Classes></Classes></Menu>
</SubMenus><Classes></Classes></Menu>
', '20260101', '000000', '20260101', '000000', 'ADMIN')
GO

-- The city of company 1 (TBPAR.CODCIDADE), which the company's data for the NF-e and NFS-e joins on.
INSERT INTO TBIBGE (CODIBGE, CEP, CIDADE, UF, CODCIDADE) VALUES (3550308, '01001000', 'SAO PAULO', 'SP', 3550308)
GO

-- The sale price type and the unit of company 1, which the product's equivalence screen offers (no screen
-- writes TBMATTP or TBUND).
INSERT INTO TBMATTP (EMPRESA, TIPO, CAMPOLIVRE1) VALUES (1, 1, 'VENDA')
GO

INSERT INTO TBUND (EMPRESA, CODIGO, DSCUND) VALUES (1, 'UN', 'UNIDADE')
GO
