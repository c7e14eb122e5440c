' Builds the T-SQL for three HISTORICORESCISAO triggers with String.Format, filling the numbered
' placeholders with EventosFENRETEC values cast by CInt. Each batch runs through
' modRotinasComExcessao.funExecutaSQLEx on the company ODBC database. The triggers turn
' termination rows into queued records: a header in DORVOLIX_EVENTOS created with SituacaoUId 1,
' plus a detail row keyed by cdMatricula and sqContrato. The update and delete triggers find the
' live event by management unit and movement type, among events that no other event cancels. An
' event already at SituacaoUId 6 is never edited in place; instead it gets an 'E' event whose
' UIdCancelar names it.
Imports GP.Comum

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' This method drops and recreates the insert, update and delete triggers on HISTORICORESCISAO.
    ''' Each drop must run before its create because CREATE TRIGGER fails when the name already
    ''' exists; this ordering lets the method be run again. All three triggers map
    ''' inSituacaoFuncional 2 to event type 11 (inactive), 3 to 12 (pensioner) and anything else to
    ''' 10 (active). Each type keeps its details in its own DORVOLIX_EVENTOFUNCIONARIO table. The
    ''' mapping must stay identical in all three triggers, or update and delete will search a
    ''' different table from the one insert wrote to.
    ''' </summary>
    Private Sub CriarTriggerHistoricoRescisao()
        ' Insert
        Call modRotinasComExcessao.funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICORESCISAO_AI')
	DROP TRIGGER DORVOLIX_HISTORICORESCISAO_AI ",
            DBExecutarSQLOpcoes.dbSQLPadrao, modComum.glbDatabaseEmpresaODBC)

        ' Insert trigger body: a cursor over INSERTED joined to FUNCIONARIO writes one 'I' header
        ' and one detail row for each inserted termination, so a row with no matching FUNCIONARIO
        ' record produces nothing. A termination dated before @DataInicio makes the trigger return
        ' before the cursor opens. The header's Data is raised to CURRENT_TIMESTAMP when the
        ' termination lies in the past, while DataMovimentoFuncionario keeps the real termination
        ' date. For example, a termination dated the first of a month and recorded ten days later
        ' gets Data equal to the moment of the insert. Placeholders {0} and {1} take Extincao for
        ' the inactive and pensioner tables, and {2} takes Rescisao for the active table.
        Call modRotinasComExcessao.funExecutaSQLEx(
               String.Format("
CREATE TRIGGER DORVOLIX_HISTORICORESCISAO_AI
   ON HISTORICORESCISAO
   AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS(SELECT TOP 1 1 FROM INSERTED)
		RETURN;			
	
	DECLARE @UgFuncionario AS VARCHAR(5);
	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataRescisao AS DATETIME;
	DECLARE @curRescisoes CURSOR;
	DECLARE @DataEvento AS DATETIME;
	DECLARE @DataInicio AS DATETIME = '2021-09-01';
	DECLARE @TipoEvento AS INTEGER;

	SELECT 
	   @DataRescisao = INS.DtRescisao 
	FROM INSERTED INS;

	IF @DataRescisao < @DataInicio
	  RETURN;

	SET @curRescisoes = CURSOR FOR
	SELECT 
		INS.cdMatricula, 
		INS.sqContrato, 
		INS.DtRescisao, 
		CASE FUN.inSituacaoFuncional WHEN 2 THEN 11
		                             WHEN 3 THEN 12
									 ELSE 10
		END
	FROM INSERTED INS
	INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = INS.CdMatricula AND FUN.SqContrato = INS.SqContrato;

	OPEN @curRescisoes;  
	FETCH NEXT FROM @curRescisoes 
	INTO @MatriculaFunc, @ContratoFunc, @DataRescisao, @TipoEvento;

	WHILE @@FETCH_STATUS = 0  
	BEGIN
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

		SET @DataEvento = @DataRescisao;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;

		SET @EventoUId = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId,
			Data)
		VALUES(
			@EventoUId,
			@TipoEvento,
			@UgFuncionario,
			'I',
			1,
			@DataEvento);

		IF @TipoEvento = 11
		BEGIN
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				@DataRescisao,
				{0}) --Extincao
		END
		ELSE IF @TipoEvento = 12
		BEGIN
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				@DataRescisao,
				{1}) --Extincao
		END
		ELSE
		BEGIN
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				@DataRescisao,
				{2}) --Rescisão
		END

		FETCH NEXT FROM @curRescisoes 
		INTO @MatriculaFunc, @ContratoFunc, @DataRescisao, @TipoEvento;
	END
END
",
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Rescisao)),
           DBExecutarSQLOpcoes.dbSQLPadrao, modComum.glbDatabaseEmpresaODBC)

        ' Update
        Call modRotinasComExcessao.funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICORESCISAO_AU')
	DROP TRIGGER DORVOLIX_HISTORICORESCISAO_AU",
    DBExecutarSQLOpcoes.dbSQLPadrao, modComum.glbDatabaseEmpresaODBC)

        ' Update trigger body: it reacts when DtRescisao changes, including a change to or from
        ' NULL. For inSituacaoFuncional 1 it also reacts when the code that
        ' DORVOLIX_Tipo_Movimento_Desligamento_DePara maps from CdDesligamento changes. For active
        ' staff the live event is matched on the previous termination date. For the other types it
        ' is matched without a date, and the trigger returns if the date is unchanged. A processed
        ' event (6) gets a cancellation carrying the old date plus a new 'I' event with the new
        ' date. Any other found event is edited in place and its Hash cleared. Placeholders {0} to
        ' {8} take Rescisao for the active table and Extincao otherwise.
        Call modRotinasComExcessao.funExecutaSQLEx(
               String.Format("
CREATE TRIGGER DORVOLIX_HISTORICORESCISAO_AU
   ON HISTORICORESCISAO
   AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS(SELECT TOP 1 1 FROM INSERTED)
		RETURN;			

	DECLARE @DataRescisaoAtual AS DATETIME;
	DECLARE @DataInicio AS DATETIME = '2021-09-01';

	SELECT 
	   @DataRescisaoAtual = INS.DtRescisao 
	FROM INSERTED INS;

	IF @DataRescisaoAtual < @DataInicio
	  RETURN;
	
	DECLARE @UgFuncionario AS VARCHAR(5);
	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;

	DECLARE @DataRescisaoAnterior AS DATETIME;
	DECLARE @MotivoRescisaoTceAtual AS DATETIME;
	DECLARE @MotivoRescisaoTceAnterior AS DATETIME;

	DECLARE @DataEvento AS DATETIME;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @TipoEvento AS INTEGER;

	SELECT 
		@MatriculaFunc = INS.cdMatricula, 
		@ContratoFunc = INS.sqContrato, 
		@DataRescisaoAtual = INS.DtRescisao,
		@DataRescisaoAnterior = DEL.DtRescisao,
		@TipoEvento = CASE FUN.inSituacaoFuncional WHEN 2 THEN 11
												   WHEN 3 THEN 12
												   ELSE 10
		END
	FROM INSERTED INS 
		INNER JOIN DELETED DEL ON DEL.UId = INS.UId
		INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = INS.CdMatricula AND FUN.SqContrato = INS.SqContrato
		LEFT JOIN DORVOLIX_Tipo_Movimento_Desligamento_DePara DPINS ON DPINS.CdTipoDesligamentoGP = INS.CdDesligamento
		LEFT JOIN DORVOLIX_Tipo_Movimento_Desligamento_DePara DPDEL ON DPDEL.CdTipoDesligamentoGP = DEL.CdDesligamento
	WHERE ((INS.DtRescisao <> DEL.DtRescisao) OR 
	  	   (INS.DtRescisao IS NULL AND NOT DEL.DtRescisao IS NULL) OR 
		   (NOT INS.DtRescisao IS NULL AND DEL.DtRescisao IS NULL)) 
	   OR (FUN.inSituacaoFuncional = 1  AND ((DPINS.CdTipoDesligamentoDORVOLIX <> DPDEL.CdTipoDesligamentoDORVOLIX) OR 
		   (DPINS.CdTipoDesligamentoDORVOLIX IS NULL AND NOT DPDEL.CdTipoDesligamentoDORVOLIX IS NULL) OR 
		   (NOT DPINS.CdTipoDesligamentoDORVOLIX IS NULL AND DPDEL.CdTipoDesligamentoDORVOLIX IS NULL)))
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	SET @IdEvento = NULL;

	IF @TipoEvento = 10 -- Ativo
	BEGIN
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Rescisão
				AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataRescisaoAnterior
				AND EVT.UnidadeGestora = @UgFuncionario
				AND EVT.UIdCancelar IS NULL
				AND EVT.Operacao <> 'E'
				AND NOT EXISTS(SELECT TOP 1 1 
								FROM DORVOLIX_EVENTOS X
								WHERE X.UIdCancelar = EVT.UId) 
	END
	ELSE
	BEGIN
	  IF (@DataRescisaoAtual <> @DataRescisaoAnterior) OR 
	     (@DataRescisaoAtual IS NULL AND NOT @DataRescisaoAnterior IS NULL) OR 
		  (NOT @DataRescisaoAtual IS NULL AND @DataRescisaoAnterior IS NULL) 
	  BEGIN
		IF @TipoEvento = 11 -- Inativo
		BEGIN
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.cdMatricula
								AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_INATIVO.TipoMovimentoFuncionario = {1} -- Extinção
		      AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.UIdCancelar IS NULL
		      AND EVT.Operacao <> 'E'
		      AND NOT EXISTS(SELECT TOP 1 1 
				   		FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId) 
		END
		ELSE
		BEGIN -- Pensionista
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.cdMatricula
								AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.TipoMovimentoFuncionario = {2} -- Extinção
		      AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.UIdCancelar IS NULL
		      AND EVT.Operacao <> 'E'
		      AND NOT EXISTS(SELECT TOP 1 1 
				   		FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId) 

		END
	  END
	  ELSE
	    RETURN;
	END

	IF NOT @IdEvento IS NULL
	BEGIN
		SET @DataEvento = @DataRescisaoAtual;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;

		IF @SituacaoEvento = 6 /* Processado com sucesso */
		BEGIN
			/* Gera o evento de cancelamento */
			SET @EventoUId = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				UIdCancelar)
			VALUES(
				@EventoUId,
				@TipoEvento,
				@UgFuncionario,
				'E',
				1,
				@IdEvento)

			IF @TipoEvento = 10 -- Ativo
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAnterior,
					{3}) --Rescisão
			END
			ELSE IF @TipoEvento = 11 -- Inativo
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAnterior,
					{4}) --Extinção
			END
			ELSE
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAnterior,
					{5}) --Extinção
			END

			SET @EventoUId = NEWID();
			/* Inserir novo evento */
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
			VALUES(
				@EventoUId,
				@TipoEvento,
				@UgFuncionario,
				'I',
				1,
				@DataEvento);

			IF @TipoEvento = 10 -- Ativo
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAtual,
					{6}) --Rescisão
			END
			ELSE IF @TipoEvento = 11 -- Inativo
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAtual,
					{7}) --Extinção
			END
			ELSE
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAtual,
					{8}) --Extinção
			END
		END
		ELSE
		BEGIN
				/* Atualiza o evento */
			UPDATE DORVOLIX_EVENTOS SET
				Data = @DataEvento,
				Hash = NULL
			WHERE UId = @IdEvento

			IF @TipoEvento = 10 -- Ativo
			BEGIN
				UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
					DataMovimentoFuncionario = @DataRescisaoAtual
				WHERE EventoUId = @IdEvento
			END
			ELSE IF @TipoEvento = 11 -- Inativo
			BEGIN
				UPDATE DORVOLIX_EVENTOFUNCIONARIO_INATIVO SET
					DataMovimentoFuncionario = @DataRescisaoAtual
				WHERE EventoUId = @IdEvento
			END
			ELSE
			BEGIN
				UPDATE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA SET
					DataMovimentoFuncionario = @DataRescisaoAtual
				WHERE EventoUId = @IdEvento
			END
		END

	END
END
",
CInt(EventosFENRETEC.Rescisao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Rescisao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Rescisao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Extincao)),
           DBExecutarSQLOpcoes.dbSQLPadrao, modComum.glbDatabaseEmpresaODBC)

        ' Delete
        Call modRotinasComExcessao.funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICORESCISAO_AD')
	DROP TRIGGER DORVOLIX_HISTORICORESCISAO_AD",
    DBExecutarSQLOpcoes.dbSQLPadrao, modComum.glbDatabaseEmpresaODBC)

        ' The delete trigger uses the deleted row's date and the employee's management unit to
        ' find the live event for the termination. If that event was processed successfully
        ' (SituacaoUId 6), it cannot be removed, so a cancellation event 'E' is added with
        ' UIdCancelar pointing to it and the deleted termination date. Otherwise
        ' DORVOLIX_EXCLUIREVENTO removes it. The event type comes from the employee's status at delete
        ' time. The search therefore only looks in the detail table for that status, and an event
        ' written under a different status is not found. Placeholders {0} to {5} take Rescisao for
        ' the active table and Extincao for the other two.
        Call modRotinasComExcessao.funExecutaSQLEx(
               String.Format("
CREATE TRIGGER DORVOLIX_HISTORICORESCISAO_AD
   ON HISTORICORESCISAO
   AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS(SELECT TOP 1 1 FROM DELETED)
		RETURN;			
	
	DECLARE @UgFuncionario AS VARCHAR(5);
	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;

	DECLARE @DataRescisaoAtual AS DATETIME;

	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @TipoEvento AS INTEGER;

	SELECT 
		@MatriculaFunc = DEL.cdMatricula, 
		@ContratoFunc = DEL.sqContrato, 
		@DataRescisaoAtual = DEL.DtRescisao,
		@TipoEvento = CASE FUN.inSituacaoFuncional WHEN 2 THEN 11
												   WHEN 3 THEN 12
												   ELSE 10
		END
	FROM DELETED DEL
	INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DEL.CdMatricula AND FUN.SqContrato = DEL.SqContrato

	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	SET @IdEvento = NULL;
	IF @TipoEvento = 10 -- Ativo
	BEGIN
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
								  AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Rescisão
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataRescisaoAtual
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.UIdCancelar IS NULL
			AND EVT.Operacao <> 'E'
			AND NOT EXISTS(SELECT TOP 1 1 
							FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId) 
	END
	ELSE IF @TipoEvento = 11 -- Inativo
	BEGIN
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO
			INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.cdMatricula
								  AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_INATIVO.TipoMovimentoFuncionario = {1} -- Rescisão
			AND DORVOLIX_EVENTOFUNCIONARIO_INATIVO.DataMovimentoFuncionario = @DataRescisaoAtual
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.UIdCancelar IS NULL
			AND EVT.Operacao <> 'E'
			AND NOT EXISTS(SELECT TOP 1 1 
							FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId) 
	END
	ELSE IF @TipoEvento = 12 -- PENSIONISTA
	BEGIN
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
			INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.cdMatricula
								  AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.TipoMovimentoFuncionario = {2} -- Rescisão
			AND DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.DataMovimentoFuncionario = @DataRescisaoAtual
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.UIdCancelar IS NULL
			AND EVT.Operacao <> 'E'
			AND NOT EXISTS(SELECT TOP 1 1 
							FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId) 
	END

	IF NOT @IdEvento IS NULL
	BEGIN			
		IF @SituacaoEvento = 6 /* Processado com sucesso */
		BEGIN
			/* Gera o evento de cancelamento */
			SET @EventoUId = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				UIdCancelar)
			VALUES(
				@EventoUId,
				@TipoEvento,
				@UgFuncionario,
				'E',
				1,
				@IdEvento)

			IF @TipoEvento = 10 -- Ativo
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAtual,
					{3}) --Rescisão
			END
			ELSE IF @TipoEvento = 11 -- Inativo
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAtual,
					{4}) --Extinção
			END
			ELSE
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
					EventoUId,
					cdMatricula,
					sqContrato,
					DataMovimentoFuncionario,
					TipoMovimentoFuncionario)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc,
					@DataRescisaoAtual,
					{5}) --Extinção
			END

		END
		ELSE
		BEGIN
			/* Exclui o evento */
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;				
		END
	END
END
",
CInt(EventosFENRETEC.Rescisao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Rescisao),
CInt(EventosFENRETEC.Extincao),
CInt(EventosFENRETEC.Extincao)),
           DBExecutarSQLOpcoes.dbSQLPadrao, modComum.glbDatabaseEmpresaODBC)
    End Sub
End Class
