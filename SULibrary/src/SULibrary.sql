-- Tables that the framework (SULibrary) reads and writes besides the programs' own.
-- Permissions of the users in the functions of the menu (chOpcao: the menu entry's Tag).
CREATE TABLE PermissaoNegada (
    cdUsuario   INT          NOT NULL,
    chOpcao     VARCHAR(60)  NOT NULL,
    tpPermissao SMALLINT     NOT NULL
);
CREATE TABLE PermissaoGravacaoExclusao (
    cdUsuario        INT         NOT NULL,
    chOpcao          VARCHAR(60) NOT NULL,
    tpPermissao      SMALLINT    NOT NULL,
    inGravacaoNegada CHAR(1)     NULL,
    inExclusaoNegada CHAR(1)     NULL
);
-- Log of the changes made (tpOcorrencia A) and of the functions opened (U).
CREATE TABLE LogAtualizacao (
    cdUsuario    INT           NOT NULL,
    nmUsuario    VARCHAR(60)   NULL,
    dtOcorrencia DATETIME      NOT NULL,
    tpOcorrencia CHAR(1)       NOT NULL,
    chOpcao      VARCHAR(60)   NULL,
    dsOcorrencia VARCHAR(2000) NULL
);
-- What the programs report to the maker (supLogRemoto), waiting to be sent.
CREATE TABLE LogRemoto (
    dsOpcao      VARCHAR(60)  NOT NULL,
    cdUsuario    INT          NOT NULL,
    dtOcorrencia DATETIME     NOT NULL,
    dsConteudo   TEXT         NULL
);
