-- Tabelas do banco do Extrator que nenhum código do programa cria: a fila de eventos do eSocial,
-- os parâmetros do Extrator, o log, os certificados digitais e os erros de certificado. As colunas
-- são as dos modelos (GARMETIX.eSocial.Model) que as leem e gravam.
CREATE TABLE eSocial_Parametros_Extrator (
    Chave VARCHAR(100) NOT NULL PRIMARY KEY,
    Valor VARCHAR(MAX) NULL,
    Observacao VARCHAR(500) NULL
);

CREATE TABLE eSocial_Fila (
    ID BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Nm_Evento VARCHAR(10) NOT NULL,
    Dt_Inclusao DATETIME NOT NULL,
    Tp_Inscricao INT NOT NULL,
    Nr_Inscricao VARCHAR(14) NOT NULL,
    Xml_Evento VARCHAR(MAX) NULL,
    HangfireJobId INT NULL,
    Status INT NOT NULL,
    Chave_Evento VARCHAR(MAX) NULL,
    hash VARCHAR(100) NULL,
    Id_xml_evento VARCHAR(40) NULL,
    Operacao_evento INT NOT NULL,
    ID_Evento_Origem BIGINT NULL,
    Dt_Competencia DATETIME NULL,
    In_Carga_Inicial INT NOT NULL DEFAULT 0,
    Dt_Agendamento DATETIME NULL,
    VERSAO_LAYOUT INT NOT NULL DEFAULT 0,
    SistemaOrigem VARCHAR(10) NULL
);

CREATE TABLE eSocial_Extrator_Log (
    ID BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Logged DATETIME NOT NULL,
    Level VARCHAR(50) NULL,
    Message VARCHAR(MAX) NULL,
    ServerName VARCHAR(200) NULL,
    Logger VARCHAR(300) NULL,
    Callsite VARCHAR(300) NULL,
    Exception VARCHAR(MAX) NULL
);

CREATE TABLE eSocial_Certificado_Digital (
    ID BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Tp_Inscricao INT NOT NULL,
    Nr_Inscricao VARCHAR(14) NOT NULL,
    Nm_Certificado VARCHAR(200) NULL,
    Ds_Senha VARCHAR(500) NULL,
    Nm_Arquivo VARCHAR(500) NULL,
    Sb_Certificado_Digital VARBINARY(MAX) NULL,
    Nm_Outorgado VARCHAR(200) NULL,
    Dt_Inicio_Validade_Procuracao DATETIME NULL,
    Dt_Fim_Validade_Procuracao DATETIME NULL,
    TpInscOutorgado VARCHAR(1) NULL,
    NrInscOutorgado VARCHAR(14) NULL
);

CREATE TABLE eSocial_ERROS_CERTIFICADO (
    DsErro VARCHAR(500) NOT NULL PRIMARY KEY
);
