' Brings a payroll database up to the schema and reference data that the TCE version expects,
' through AtualizaVersao. That method runs four separate transactions in a fixed order. Each opens
' with supBeginTrans and ends with supCommitTrans, and on any exception it rolls back, calls
' subTrataErro and rethrows, so later blocks never run and earlier blocks stay committed. Most
' steps first ask AuditaBaseDados_AuditaDB whether a table or column exists, then build SQL in the
' shared glbSQL buffer and send it with funExecutaSQLEx to glbDataBaseODBC or
' glbDatabaseEmpresaODBC. After the last commit, an initial data load runs outside any
' transaction.
Imports Torravo.GP.Comum.TCECanotasExplicativas
Imports Torravo.Global
Imports SULibrary

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB


    Private Const SqlRetornarUGFuncionario As String =
        "
SELECT
		@UG = UG.CD_UNIDADE_GESTORA
	FROM FUNCIONARIO FUNC
		INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = (SELECT cdOrganograma FROM EMPRESA)	
		INNER JOIN LOTACAO LOTACOES ON LOTACOES.cdOrganograma = ORG.cdOrganograma
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL UGN ON UGN.CD_ORGANOGRAMA = LOTACOES.cdOrganograma
												   AND UGN.CD_NIVEL = LOTACOES.NrNivel
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG UG ON UG.CD_LOTACAO = LOTACOES.cdLotacao
	WHERE cdMatricula = @Matricula
	  AND sqContrato = @Contrato
	  AND (SELECT LOT.cdLotacao
		   FROM LOTACAO LOT
		   WHERE LOT.cdOrganograma = ORG.cdOrganograma
			 AND LOT.cdLocal = FUNC.CdLocal) LIKE LOTACOES.cdLotacao + '%'
"
    Public Sub New
    MyBase.New
	End Sub

    ''' <summary>
    ''' Rerunning after a failure repeats the blocks that already committed. The existence checks in
    ''' front of nearly every CREATE, ALTER and seed INSERT are what let those blocks run again
    ''' without recreating objects or reseeding rows.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

        ' Read before any transaction starts, so it holds the trigger state from before this
        ' update; it is consulted only at the end of the fourth block.
        Dim blnMonitoraStatusTriggerSC = VerificaStatusTriggerSC

        ' First transaction: if CriaTabelasParte1 throws, its work is rolled back and the bare
        ' Throw rethrows the original exception, so none of the later blocks run.
        supBeginTrans
        Try
            CriaTabelasParte1

            supCommitTrans
        Catch
            supRollback
            subTrataErro
            Throw
        End Try

        ' Second transaction, reached only after the first has committed; a failure here leaves
        ' the first block's changes in place.
        supBeginTrans
        Try
            CriaTabelasParte2

            supCommitTrans
        Catch
            supRollback
            subTrataErro
            Throw
        End Try

        ' Third transaction, running up to the commit further down. supRollback is called for the
        ' whole block if any inline statement or helper throws.
        supBeginTrans
        Try
            CriaTabelaPensionista
            CriaTabelaInstituidorPensao
            
            'INCLUIR AQUI AS ROTINAS DE ALTERAÇÃO SQL E TABELAS NOVAS PARA A VERSÃO DO TCE-SC
            If Not AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_NATUREZA_COMPONENTE", " ", " ", 0) Then
                ' Builds and seeds the component-nature table only when AuditaBaseDados_AuditaDB
                ' reports it absent, so on an existing table none of the nine inserts is repeated.
                ' Unlike most tables below, it is checked under "GPG" and created through
                ' glbDataBaseODBC rather than the company connection. Literals with a leading
                ' zero, such as 01, are integers, so CD_NATUREZA is stored as 1 to 9.
                glbSQL = "CREATE TABLE DORVOLIX_NATUREZA_COMPONENTE (  "
                glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
                glbSQL = glbSQL & "     ,CD_NATUREZA INTEGER NOT NULL  "
                glbSQL = glbSQL & "     ,DS_NATUREZA VARCHAR(256) NULL  "
                glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIX_NATUREZA_COMPONENTE PRIMARY KEY (ID)"
                glbSQL = glbSQL & "     )"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                ' Created before the seed rows, so the unique index on CD_NATUREZA rejects any
                ' second row with the same code.
                glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_NATUREZA_COMPONENTE ON DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA)"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)

                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (01,'Provento Remuneratório')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (02, 'Provento Indenizatório')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (03,'Somatório dos proventos da folha do mês')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (04,'Desconto da Previdência Social - regime geral')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (05,'Desconto da Previdência Social - regime próprio')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (06,'Desconto do Imposto de renda retido na fonte')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (07,'Desconto da Retenção do valor excedente ao teto salarial previsto em lei (abate teto)')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (08,'Somatório dos descontos da folha do mês')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_NATUREZA_COMPONENTE (CD_NATUREZA, DS_NATUREZA) VALUES (09,'Outros descontos')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)

            End If
          
            ' Inverted check: here an existing table is dropped, so after every run
            ' DORVOLIX_TIPO_VINCULO_SERVIDOR is absent.
            If AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_VINCULO_SERVIDOR", " ", " ", 0) Then
                glbSQL = "DROP TABLE DORVOLIX_TIPO_VINCULO_SERVIDOR"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_SITUACAO_SERVIDOR", " ", " ", 0) Then
                ' Same create, index and seed sequence as the nature table, with situation codes 1
                ' to 10, where 10 is the catch-all 'Outra'.
                glbSQL = "CREATE TABLE DORVOLIX_TIPO_SITUACAO_SERVIDOR (  "
                glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
                glbSQL = glbSQL & "     ,CD_SITUACAO INTEGER NOT NULL  "
                glbSQL = glbSQL & "     ,DS_SITUACAO VARCHAR(256) NULL  "
                glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIX_TIPO_SITUACAO_SERVIDOR PRIMARY KEY (ID)"
                glbSQL = glbSQL & "     )"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)

                glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_TIPO_SITUACAO_SERVIDOR ON DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO)"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)

                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (1,'Em exercício (inclui licenças remuneradas)')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (2,'Recebido a disposição')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (3,'Cedido a disposição')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (4,'Licença não Remunerada')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (5,'Afastado para Exercício de Mandato Eletivo')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (6,'Afastado para Exercício de Cargo em Comissão')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (7,'Inativo (Aposentado)')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (8,'Pensionista')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (9,'Em disponibilidade')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)
                glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (CD_SITUACAO, DS_SITUACAO) VALUES (10,'Outra')"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade, glbDataBaseODBC)

            End If

            ' From here on, tables are checked under "GP" and created through
            ' glbDatabaseEmpresaODBC. The unique index below lets each local CD_VERBA appear only
            ' once, while its TCE nature and one-character indicator may be null. No rows are
            ' seeded.
            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_VERBA", " ", " ", 0) Then
                glbSQL = "CREATE TABLE DORVOLIX_VERBA (  "
                glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
                glbSQL = glbSQL & "     ,CD_VERBA INTEGER NOT NULL  "
                glbSQL = glbSQL & "     ,CD_NATUREZA_TCE INTEGER NULL  "
                glbSQL = glbSQL & "     ,DS_INDICADOR VARCHAR(1) NULL "
                glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIX_VERBA PRIMARY KEY (ID)"
                glbSQL = glbSQL & "     )"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)

                glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_VERBA ON DORVOLIX_VERBA (CD_VERBA)"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)
            End If

            ' The unique index spans both columns, so one local vínculo code may map to several
            ' TCE codes, but the same pair cannot be stored twice; for example, (4, 1) and (4, 2)
            ' are allowed, but a second (4, 1) is not.
            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_VINCULO_EMPREGATICIO", " ", " ", 0) Then
                glbSQL = "CREATE TABLE DORVOLIX_VINCULO_EMPREGATICIO (  "
                glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
                glbSQL = glbSQL & "     ,CD_VINCULO_EMPREGATICIO INTEGER NOT NULL  "
                glbSQL = glbSQL & "     ,CD_VINCULO_TCE INTEGER NOT NULL  "
                glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIX_VINCULO_EMPREGATICIO PRIMARY KEY (ID)"
                glbSQL = glbSQL & "     )"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)

                glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_VINCULO_EMPREGATICIO ON DORVOLIX_VINCULO_EMPREGATICIO (CD_VINCULO_EMPREGATICIO, CD_VINCULO_TCE)"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)
            End If

            ' Same pairing rule as the vínculo table: uniqueness covers the local and TCE absence
            ' codes together, not either one alone.
            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_AFASTAMENTO", " ", " ", 0) Then
                glbSQL = "CREATE TABLE DORVOLIX_AFASTAMENTO (  "
                glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
                glbSQL = glbSQL & "     ,CD_AFASTAMENTO INTEGER NOT NULL  "
                glbSQL = glbSQL & "     ,CD_AFASTAMENTO_TCE INTEGER NOT NULL  "
                glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIX_AFASTAMENTO PRIMARY KEY (ID)"
                glbSQL = glbSQL & "     )"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)

                glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_AFASTAMENTO ON DORVOLIX_AFASTAMENTO (CD_AFASTAMENTO, CD_AFASTAMENTO_TCE)"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)
            End If

            ' Configuration table with no key or identity and no seeded row;
            ' CriarCamposNotificacoesParametrizacaoTce later adds NOTIFICACAOPERIODO to it.
            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_PARAMETROS", " ", " ", 0) Then
                glbSQL = "CREATE TABLE DORVOLIX_PARAMETROS (  "
                glbSQL = glbSQL & " CD_UNIDADE_GESTORA VARCHAR(50) NULL "
                glbSQL = glbSQL & " ,DS_URL_WEB_SERVICE VARCHAR(256) NULL "
                glbSQL = glbSQL & " ,DS_USUARIO VARCHAR(256) NULL "
                glbSQL = glbSQL & " ,DS_SENHA VARCHAR(256) NULL "
                glbSQL = glbSQL & " ,DS_LINHAS_BLOCOS INTEGER NULL "
                glbSQL = glbSQL & " ,DS_PATH_XML VARCHAR(256) NULL "
                glbSQL = glbSQL & " )"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_TIPO_VERBA ", " ", " ", 0) Then
                ' ID is a smallint identity starting at 1, so on a freshly created table the three
                ' inserts below receive IDs 1, 2 and 3 in that order, matching CODIGO.
                ' DORVOLIX_VERBAS_ANEXO links to ID, not to CODIGO.
                glbSQL = "CREATE TABLE DORVOLIX_TIPO_VERBA  (  "
                glbSQL = glbSQL & "     ID smallint IDENTITY(1, 1) NOT NULL,  "
                glbSQL = glbSQL & "     CODIGO smallint NOT NULL,  "
                glbSQL = glbSQL & "     [DESCRICAO] [varchar](30) NOT NULL  "
                glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIX_TIPO_VERBA PRIMARY KEY (ID))"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)

                glbSQL = "INSERT INTO DORVOLIX_TIPO_VERBA (CODIGO, DESCRICAO) VALUES (1, 'ENCARGOS') "
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)

                glbSQL = "INSERT INTO DORVOLIX_TIPO_VERBA (CODIGO, DESCRICAO) VALUES (2, 'COMP. DE APOSENTADORIA') "
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)

                glbSQL = "INSERT INTO DORVOLIX_TIPO_VERBA (CODIGO, DESCRICAO) VALUES (3, 'COMP. PENSÃO DE APOSENTADORIA') "
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)
            End If

            ' The foreign key needs DORVOLIX_TIPO_VERBA to exist, so this block must stay after the
            ' one that creates it.
            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_VERBAS_ANEXO ", " ", " ", 0) Then
                glbSQL = "CREATE TABLE DORVOLIX_VERBAS_ANEXO  (  "
                glbSQL = glbSQL & "     [ID] [smallint] IDENTITY(1,1) NOT NULL,  "
                glbSQL = glbSQL & "     [ID_DORVOLIX_TIPO_VERBA] [smallint] NOT NULL, "
                ' Only the ID primary key constrains this table and no unique index is added, so
                ' the same CD_VERBA can be linked to the same type more than once.
                glbSQL = glbSQL & "     [CD_VERBA] [smallint] NOT NULL,  "
                glbSQL = glbSQL & " CONSTRAINT [PK_DORVOLIX_VERBAS_ANEXO] PRIMARY KEY (ID),"
                glbSQL = glbSQL & "  CONSTRAINT [FK_DORVOLIX_TIPO_VERBA-DORVOLIX_VERBAS_ANEXO] FOREIGN KEY ([ID_DORVOLIX_TIPO_VERBA]) REFERENCES DORVOLIX_TIPO_VERBA (ID))"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                    glbDatabaseEmpresaODBC)
            End If

            ' Columns are added only when TCSCCARGOS already exists, so a database without that
            ' table skips both ALTERs. The outer check passes empty column arguments, while the
            ' inner checks name the column with "N" and eTipo.Numero.
            If AuditaBaseDados_AuditaDB("GP", "TCSCCARGOS", "", "", 0) Then
                If Not AuditaBaseDados_AuditaDB("GP", "TCSCCARGOS", "tpCargo", "N", eTipo.Numero) Then
                    glbSQL = "ALTER TABLE TCSCCARGOS ADD tpCargo SMALLINT"
                    
                    funExecutaSQLEx(glbSQL, e512_Informa +
                                            e128_IgnoraErrosDuplicidade,
                                        glbDatabaseEmpresaODBC)
                End If


                If Not AuditaBaseDados_AuditaDB("GP", "TCSCCARGOS", "inCargoPolitico", "N", eTipo.Numero) Then
                    ' NOT NULL DEFAULT 0 lets SQL Server add the column to a table that already
                    ' has rows, filling each existing row with 0; tpCargo above is added as
                    ' nullable instead.
                    glbSQL = "ALTER TABLE TCSCCARGOS ADD inCargoPolitico SMALLINT NOT NULL DEFAULT 0"
                    funExecutaSQLEx(glbSQL, e512_Informa +
                                            e128_IgnoraErrosDuplicidade,
                                        glbDatabaseEmpresaODBC)
                End If
            End If
            
            Atualiza_Tabela78_79_80
            Atualiza_Tabela78

            'INCLUIR AQUI AS ROTINAS DE ALTERAÇÃO SQL E TABELAS NOVAS PARA A VERSÃO DO TCE-SC REF.TABELA 08
            If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_EntidadeExternaPagamento", " ", " ", 0) Then
                ' The table and its unique index go out as one batch in one call, so the index is
                ' attempted only on the path that creates the table. The key (cdEntidade,
                ' dtPagamento, sqPagamento) uses sqPagamento to tell apart several payments to the
                ' same entity on the same date: entity 7 on one date can hold sequences 1 and 2,
                ' but not two rows with sequence 1.
                glbSQL = "CREATE TABLE DORVOLIX_EntidadeExternaPagamento( "
                glbSQL = glbSQL & "   [ID] [int] IDENTITY(1,1) NOT NULL, "
                glbSQL = glbSQL & "   [cdEntidade] [smallint] NOT NULL, "
                glbSQL = glbSQL & "   [dtPagamento] [datetime] NOT NULL, "
                glbSQL = glbSQL & "   [sqPagamento] [smallint] NOT NULL, "
                glbSQL = glbSQL & "   [inEnviarTCE] [smallint] NOT NULL, "
                glbSQL = glbSQL & " CONSTRAINT [PK_DORVOLIX_EntidadeExternaPagamento1] PRIMARY KEY CLUSTERED ([id] Asc ) "
                glbSQL = glbSQL & " WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
                glbSQL = glbSQL & " ) ON [PRIMARY] "
                glbSQL = glbSQL & "CREATE UNIQUE NONCLUSTERED INDEX [UX_DORVOLIX_EntidadeExternaPagamento] ON [DORVOLIX_EntidadeExternaPagamento] "
                glbSQL = glbSQL & "("
                glbSQL = glbSQL & "  [cdEntidade] ASC, "
                glbSQL = glbSQL & "  [dtPagamento] ASC, "
                glbSQL = glbSQL & "  [sqPagamento] Asc "
                glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)"
                funExecutaSQLEx(glbSQL, e512_Informa +
                                        e128_IgnoraErrosDuplicidade,
                                        glbDatabaseEmpresaODBC)
            End If

            ' The helpers from here to the commit all run inside this third transaction, so a
            ' failure in any of them also rolls back the tables created inline above.
            Me.CriaEntidadeOrigemDestino()

            Me.Atualiza_Tabela78_Versao1500

            CriaTabela_DORVOLIX_DEPARA_LOCALTRABALHOxUNIDADEORCAMENTARIA
            CriaTabela_DORVOLIX_UNIDADEORCAMENTARIA
            CriaTabela_DORVOLIX_ArquivosSeq
            CriarTabelaDorvolixParametrizacaoUgNivel
            AdicionarColunaParametrizacaoUg
            CriarTabelaDorvolixParametrizacaoUg
            PopularTabelasParametrizacaoUg

            AtualizaRegistrosNatureza()
            CriarTabelaDORVOLIXTipoParecerInterno
            CriarEPolularTabelaDORVOLIXTipoAlteracaoPosse
            CriarTabelaDORVOLIXTipoAlteracaoPosseConcursoClassificacao
            CriarTabelaSituacaoEnvioTCE
            CriarTabelaTipoEventoTCE
            CriarTabelaTCSCCONC_Cargo
            CriarTabelaDORVOLIX_EscolaridadeDePara
            CriarCampoAtoLegalProrrogacaoConcursoPublico
            CriarTabelaDORVOLIXNaturezaArquivoTexto
            CriarTabelaDORVOLIX_DocumentoLegal
            CriarTabelaDORVOLIXEspecificacaoVinculoInativo
            CriarTabelaDORVOLIXEspecificacaoVinculoPensionista

            CriarTabelaDORVOLIXEscolaridade
            CriarTabelasTipoVinculo
            CriarTabelaDORVOLIXTipoOnus
            CriarTabelasTipoMovimento
            CriarTabelaTipoUnidadeGestora
            CriarTabelaDORVOLIX_Funcionario

            AjustarTabelasFENRETEC_2021

            CriarTabelaDORVOLIXEscolaridade
            CriarTabelaDORVOLIXConcursoPublico

            CriarTabelaTipoLicenca

            AtualizarTabelaNaturezaVerbas

            AjustarTabelaEntidadeOrigemDestino
            CriarCamposNotificacoesParametrizacaoTce


            AdicionarColunaAgentePublico
            CriarCampoOperacaoEventoCargo

            DadosInativosCamposDataTipo
            DadosPensionistasCamposDataTipo

            ' Codes and descriptions are passed as literals: 16 goes to the admission update, and
            ' 17 and 19 go to the desligamento update.
            AtualizaDORVOLIXTipoMovimentacaoAdmissao(16, "Nomeação em Cargo de Comissão com Vínculo")
            AtualizaDORVOLIXTipoMovimentacaoDesligamento(17, "Exoneração em Cargo Comissão com Vínculo")
            AtualizaDORVOLIXTipoMovimentacaoDesligamento(19, "Fim de Mandato Eletivo")

            ' Code 3 gets a new admission description; then code 30 is inserted as a desligamento
            ' and code 14 as a legal text type.
            UpdateTipoMovimentacaoAdmissao(3,
                "Enquadramento/Transformação de Cargo ou Emprego/ Reforma Administrativa")
            InserirDesligamentoReformaAdministrativa(30, "Reforma Administrativa")
            InserirTipoTextoJuridico(14, "Protocolo de Intenções")
            ' Commits every step since the third supBeginTrans at once.
            supCommitTrans
        Catch
            supRollback
            subTrataErro
            Throw
        End Try

        ' Fourth transaction: the mirror tables are created before their triggers, and both,
        ' together with the data corrections that follow, roll back as one unit on failure.
        supBeginTrans
        Try

            CriarTabelasEspelhamento
            CriarTriggersEspelhamento
            AtualizarDeParaLotacao

            CorrigirEventosEstatutarioIngressoPolitico
            RecarregarCargoLote()

            ScriptAjusteversao5210112014()

            ScriptAjusteversao5210112014_1()

            ' atualização de script
            scriptLimpaEventoConcusoProrrogacao()
            scriptAtualizaTabelasR13()
            CorrecaoEventosRescisaoGeradosIndevidamente()

            GeraExtincaoInativoPensionista()
            '[BUG #9159]
            ApagaRegAlteracoes5220100001()
            ' Called only when the state read at the start was False, and it is passed that same
            ' False; it runs after CriarTriggersEspelhamento within this transaction.
            If Not blnMonitoraStatusTriggerSC Then HabilitaDesabilitaTriggersSC(blnMonitoraStatusTriggerSC)
            supCommitTrans
        Catch
            supRollback
            subTrataErro
            Throw
        End Try

        ' Runs after all four commits and outside any transaction, so an exception from the
        ' initial load reaches the caller without undoing the schema changes already committed.
        Dim obj As New FenreTecCargaInicial
        obj.EfetuarCargaInicial(True, "")
End Sub

    ''' <summary>
    ''' Registers each positive cdLocal from LOTACAO that has no row yet in
    ''' DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA, with CD_UNIDADE_ORCAMENTARIA left as an empty
    ''' string. DISTINCT and NOT EXISTS make it additive and repeatable: if LOTACAO holds locals 3,
    ''' 3 and 5 and local 3 is already mapped, only one row for 5 is inserted. Existing mappings are
    ''' never changed, and locals of 0 or below are skipped.
    ''' </summary>
    Private Sub AtualizarDeParaLotacao()
    funExecutaSQLEx(
            "
INSERT INTO DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA(CD_LOCAL_TRABALHO, CD_UNIDADE_ORCAMENTARIA)
SELECT DISTINCT LOTACAO.cdLocal, ''
FROM LOTACAO
WHERE LOTACAO.cdLocal > 0
  AND NOT EXISTS(SELECT TOP 1 1 FROM DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA UO
                 WHERE UO.CD_LOCAL_TRABALHO = LOTACAO.cdLocal)
", 512, glbDatabaseEmpresaODBC)
End Sub

    ''' <summary>
    ''' Adds the TIME column only when the audit call returns 0 for it. Unlike the table checks in
    ''' AtualizaVersao, it compares with 0 instead of using Not, and it passes only e512_Informa.
    ''' </summary>
    Private Sub CriarCamposNotificacoesParametrizacaoTce()
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIX_PARAMETROS", "NOTIFICACAOPERIODO", " ", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE DORVOLIX_PARAMETROS ADD NOTIFICACAOPERIODO TIME", e512_Informa, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Runs the vínculo table helper and then its de-para helper, in that order; AtualizaVersao
    ''' calls this once, inside its third transaction.
    ''' </summary>
    Private Sub CriarTabelasTipoVinculo()
        CriarTabelaDORVOLIXTipoVinculo
    CriarTabelaDORVOLIX_Tipo_Vinculo_DePara
End Sub
End Class
