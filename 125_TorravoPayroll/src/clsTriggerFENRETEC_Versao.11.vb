' Installs SQL Server triggers that turn cession history changes into queued events, with each
' insert, update or delete on HISTORICOCEDENCIA, and each relevant update on
' DORVOLIX_ENTIDADE_ORIGEM_DESTINO, writing to an event queue. Each trigger first resolves the
' employee's UnidadeGestora through DORVOLIX_ObterUGFuncionario. It then writes a DORVOLIX_EVENTOS
' row paired with a DORVOLIX_EVENTOFUNCIONARIO_ATIVO row that shares its EventoUId. To withdraw an
' event, a trigger looks up a live one: same employee, contract, movement type, date and UG, not
' itself a cancellation and not yet cancelled. If SituacaoUId is 6, it adds an 'E' row pointing at
' that event; otherwise it calls DORVOLIX_EXCLUIREVENTO. The String.Format arguments must follow
' placeholder order, so each start slot receives 8 and each end slot receives 9.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

#Region "Cedencia"

    ''' <summary>
    ''' This method drops and recreates the three HISTORICOCEDENCIA triggers and the
    ''' DORVOLIX_ENTIDADE_ORIGEM_DESTINO update trigger, so running it again replaces existing
    ''' definitions instead of failing on an existing name. Each DROP is sent as its own command
    ''' because CREATE TRIGGER must be the first statement in its batch.
    ''' </summary>
    Private Sub CriarTriggerHistoricoCedencia()
        'DORVOLIX_HISTORICOCEDENCIA_AI
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICOCEDENCIA_AI')
	DROP TRIGGER DORVOLIX_HISTORICOCEDENCIA_AI", 512, glbDatabaseEmpresaODBC)

        ' The insert trigger queues a start event and, when dtFim is set, an end event. Each is a
        ' DORVOLIX_EVENTOS row with type 10, operation 'I' and situation 1, plus its link row.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HISTORICOCEDENCIA_AI
   ON  HISTORICOCEDENCIA
   AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;

    IF NOT EXISTS(SELECT TOP 1 1 FROM INSERTED)
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicioCedencia AS DATE;
	DECLARE @DataTerminoCedencia AS DATE;

	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@DataInicioCedencia = INS.dtInicio,
		@DataTerminoCedencia = INS.dtFim
	FROM INSERTED INS

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @DataCargaInicial AS DATE;
	SELECT
		@DataCargaInicial = Data
	FROM DORVOLIX_CARGAINICIAL
	WHERE UnidadeGestora = @UgFuncionario

	IF NOT @DataTerminoCedencia IS NULL AND @DataTerminoCedencia < @DataCargaInicial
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
		@DataInicioCedencia);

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
		@DataInicioCedencia,
		{0}) --Início cedência

	IF NOT @DataTerminoCedencia IS NULL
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
			@DataTerminoCedencia);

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
			@DataTerminoCedencia,
			{1}) --Término cedência
	END
END
", 8, 9), 512, glbDatabaseEmpresaODBC)

        'DORVOLIX_HISTORICOCEDENCIA_AU
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICOCEDENCIA_AU')
	DROP TRIGGER DORVOLIX_HISTORICOCEDENCIA_AU", 512, glbDatabaseEmpresaODBC)

        ' The trigger does nothing unless dtInicio, dtFim or inCedido really changed, with
        ' NULL-aware checks. If inCedido became positive, both live events are withdrawn. If
        ' inCedido became 0, fresh events are inserted and the trigger returns. If a new dtFim
        ' falls before DataCargaInicial, both events are withdrawn and the trigger returns.
        ' Otherwise each changed date finds its event by the old date. A processed event is
        ' cancelled and replaced. An unprocessed one is updated in place, with Hash cleared. If no
        ' event is found, a new one is inserted. Event dates in the past are raised to
        ' CURRENT_TIMESTAMP. The dtInicio and dtFim blocks use plain <>, so a change to or from
        ' NULL enters neither block.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HISTORICOCEDENCIA_AU
 ON HISTORICOCEDENCIA
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT TOP 1 1 from INSERTED ) 
		RETURN;

	IF NOT EXISTS(SELECT TOP 1 1
				  FROM HISTORICOCEDENCIA A
					  INNER JOIN inserted INS ON INS.UId = A.UId
					  INNER JOIN deleted DEL ON DEL.UId = A.UId
				  WHERE ((INS.dtInicio <> DEL.dtInicio) OR 
				         (INS.dtInicio IS NULL AND NOT DEL.dtInicio IS NULL) OR 
						 (NOT INS.dtInicio IS NULL AND DEL.dtInicio IS NULL)) 
					 OR ((INS.dtFim <> DEL.dtFim) OR 
				         (INS.dtFim IS NULL AND NOT DEL.dtFim IS NULL) OR 
						 (NOT INS.dtFim IS NULL AND DEL.dtFim IS NULL))
					 OR ((INS.inCedido <> DEL.inCedido) OR 
				         (INS.inCedido IS NULL AND NOT DEL.inCedido IS NULL) OR 
						 (NOT INS.inCedido IS NULL AND DEL.inCedido IS NULL)))
		RETURN;


	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	
	DECLARE @DataInicioCedenciaAtual AS DATE;
	DECLARE @DataInicioCedenciaAnterior AS DATE;
	DECLARE @DataTerminoCedenciaAtual AS DATE;
	DECLARE @DataTerminoCedenciaAnterior AS DATE;
	DECLARE @InCedidoAtual AS INTEGER;
	DECLARE @InCedidoAnterior AS INTEGER;

	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@DataInicioCedenciaAtual = INS.dtInicio,
		@DataTerminoCedenciaAtual = INS.dtFim,
		@InCedidoAtual = INS.inCedido
	FROM INSERTED INS

	SELECT
		@DataInicioCedenciaAnterior = DEL.dtInicio,
		@DataTerminoCedenciaAnterior = DEL.dtFim,
		@InCedidoAnterior = DEL.inCedido
	FROM DELETED DEL

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @DataCargaInicial AS DATE;
	SELECT
		@DataCargaInicial = Data
	FROM DORVOLIX_CARGAINICIAL
	WHERE UnidadeGestora = @UgFuncionario

	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @DataEvento AS DATETIME;

	IF @InCedidoAtual <> @InCedidoAnterior
	BEGIN
		/* Movimento de recebimento de funcionário por cedência de outra entidade,
		   neste caso se caracterizará um INGRESSO, e portanto deve ser excluído ou
		   cancelado o evento
		*/
		IF @InCedidoAtual > 0
		BEGIN
			/* Início de cedência */
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início cedência
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioCedenciaAnterior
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
						@DataInicioCedenciaAnterior,
						{1}) --Início cedência
				END
				ELSE
				BEGIN
					/* Exclui o evento */	
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;					
				END
			END

			/* Término de cedência */
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {2} -- Término cedência
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoCedenciaAnterior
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
					/* Gerar cancelamento do evento referente a data final anterior */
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
						@DataTerminoCedenciaAnterior,
						{3}) --Término cedência
				END
				ELSE
				BEGIN
					/* Exclui o evento */
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
				END
			END
		END
		/* Deve inserir o registro, pois ainda não existe pelo fato da trigger AI somente 
		   gerar eventos para 'inCedido = 0'
		*/
		ELSE IF @InCedidoAtual = 0
		BEGIN
			/* Não gera eventos anteriores a carga inicial */
			IF NOT @DataTerminoCedenciaAtual IS NULL AND @DataTerminoCedenciaAtual < @DataCargaInicial
				RETURN;

			SET @DataEvento = @DataInicioCedenciaAtual;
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
				@DataInicioCedenciaAtual,
				{4}) --Início cedência

			IF NOT @DataTerminoCedenciaAtual IS NULL
			BEGIN
				SET @DataEvento = @DataTerminoCedenciaAtual;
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
					@DataTerminoCedenciaAtual,
					{5}) --Término cedência
			END

			RETURN;
		END
	END

	IF @DataTerminoCedenciaAtual <> @DataTerminoCedenciaAnterior
	BEGIN
		/* Não gera eventos anteriores a carga inicial */
		IF @DataTerminoCedenciaAtual < @DataCargaInicial
		BEGIN
			/* Excluir ou cancelar os eventos */
			/* Início de cedência */
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {6} -- Início cedência
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioCedenciaAnterior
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
						@DataInicioCedenciaAnterior,
						{7}) --Início cedência
				END
				ELSE
				BEGIN
					/* Exclui o evento */
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;					
				END
			END

			/* Término de cedência */
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {8} -- Término cedência
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoCedenciaAnterior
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
					/* Gerar cancelamento do evento referente a data final anterior */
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
						@DataTerminoCedenciaAnterior,
						{9}) --Término cedência
				END
				ELSE
				BEGIN
					/* Exclui o evento */
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;					
				END
			END

			RETURN;
		END
	END

	IF @DataInicioCedenciaAtual <> @DataInicioCedenciaAnterior
	BEGIN
		/* Início de cedência */
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {10} -- Início cedência
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioCedenciaAnterior
			AND EVT.UnidadeGestora = @UgFuncionario
            AND EVT.UIdCancelar IS NULL
              AND EVT.Operacao <> 'E'
              AND NOT EXISTS(SELECT TOP 1 1 
                             FROM DORVOLIX_EVENTOS X
                             WHERE X.UIdCancelar = EVT.UId)

		SET @DataEvento = @DataInicioCedenciaAtual;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;

		IF NOT @IdEvento IS NULL 
		BEGIN
			/* Gerar novo evento com nova data inicial */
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
					@DataInicioCedenciaAnterior,
					{11}) --Início cedência				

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
					@DataInicioCedenciaAtual,
					{12}) --Início cedência
			END
			ELSE
			BEGIN
				/* Atualiza a data inicial do evento */
				UPDATE DORVOLIX_EVENTOS SET
					Data = @DataEvento,
					Hash = NULL
				WHERE UId = @IdEvento

				UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
					DataMovimentoFuncionario = @DataInicioCedenciaAtual
				WHERE EventoUId = @IdEvento
			END
		END
		ELSE
		BEGIN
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
				@DataInicioCedenciaAtual,
				{13}) --Início cedência
		END
	END

	IF @DataTerminoCedenciaAtual <> @DataTerminoCedenciaAnterior
	BEGIN
		/* Término de cedência */
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {14} -- Término cedência
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoCedenciaAnterior
			AND EVT.UnidadeGestora = @UgFuncionario
            AND EVT.UIdCancelar IS NULL
              AND EVT.Operacao <> 'E'
              AND NOT EXISTS(SELECT TOP 1 1 
                             FROM DORVOLIX_EVENTOS X
                             WHERE X.UIdCancelar = EVT.UId)

		SET @DataEvento = @DataTerminoCedenciaAtual;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;

		IF NOT @IdEvento IS NULL 
		BEGIN
			/* Gerar novo evento com nova data inicial */
			IF @SituacaoEvento = 6 -- Processado com Sucesso
			BEGIN
				/* Gerar cancelamento do evento referente a data final anterior */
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
					@DataTerminoCedenciaAnterior,
					{15}) --Término cedência				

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
					@DataTerminoCedenciaAtual,
					{16}) --Término cedência
			END
			ELSE
			BEGIN
				/* Atualiza a data inicial do evento */
				UPDATE DORVOLIX_EVENTOS SET
					Data = @DataEvento,
					Hash = NULL
				WHERE UId = @IdEvento

				UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
					DataMovimentoFuncionario = @DataTerminoCedenciaAtual
				WHERE EventoUId = @IdEvento
			END
		END
		ELSE
		BEGIN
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
				@DataTerminoCedenciaAtual,
				{17}) --Término cedência
		END
	END
END
", 8, 8, 9, 9, 8, 9, 8, 8, 9, 9, 8, 8, 8, 8, 9, 9, 9, 9), 512, glbDatabaseEmpresaODBC)

        'DORVOLIX_HISTORICOCEDENCIA_AD
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICOCEDENCIA_AD')
	DROP TRIGGER DORVOLIX_HISTORICOCEDENCIA_AD", 512, glbDatabaseEmpresaODBC)

        ' On delete, the start and end events matching the deleted row's dates are withdrawn. A
        ' processed event gets an 'E' cancellation carrying the deleted date, and any other event
        ' goes to DORVOLIX_EXCLUIREVENTO.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HISTORICOCEDENCIA_AD
   ON  HISTORICOCEDENCIA
   AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS(SELECT TOP 1 1 FROM DELETED)
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicioCedencia AS DATE;
	DECLARE @DataTerminoCedencia AS DATE;

	SELECT
		@MatriculaFunc = DEL.cdMatricula,
		@ContratoFunc = DEL.sqContrato,
		@DataInicioCedencia = DEL.dtInicio,
		@DataTerminoCedencia = DEL.dtFim
	FROM DELETED DEL

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @DataEvento AS DATETIME;

	/* Início de cedência */
	SET @IdEvento = NULL;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
								AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início cedência
		AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioCedencia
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
				@DataInicioCedencia,
				{1}) --Início cedência
		END
		ELSE
		BEGIN
			/* Exclui o evento */
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
		END
	END

	/* Término de cedência */
	SET @IdEvento = NULL;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
								AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {2} -- Término cedência
		AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoCedencia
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
			/* Gerar cancelamento do evento referente a data final anterior */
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
				@DataTerminoCedencia,
				{3}) --Término cedência
		END
		ELSE
		BEGIN
			/* Exclui o evento */
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
		END
	END
END
", 8, 8, 9, 9), 512, glbDatabaseEmpresaODBC)

        'DORVOLIX_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_AU
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_AU')
	DROP TRIGGER DORVOLIX_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_AU", 512, glbDatabaseEmpresaODBC)

        ' Fires only when CodigoEnte, TipoUnidadeGestora, idTipoOnus or idTipoMovimento changes,
        ' with NULL counted as a change. The cession dates come from the HISTORICOCEDENCIA row
        ' linked by UIdHistoricoCedencia, so each lookup uses dates that did not change. The
        ' trigger therefore re-sends the existing start and end events. A processed event
        ' (SituacaoUId 6) gets an 'E' cancellation plus a new 'I' event with the same movement
        ' date. Any other event gets its Data reset and its Hash cleared. If no live event
        ' matches, nothing is inserted. As elsewhere, a Data that lies in the past is replaced
        ' with CURRENT_TIMESTAMP.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_AU
   ON  DORVOLIX_ENTIDADE_ORIGEM_DESTINO
   AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	    
	IF NOT EXISTS ( SELECT TOP 1 1 from INSERTED ) 
		RETURN;

	IF NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_ENTIDADE_ORIGEM_DESTINO A
					  INNER JOIN inserted INS ON INS.UId = A.UId
					  INNER JOIN deleted DEL ON DEL.UId = A.UId
				  WHERE ((INS.CodigoEnte <> DEL.CodigoEnte) OR 
				         (INS.CodigoEnte IS NULL AND NOT DEL.CodigoEnte IS NULL) OR 
						 (NOT INS.CodigoEnte IS NULL AND DEL.CodigoEnte IS NULL)) 
					 OR ((INS.TipoUnidadeGestora <> DEL.TipoUnidadeGestora) OR 
				         (INS.TipoUnidadeGestora IS NULL AND NOT DEL.TipoUnidadeGestora IS NULL) OR 
						 (NOT INS.TipoUnidadeGestora IS NULL AND DEL.TipoUnidadeGestora IS NULL))
					 OR ((INS.idTipoOnus <> DEL.idTipoOnus) OR 
				         (INS.idTipoOnus IS NULL AND NOT DEL.idTipoOnus IS NULL) OR 
						 (NOT INS.idTipoOnus IS NULL AND DEL.idTipoOnus IS NULL))
					 OR ((INS.idTipoMovimento <> DEL.idTipoMovimento) OR 
				         (INS.idTipoMovimento IS NULL AND NOT DEL.idTipoMovimento IS NULL) OR 
						 (NOT INS.idTipoMovimento IS NULL AND DEL.idTipoMovimento IS NULL)))
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicioCedencia AS DATE;
	DECLARE @DataTerminoCedencia AS DATE;

	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@DataInicioCedencia = HC.dtInicio,
		@DataTerminoCedencia = HC.dtFim
	FROM INSERTED INS
		INNER JOIN HISTORICOCEDENCIA HC ON HC.UId = INS.UIdHistoricoCedencia
	
	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @DataEvento AS DATETIME;

	/* Início de cedência */
	SET @IdEvento = NULL;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
								AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início cedência
		AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioCedencia
		AND EVT.UnidadeGestora = @UgFuncionario
        AND EVT.UIdCancelar IS NULL
        AND EVT.Operacao <> 'E'
        AND NOT EXISTS(SELECT TOP 1 1 
                       FROM DORVOLIX_EVENTOS X
                       WHERE X.UIdCancelar = EVT.UId)

	SET @DataEvento = @DataInicioCedencia;
	/* Para que afastamentos passados sejam exibidos na data da alteração */				
	if @DataEvento < CURRENT_TIMESTAMP
		SET @DataEvento = CURRENT_TIMESTAMP;

	IF NOT @IdEvento IS NULL 
	BEGIN
		/* Gerar novo evento com nova data inicial */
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
				@DataInicioCedencia,
				{1}) --Início cedência				

			SET @EventoUId = NEWID();
			/* Inserir o novo evento */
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
				@DataInicioCedencia,
				{2}) --Início cedência
		END
		ELSE
		BEGIN
			/* Atualiza o evento */
			UPDATE DORVOLIX_EVENTOS SET
				Data = @DataEvento,
				Hash = NULL
			WHERE UId = @IdEvento

			UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
				DataMovimentoFuncionario = @DataInicioCedencia
			WHERE EventoUId = @IdEvento
		END
	END


	/* Término de cedência */
	SET @IdEvento = NULL;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
								AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {3} -- Término cedência
		AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataTerminoCedencia
		AND EVT.UnidadeGestora = @UgFuncionario
        AND EVT.UIdCancelar IS NULL
        AND EVT.Operacao <> 'E'
        AND NOT EXISTS(SELECT TOP 1 1 
                       FROM DORVOLIX_EVENTOS X
                       WHERE X.UIdCancelar = EVT.UId)

	SET @DataEvento = @DataTerminoCedencia;
	/* Para que afastamentos passados sejam exibidos na data da alteração */				
	if @DataEvento < CURRENT_TIMESTAMP
		SET @DataEvento = CURRENT_TIMESTAMP;

	IF NOT @IdEvento IS NULL 
	BEGIN
		/* Gerar novo evento com nova data inicial */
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
				@DataTerminoCedencia,
				{4}) --Término cedência				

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
				@DataTerminoCedencia,
				{5}) --Término cedência
		END
		ELSE
		BEGIN
			/* Atualiza o evento */
			UPDATE DORVOLIX_EVENTOS SET
				Data = @DataEvento,
				Hash = NULL
			WHERE UId = @IdEvento

			UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
				DataMovimentoFuncionario = @DataTerminoCedencia
			WHERE EventoUId = @IdEvento
		END
	END
END
", 8, 8, 8, 9, 9, 9), 512, glbDatabaseEmpresaODBC)

    End Sub

#End Region

End Class
