' Keeps the DORVOLIX event tables in step with employee leave history by installing AFTER INSERT,
' UPDATE and DELETE triggers on HISTORICOAFASTAMENTO. In these triggers a leave start is movement
' type 4 and a leave end is type 5. Each event is a DORVOLIX_EVENTOS row of event type 10 plus a
' DORVOLIX_EVENTOFUNCIONARIO_ATIVO row that shares its GUID. Events at situation 6 are not edited
' here: they get a new 'E' row whose UIdCancelar points at them. Other events are updated in place
' or removed through DORVOLIX_EXCLUIREVENTO. Leaves that match a cedência with cdEntidade > 0
' produce no events.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB


    ''' <summary>
    ''' Runs six statements in order through funExecutaSQLEx, each with 512 and
    ''' glbDatabaseEmpresaODBC: a drop and then a create for the insert, update and delete triggers.
    ''' Each drop comes first because CREATE TRIGGER fails when a trigger with that name already
    ''' exists, so running the method again replaces each trigger with the text below. All three
    ''' triggers call DORVOLIX_ObterUGFuncionario for the employee's unit, and the update and delete
    ''' triggers also call DORVOLIX_EXCLUIREVENTO, so those procedures must exist by the time a
    ''' trigger fires.
    ''' </summary>
    Private Sub CriarTriggerHistoricoAfastamento()
        ' The sys.objects check on type 'TR' and this name makes the drop do nothing on a database
        ' without the trigger, which leaves the name free for the create below. In that insert
        ' trigger, the cedência match compares dtFim with an equals sign, so a leave inserted
        ' without an end date is never skipped as a cedência.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HistoricoAfastamento_AI')
	DROP TRIGGER DORVOLIX_HistoricoAfastamento_AI", 512, glbDatabaseEmpresaODBC)

        ' Creates the AFTER INSERT trigger. {0} becomes 4 for the start movement and {1}
        ' becomes 5 for the end movement, matching the inline comments. Because the SQL goes
        ' through String.Format, any brace added to it must be doubled. No event is written
        ' for a leave that matches a HISTORICOCEDENCIA row with the same employee, contract
        ' and dates and cdEntidade > 0. None is written either for a leave that ended before
        ' the unit's initial-load date. When DORVOLIX_CARGAINICIAL has no row for the unit,
        ' @DataCargaInicial stays NULL, the comparison is not true, and the events are
        ' written. Otherwise a start event is always added, and an end event only when
        ' DtFimAfastamento is filled. Each event is a DORVOLIX_EVENTOS row ('I', situation 1, type
        ' 10) plus a DORVOLIX_EVENTOFUNCIONARIO_ATIVO row sharing its new GUID. Unlike in the
        ' update trigger, Data here is the leave date itself and is not moved up to the
        ' current time.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HistoricoAfastamento_AI
 ON HISTORICOAFASTAMENTO
 AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT TOP 1 1 from INSERTED ) 
		RETURN;

	/* Movimento de cedência com afastamento não deve gerar evento por esta trigger */
	IF EXISTS(SELECT TOP 1 1 
	          FROM INSERTED INS
				INNER JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = INS.CdMatricula 
                                               AND HC.SqContrato = INS.SqContrato
                                               AND HC.dtInicio = INS.DtInicioAfastamento
                                               AND HC.dtFim = INS.DtFimAfastamento
                                               AND HC.cdEntidade > 0)
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicioAfastamento AS DATE;
	DECLARE @DataTerminoAfastamento AS DATE;

	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@DataInicioAfastamento = INS.DtInicioAfastamento,
		@DataTerminoAfastamento = INS.DtFimAfastamento
	FROM INSERTED INS

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @DataCargaInicial AS DATE;
	SELECT
		@DataCargaInicial = Data
	FROM DORVOLIX_CARGAINICIAL
	WHERE UnidadeGestora = @UgFuncionario

	IF NOT @DataTerminoAfastamento IS NULL AND @DataTerminoAfastamento < @DataCargaInicial
		RETURN;

	DECLARE @EventoUId AS UNIQUEIDENTIFIER = NEWID();
	INSERT INTO DORVOLIX_EVENTOS(
		UId,
		TipoEventoUId,
		UnidadeGestora,
		Operacao,
		SituacaoUId,
		Data)
	VALUES(
		@EventoUId,
		10,
		@UgFuncionario,
		'I',
		1,
		@DataInicioAfastamento);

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
		@DataInicioAfastamento,
		{0}) --Início afastamento

	IF NOT @DataTerminoAfastamento IS NULL
	BEGIN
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
			10,
			@UgFuncionario,
			'I',
			1,
			@DataTerminoAfastamento);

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
			@DataTerminoAfastamento,
			{1}) --Término afastamento
	END
END
", 4, 5), 512, glbDatabaseEmpresaODBC)

        ' The update trigger created below returns early in three cases: INSERTED is empty, the
        ' updated row matches a cedência, or neither leave date changed. That last check compares
        ' INSERTED with DELETED by UId and counts a change to or from NULL as a change. The
        ' trigger reads one set of old and new values from those tables. Each of its event lookups
        ' takes the TOP 1 row for the same employee, contract, unit, movement type and date, and
        ' skips cancellations, operation 'E' rows and events already named in another row's
        ' UIdCancelar. A missing DORVOLIX_CARGAINICIAL row leaves the load date NULL, so the
        ' load-date test is not true.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HistoricoAfastamento_AU')
	DROP TRIGGER DORVOLIX_HistoricoAfastamento_AU", 512, glbDatabaseEmpresaODBC)

        ' Maps {0}-{2}, {8} and {9} to start movement 4, and {3}-{7} and {10} to end movement 5. A
        ' start change runs only when both dates are filled, since <> with NULL is not true, and
        ' it only replaces or moves an existing start event. Data it writes is the new date raised
        ' to CURRENT_TIMESTAMP when earlier, so a past date shows as now. A cleared end cancels or
        ' deletes the old end event, and a new end replaces or moves it. With no old end event,
        ' one is added only beside a live start event, and an end before the load date cancels or
        ' deletes that start event.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HistoricoAfastamento_AU
 ON HISTORICOAFASTAMENTO
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT TOP 1 1 from INSERTED ) 
		RETURN;

	/* Movimento de cedência com afastamento não deve gerar evento por esta trigger */
	IF EXISTS(SELECT TOP 1 1 
	          FROM INSERTED INS
				INNER JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = INS.CdMatricula 
                                               AND HC.SqContrato = INS.SqContrato
                                               AND HC.dtInicio = INS.DtInicioAfastamento
                                               AND HC.dtFim = INS.DtFimAfastamento
                                               AND HC.cdEntidade > 0)
		RETURN;

	IF NOT EXISTS(SELECT TOP 1 1
				  FROM HISTORICOAFASTAMENTO A
					  INNER JOIN inserted INS ON INS.UId = A.UId
					  INNER JOIN deleted DEL ON DEL.UId = A.UId
				  WHERE ((INS.DtInicioAfastamento <> DEL.DtInicioAfastamento) OR 
				         (INS.DtInicioAfastamento IS NULL AND NOT DEL.DtInicioAfastamento IS NULL) OR 
						 (NOT INS.DtInicioAfastamento IS NULL AND DEL.DtInicioAfastamento IS NULL)) 
					 OR ((INS.DtFimAfastamento <> DEL.DtFimAfastamento) OR 
				         (INS.DtFimAfastamento IS NULL AND NOT DEL.DtFimAfastamento IS NULL) OR 
						 (NOT INS.DtFimAfastamento IS NULL AND DEL.DtFimAfastamento IS NULL)))
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	
	DECLARE @DataInicioAfastamentoAtual AS DATE;
	DECLARE @DataInicioAfastamentoAnterior AS DATE;
	DECLARE @DataTerminoAfastamentoAtual AS DATE;
	DECLARE @DataTerminoAfastamentoAnterior AS DATE;

	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@DataInicioAfastamentoAtual = INS.DtInicioAfastamento,
		@DataTerminoAfastamentoAtual = INS.DtFimAfastamento
	FROM INSERTED INS

	SELECT
		@DataInicioAfastamentoAnterior = DEL.DtInicioAfastamento,
		@DataTerminoAfastamentoAnterior = DEL.DtFimAfastamento
	FROM DELETED DEL

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @DataCargaInicial AS DATE;
	SELECT
		@DataCargaInicial = Data
	FROM DORVOLIX_CARGAINICIAL
	WHERE UnidadeGestora = @UgFuncionario

	DECLARE @DataEvento AS DATETIME;
	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	IF @DataInicioAfastamentoAtual <> @DataInicioAfastamentoAnterior
	BEGIN
		/* Por conta da carga inicial, somente será cadastrado evento de início
		   caso o mesmo já exista, ou seja, para afastamentos anteriores à data
		   da carga inicial, somente os eventos que estavam vigentes na data existem
		*/
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
			                       AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início Afastamento
		  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioAfastamentoAnterior
		  AND EVT.UnidadeGestora = @UgFuncionario
          AND EVT.UIdCancelar IS NULL
          AND EVT.Operacao <> 'E'
          AND NOT EXISTS(SELECT TOP 1 1 
                         FROM DORVOLIX_EVENTOS X
                         WHERE X.UIdCancelar = EVT.UId) 

		IF NOT @IdEvento IS NULL 
		BEGIN
			SET @DataEvento = @DataInicioAfastamentoAtual;
			/* Para que afastamentos passados sejam exibidos na data da alteração */				
			if @DataEvento < CURRENT_TIMESTAMP
				SET @DataEvento = CURRENT_TIMESTAMP;

			IF @SituacaoEvento = 6 -- Processado com Sucesso
			BEGIN
				/* Gerar cancelamento do evento referente a data inicial anterior */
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
					10,
					@UgFuncionario,
					'E',
					1,
					@IdEvento)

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
					@DataInicioAfastamentoAnterior,
					{1}) --Início afastamento				

				SET @EventoUId = NEWID();
				/* Inserir evento com nova data */
				INSERT INTO DORVOLIX_EVENTOS(
					UId,
					TipoEventoUId,
					UnidadeGestora,
					Operacao,
					SituacaoUId,
					Data)
				VALUES(
					@EventoUId,
					10,
					@UgFuncionario,
					'I',
					1,
					@DataEvento);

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
					@DataInicioAfastamentoAtual,
					{2}) --Início afastamento
			END
			ELSE
			BEGIN
				/* Atualiza a data inicial do evento */
				UPDATE DORVOLIX_EVENTOS SET
					Data = @DataEvento,
					Hash = NULL
				WHERE UId = @IdEvento

				UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
					DataMovimentoFuncionario = @DataInicioAfastamentoAtual
				WHERE EventoUId = @IdEvento
			END
		END
	END

	IF @DataTerminoAfastamentoAtual <> @DataTerminoAfastamentoAnterior OR
	   @DataTerminoAfastamentoAnterior IS NULL AND NOT @DataTerminoAfastamentoAtual IS NULL OR
	   NOT @DataTerminoAfastamentoAnterior IS NULL AND @DataTerminoAfastamentoAtual IS NULL
	BEGIN
		SET @DataEvento = @DataTerminoAfastamentoAtual;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;

		IF @DataTerminoAfastamentoAtual IS NULL
		BEGIN
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {3} -- Término Afastamento
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoAfastamentoAnterior
			  AND EVT.UnidadeGestora = @UgFuncionario
              AND EVT.UIdCancelar IS NULL
              AND EVT.Operacao <> 'E'
              AND NOT EXISTS(SELECT TOP 1 1 
                             FROM DORVOLIX_EVENTOS X
                             WHERE X.UIdCancelar = EVT.UId)

			IF NOT @IdEvento IS NULL
			BEGIN
				IF @SituacaoEvento = 6 -- Processado com Sucesso
				BEGIN
					/* Gerar cancelamento do evento */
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
						10,
						@UgFuncionario,
						'E',
						1,
						@IdEvento)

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
						@DataTerminoAfastamentoAnterior,
						{4}) --Término afastamento
				END
				ELSE
				BEGIN
					/* Exclui */
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
				END
			END
		END
		ELSE /* Data de Término Informada */
		BEGIN
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {5} -- Término Afastamento
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoAfastamentoAnterior
			  AND EVT.UnidadeGestora = @UgFuncionario
              AND EVT.UIdCancelar IS NULL
              AND EVT.Operacao <> 'E'
              AND NOT EXISTS(SELECT TOP 1 1 
                             FROM DORVOLIX_EVENTOS X
                             WHERE X.UIdCancelar = EVT.UId)

			IF NOT @IdEvento IS NULL
			BEGIN
				IF @SituacaoEvento = 6 -- Processado com Sucesso
				BEGIN
					/* Gerar cancelamento do evento */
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
						10,
						@UgFuncionario,
						'E',
						1,
						@IdEvento)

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
						@DataTerminoAfastamentoAnterior,
						{6}) --Término afastamento

					SET @EventoUId = NEWID();
					/* Inserir evento com nova data de término */
					INSERT INTO DORVOLIX_EVENTOS(
						UId,
						TipoEventoUId,
						UnidadeGestora,
						Operacao,
						SituacaoUId,
						Data)
					VALUES(
						@EventoUId,
						10,
						@UgFuncionario,
						'I',
						1,
						@DataEvento);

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
						@DataTerminoAfastamentoAtual,
						{7}) --Término afastamento
				END
				ELSE
				BEGIN
					/* Atualiza a data inicial do evento */
					UPDATE DORVOLIX_EVENTOS SET
						Data = @DataEvento,
						Hash = NULL
					WHERE UId = @IdEvento

					UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
						DataMovimentoFuncionario = @DataTerminoAfastamentoAtual
					WHERE EventoUId = @IdEvento
				END
			END
			ELSE /* Não existia evento com data de término */
			BEGIN
				/* Por conta da carga inicial, somente será cadastrado evento de término
				   caso o evento de início de afastamento tenha sido informado
				*/

				/* Verifica se o evento de início do afastamento existe */
				SET @IdEvento = NULL;
				SELECT TOP 1 
					@IdEvento = EVT.UId,
					@SituacaoEvento = EVT.SituacaoUId
				FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
					INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
										   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
				WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {8} -- Início Afastamento
				  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioAfastamentoAtual
				  AND EVT.UnidadeGestora = @UgFuncionario
                  AND EVT.UIdCancelar IS NULL
                  AND EVT.Operacao <> 'E'
                  AND NOT EXISTS(SELECT TOP 1 1 
                                 FROM DORVOLIX_EVENTOS X
                                 WHERE X.UIdCancelar = EVT.UId)

				IF NOT @IdEvento IS NULL
				BEGIN
					IF @DataTerminoAfastamentoAtual < @DataCargaInicial
					BEGIN
						/* Cancela ou exclui o início do afastamento e não grava evento de término */
						IF @SituacaoEvento = 6 -- Processado com sucesso
						BEGIN
							/* Gerar cancelamento do evento */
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
								10,
								@UgFuncionario,
								'E',
								1,
								@IdEvento)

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
								@DataInicioAfastamentoAnterior,
								{9}) --Início do afastamento
						END
						ELSE
						BEGIN
							EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
						END
					END
					ELSE
					BEGIN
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
							10,
							@UgFuncionario,
							'I',
							1,
							@DataEvento);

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
							@DataTerminoAfastamentoAtual,
							{10}) --Término afastamento
					END
				END
			END
		END
	END	
END
", 4, 4, 4, 5, 5, 5, 5, 5, 4, 4, 5), 512, glbDatabaseEmpresaODBC)

        ' The delete trigger is dropped with the same guarded check, right before its create. Its
        ' lookups match on the removed row's own start and end dates from DELETED. So it finds
        ' only the live events that the insert or update triggers left at those dates, and an
        ' event that was already moved to other dates is not touched.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HistoricoAfastamento_AD')
	DROP TRIGGER DORVOLIX_HistoricoAfastamento_AD", 512, glbDatabaseEmpresaODBC)

        ' Creates the AFTER DELETE trigger. {0} and {1} become 4 for the start movement, and
        ' {2} and {3} become 5 for the end movement. It applies the same cedência and
        ' initial-load exits as the insert trigger, reading DELETED instead of INSERTED. The
        ' live start event is handled first, and then the live end event when the removed
        ' leave had an end date. Each is cancelled with an 'E' row if already processed
        ' (situation 6), or deleted through DORVOLIX_EXCLUIREVENTO otherwise. When no live event
        ' is found, that step is skipped without error.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HistoricoAfastamento_AD
 ON HISTORICOAFASTAMENTO
 AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT TOP 1 1 from DELETED ) 
		RETURN;

	/* Movimento de cedência com afastamento não deve gerar evento por esta trigger */
	IF EXISTS(SELECT TOP 1 1 
	          FROM DELETED DEL
				INNER JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = DEL.CdMatricula 
                                               AND HC.SqContrato = DEL.SqContrato
                                               AND HC.dtInicio = DEL.DtInicioAfastamento
                                               AND HC.dtFim = DEL.DtFimAfastamento
                                               AND HC.cdEntidade > 0)
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicioAfastamento AS DATE;
	DECLARE @DataTerminoAfastamento AS DATE;

	SELECT
		@MatriculaFunc = DEL.cdMatricula,
		@ContratoFunc = DEL.sqContrato,
		@DataInicioAfastamento = DEL.DtInicioAfastamento,
		@DataTerminoAfastamento = DEL.DtFimAfastamento
	FROM DELETED DEL

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @DataCargaInicial AS DATE;
	SELECT
		@DataCargaInicial = Data
	FROM DORVOLIX_CARGAINICIAL
	WHERE UnidadeGestora = @UgFuncionario

	IF NOT @DataTerminoAfastamento IS NULL AND @DataTerminoAfastamento < @DataCargaInicial
		RETURN;

	/* Início do Afastamento */
	DECLARE @IdEvento UNIQUEIDENTIFIER = NULL;
	DECLARE @SituacaoEvento AS INTEGER;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
			                    AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início Afastamento
	  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioAfastamento
	  AND EVT.UnidadeGestora = @UgFuncionario
      AND EVT.UIdCancelar IS NULL
      AND EVT.Operacao <> 'E'
      AND NOT EXISTS(SELECT TOP 1 1 
                     FROM DORVOLIX_EVENTOS X
                     WHERE X.UIdCancelar = EVT.UId)

	DECLARE @EventoUId UNIQUEIDENTIFIER;
	IF NOT @IdEvento IS NULL 
	BEGIN
		IF @SituacaoEvento = 6 -- Processado com Sucesso
		BEGIN
			/* Gerar cancelamento do evento referente a data inicial */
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
				10,
				@UgFuncionario,
				'E',
				1,
				@IdEvento)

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
				@DataInicioAfastamento,
				{1}) --Início afastamento				
		END
		ELSE
		BEGIN
			/* Exclui */
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
		END
	END

	/* Término afastamento */
	IF NOT @DataTerminoAfastamento IS NULL
	BEGIN
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {2} -- Término Afastamento
		  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoAfastamento
		  AND EVT.UnidadeGestora = @UgFuncionario
          AND EVT.UIdCancelar IS NULL
          AND EVT.Operacao <> 'E'
          AND NOT EXISTS(SELECT TOP 1 1 
                         FROM DORVOLIX_EVENTOS X
                         WHERE X.UIdCancelar = EVT.UId)

		IF NOT @IdEvento IS NULL 
		BEGIN
			IF @SituacaoEvento = 6 -- Processado com Sucesso
			BEGIN
				/* Gerar cancelamento do evento referente a data final */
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
					10,
					@UgFuncionario,
					'E',
					1,
					@IdEvento)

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
					@DataTerminoAfastamento,
					{3}) --Término afastamento				
			END
			ELSE
			BEGIN
				/* Exclui */
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
			END
		END
	END
END
", 4, 4, 5, 5), 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
