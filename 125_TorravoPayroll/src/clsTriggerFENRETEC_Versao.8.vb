Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' The active and inactive tables share the same columns. DataMovimentoFuncionario and
    ''' TipoMovimentoFuncionario are NOT NULL, so every mirrored movement must supply both.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoDadosFuncionaisAgentePublicoAtivo()

        ' The table is created only when this check returns 0, so rerunning the upgrade leaves an
        ' existing table and its rows untouched. Column changes made to this script will not reach
        ' databases that already have the table.
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_ATIVO", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_ATIVO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
	DataMovimentoFuncionario DATE NOT NULL,
	TipoMovimentoFuncionario INT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO_ATIVO PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_ATIVO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    Private Sub CriarTabelaEspelhamentoDadosVinculoInativo()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_INATIVO", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_INATIVO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
    DataMovimentoFuncionario DATE NOT NULL,
	TipoMovimentoFuncionario INT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO_INATIVO PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_INATIVO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    ''' <summary>
    ''' Holds only matricula and contract sequence. Unlike the active and inactive tables, it has no
    ''' movement date or movement type.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoDadosVinculoPensionista()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    Private Sub CriarTabelaEspelhamentoProrrogacaoConcursoPublico()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOCONCURSO_PRORROGACAO", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOCONCURSO_PRORROGACAO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOCONCURSO_PRORROGACAO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	IdConcConcurso INT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOCONCURSO_PRORROGACAO PRIMARY KEY (UId),
    CONSTRAINT FK_DORVOLIX_EVENTOCONCURSO_PRORROGACAO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    Private Sub CriarTabelaEspelhamentoQuadroVagas()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOQUADROVAGAS", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOQUADROVAGAS(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOQUADROVAGAS_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	Competencia DATE NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOQUADROVAGAS PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOQUADROVAGAS_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    Private Sub CriarTabelaEspelhamentoCargo()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOCARGO", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOCARGO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOCARGO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdCargo INT NOT NULL,
	Operacao CHAR(1) NOT NULL
	CONSTRAINT PK_DORVOLIX_EVENTOCARGO PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOCARGO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    Private Sub CriarTabelasEspelhamento()

        CriarTabelaCargaInicial()

        ' This must run before any mirror table below, because each of them has a foreign key to
        ' DORVOLIX_EVENTOS(UId). Deleting an event cascades to its mirror rows.
        CriarTabelaEventos()
        CriarTabelaLoteEnvio()

        ' -- dados funcionais
        '## RELACAO DE PROMOCOES POR ALTERACAO DE POSSE
        '## RELACAO DE AGENTES PUBLICOS ATIVOS
        CriarTabelaEspelhamentoAlteracaoPosse()

        ' -- concurso publico
        '## RELACAO DE CONCURSOS PUBLICOS PARA ADMISSAO DE PESSOAL
        CriarTabelaEspelhamentoConcursoPublico()

        ' -- prorrogacao concurso(s) publico(s)
        '## RELACAO DE PRORROGACOES DE CONCURSOS PUBLICOS
        CriarTabelaEspelhamentoProrrogacaoConcursoPublico()

        '-- Quadro Vagas
        CriarTabelaEspelhamentoQuadroVagas()

        '-- Cargo da entidade
        CriarTabelaEspelhamentoCargo()

        ' -- funcionario
        '## RELACAO DE AGENTES PUBLICOS
        CriarTabelaEspelhamentoFuncionario()

        ' -- vinculo do funcionario com o cargo
        '## RELACAO DE INGRESSOS EM EMPREGOS PUBLICOS
        CriarTabelaEspelhamentoIngressoEmpregoPublico()

        ' -- historico estatutario
        '## RELACAO DE MOVIMENTACOES ESTATUTARIAS
        CriarTabelaEspelhamentoEstatutario()

        '-- ## RELACAO DE MOVIMENTACOES ESTATUTARIAS COM PARECER DE CONTROLE INTERNO
        CriarTabelaEspelhamentoParecerControleInterno()

        ' -- relacao de agentes publicos ativos
        CriarTabelaEspelhamentoDadosFuncionaisAgentePublicoAtivo()

        ' -- dados funcionais histórico
        ' -- relacao de agentes publicos inativos - remunerações, subsídios e vantagens
        CriarTabelaEspelhamentoDadosVinculoInativo()

        ' --relacao de agentes publicos pensionistas - remuneracoes, subsidios e vantagens
        CriarTabelaEspelhamentoDadosVinculoPensionista()

        ' -- Verbas GP => Verbas Torravo
        CriarTabelaEspelhamentoEventoVerba()

        ' -- Tabela folha de pagamento
        CriarTabelaEspelhamentoEventoFolhaPagto()

        ' -- Tabela de espelhamento dos cargos do lote
        CriarTabelaEspelhamentoEventoCargoLote()

    End Sub

    ''' <summary>
    ''' nrDocumentoLegal is the only nullable column here. The default constraint is named
    ''' DF_DORVOLIX_EVENTOLOTECARGO_UID, not after the table, so any script that drops it must use that
    ''' name.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoEventoCargoLote()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOCARGOLOTE", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOCARGOLOTE(
	UId uniqueidentifier NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOLOTECARGO_UID DEFAULT NEWID(),
	EventoUId uniqueidentifier NOT NULL,
	cdTipoDocumentoLegal int NOT NULL,
	DtAnoDocumentoLegal int NOT NULL,
	nrDocumentoLegal varchar(20),
 CONSTRAINT PK_DORVOLIX_EVENTOCARGOLOTE PRIMARY key (UId ASC ),
 CONSTRAINT FK_DORVOLIX_EVENTOCARGOLOTE_EventouUId FOREIGN KEY(EventoUId)
REFERENCES DORVOLIX_EVENTOS (UId) ON DELETE CASCADE)
", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    ''' <summary>
    ''' Every column except the keys accepts NULL. Competencia is DATETIME here, while
    ''' DORVOLIX_EVENTOQUADROVAGAS uses DATE.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoEventoFolhaPagto()

        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFOLHAPAGTO", "", " ", 0) = 0 Then

            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFOLHAPAGTO(
UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFOLHAPAGTO_UID DEFAULT NEWID(),
EventoUId UNIQUEIDENTIFIER NOT NULL,
Competencia Datetime,
TipodeCalculoTCE integer,
TipoCalculoGP integer,
SituacaoFuncional integer,
SequenciaCalculo integer
CONSTRAINT PK_DORVOLIX_EVENTOFOLHAPAGTO PRIMARY KEY (UId),
CONSTRAINT FK_DORVOLIX_EVENTOFOLHAPAGTO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE)", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    ''' <summary>
    ''' DORVOLIX_EXCLUIREVENTO is created first. Any trigger that calls it only works if the procedure
    ''' already exists.
    ''' </summary>
    Private Sub CriarTriggersEspelhamento()

        CriarProcedureExclusaoEvento()

        CriarProcedureEventoFuncionarioInativoPensionista()

        ' -- dados funcionais
        '## RELACAO DE PROMOCOES POR ALTERACAO DE POSSE
        '## RELACAO DE AGENTES PUBLICOS ATIVOS
        CriarTriggerEspelhamentoAlteracaoPosse()

        ' -- concurso publico
        '## RELACAO DE CONCURSOS PUBLICOS PARA ADMISSAO DE PESSOAL
        CriarTriggerEspelhamentoConcursoPublico()

        ' -- prorrogacao concurso(s) publico(s)
        '## RELACAO DE PRORROGACOES DE CONCURSOS PUBLICOS
        CriarTriggerEspelhamentoProrrogacaoConcursoPublico()

        '--Cargo da entidade
        CriarTriggerEspelhamentoCargo()

        ' -- funcionario
        '## RELACAO DE AGENTES PUBLICOS
        CriarTriggerEspelhamentoFuncionario()

        ' -- Verbas
        CriarTriggerEspelhamentoVerbas()

        ' -- Tabela Escala
        CriarTriggerEspelhamentoEscala()

        ' -- lotacao do funcionario
        '## RELACAO DE LOTACAO DE AGENTES PUBLICOS POR SECRETARIA
        ' Executar primeiro para que o trigger de histórico de cargo possa setar a última lotação por data efetiva
        CriarTriggerEspelhamentoLotacao()

        ' -- reintegracao
        CriarTriggerEspelhamentoReintegracao()

        ' -- afastamento
        '## RELACAO DE AFASTAMENTOS
        CriarTriggerHistoricoAfastamento()

        ' -- cedencia
        '## RELACAO DE CEDENCIA E REQUISICAO DE AGENTES PUBLICOS
        CriarTriggerHistoricoCedencia()

        ' -- afastamento: rescisao
        '## RELACAO DE RESCISOES DOS AGENTES PUBLICOS
        CriarTriggerHistoricoRescisao()

        ' -- vinculo do funcionario com o cargo
        '## RELACAO DE INGRESSOS EM EMPREGOS PUBLICOS
        CriarTriggerMovimentoContrato()

        ' -- historico estatutario
        '## RELACAO DE MOVIMENTACOES ESTATUTARIAS
        CriarTriggerVinculoEmpregaticio()

        CriarTriggerEspelhamentoFolhaPagto()

        CriarTriggerFenreTecCargos()

    End Sub

    ''' <summary>
    ''' Unlike the tables, this procedure is dropped and recreated on every run, so its body always
    ''' matches this script. Without the drop, CREATE PROCEDURE would fail once the procedure
    ''' exists.
    ''' </summary>
    Private Sub CriarProcedureExclusaoEvento()

        ' DROP ANTES DE CADA CREATE ATÉ ATUALIZAR O BANCO
        funExecutaSQLEx("
		IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'P' AND name = 'DORVOLIX_EXCLUIREVENTO')
				DROP PROCEDURE DORVOLIX_EXCLUIREVENTO", 512, glbDatabaseEmpresaODBC)


        ' Returns without error when the event does not exist, so a repeated call for the same
        ' event does nothing.
        funExecutaSQLEx("
CREATE PROCEDURE DORVOLIX_EXCLUIREVENTO(
	@EventoUId UNIQUEIDENTIFIER)
AS
	IF NOT EXISTS(SELECT TOP 1 1 
	              FROM DORVOLIX_EVENTOS
				  WHERE UId = @EventoUId)
		RETURN;

	DECLARE @SituacaoUId AS INTEGER;
	
	SELECT
		@SituacaoUId = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOS EVT
	WHERE EVT.UId = @EventoUId;


	IF @SituacaoUId IN (6, 4) -- Processado com sucesso e esperando retorno TCE
	BEGIN
		RETURN;
	END

	DECLARE @LoteUId AS UNIQUEIDENTIFIER;
	DECLARE @cursor CURSOR;

	SET @cursor = CURSOR FOR
	SELECT 
		LOTE.LoteUId
	FROM DORVOLIX_EVENTOLOTEEVENTOS LOTE
	WHERE EventoUId = @EventoUId;

	OPEN @cursor;
	FETCH NEXT FROM @cursor 
	INTO @LoteUId;

	WHILE @@FETCH_STATUS = 0
	BEGIN
		DELETE FROM DORVOLIX_EVENTOLOTEEVENTOS
  		WHERE LoteUId = @LoteUId
		  AND EventoUId = @EventoUId

		IF NOT EXISTS(SELECT TOP 1 1 
		              FROM DORVOLIX_EVENTOLOTEEVENTOS
					  WHERE LoteUId = @LoteUId) 
		BEGIN
			DELETE FROM DORVOLIX_EVENTOLOTE
			WHERE UId = @LoteUId;
		END

		FETCH NEXT FROM @cursor 
		INTO @LoteUId;
	END;

	DELETE FROM DORVOLIX_EVENTOS 
  	WHERE UId = @EventoUId;
", 512, glbDatabaseEmpresaODBC)

    End Sub

End Class
