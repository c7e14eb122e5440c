' Installs, in the company database reached through modComum.glbDatabaseEmpresaODBC, the SQL
' Server triggers that turn inserts, updates and deletes on MOVIMENTOFUNCAO into queued
' DORVOLIX_EVENTOS rows with TipoEventoUId 10. Each trigger walks its affected rows with a cursor
' and gets the unit for each matrícula and contract from DORVOLIX_ObterUGFuncionario. The update
' and delete triggers find an existing event by matrícula, contract, movement code, movement date
' and unit, and accept it only if it is not a cancellation, is not marked 'E', and has not been
' cancelled. That lookup is repeated in each script, so a change to it must be made in all of
' them.
Option Strict Off
Option Explicit On

Imports GP.Dados
Imports VB = Microsoft.VisualBasic

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB
    ''' <summary>
    ''' Drops and recreates the three MOVIMENTOFUNCAO triggers, so running it again replaces them
    ''' rather than failing on existing names. Each DROP runs as its own call because CREATE TRIGGER
    ''' must be the first statement in its batch. The bodies pass through String.Format, so any
    ''' literal brace added to the SQL must be written doubled ({{ or }}), or formatting throws.
    ''' Every event row is paired with a DORVOLIX_EVENTOFUNCIONARIO_ATIVO row carrying the same
    ''' EventoUId. That row holds the employee, the contract and the movement date, so later lookups
    ''' depend on both rows existing.
    ''' </summary>
    Private Sub CriarTriggerMovimentoContrato()

        'Criar trigger de Insert Movimento de Contrato
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_MOVIMENTOFUNCAO_AI')
	DROP TRIGGER DORVOLIX_MOVIMENTOFUNCAO_AI ",
        eConn.None, modComum.glbDatabaseEmpresaODBC)

        ' The after-insert trigger queues events only for appointment rows (inSubstitui = 0). Rows
        ' whose cdSituacaoContrato has no SITUACAOCONTRATO entry drop out of the join and produce
        ' nothing. A row whose end date lies before the unit's initial load date
        ' (DORVOLIX_CARGAINICIAL) is skipped entirely. Otherwise the row gets a start event, plus an
        ' end event when DtFim is set. Both are queued with Operacao 'I' and SituacaoUId 1. {0}
        ' becomes 6 and {1} becomes 7. The update and delete triggers look events up by these same
        ' codes, so the three argument lists must stay consistent.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_MOVIMENTOFUNCAO_AI
   ON MOVIMENTOFUNCAO
   AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS(SELECT TOP 1 1 FROM INSERTED)
		RETURN;

	DECLARE @DataCargaInicial AS DATE;		
	DECLARE @UgFuncionario AS VARCHAR(5);
	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicio AS DATE;
	DECLARE @DataFim AS DATE;

	DECLARE @curMovimentos CURSOR;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;

	SET @curMovimentos = CURSOR FOR
	SELECT 
		INS.cdMatricula, 
		INS.sqContrato,
		INS.DtInicio,
		INS.DtFim
	FROM INSERTED INS
		INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = INS.cdSituacaoContrato
	WHERE SC.inSubstitui = 0 -- Somente movimento de nomeação
		
	OPEN @curMovimentos;  
	FETCH NEXT FROM @curMovimentos 
	INTO @MatriculaFunc, @ContratoFunc, @DataInicio, @DataFim;

	WHILE @@FETCH_STATUS = 0  
	BEGIN
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

		SELECT
			@DataCargaInicial = Data
		FROM DORVOLIX_CARGAINICIAL
		WHERE UnidadeGestora = @UgFuncionario

		IF NOT @DataFim IS NULL AND @DataFim < @DataCargaInicial
			GOTO Proximo;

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
			@DataInicio);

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
			@DataInicio,
			{0}) --Início movimento de contrato

		IF NOT @DataFim IS NULL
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
				@DataFim);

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
				@DataFim,
				{1}) --Término movimento de contrato
		END

Proximo:
		FETCH NEXT FROM @curMovimentos 
		INTO @MatriculaFunc, @ContratoFunc, @DataInicio, @DataFim;
	END
END
", 6, 7), eConn.None, modComum.glbDatabaseEmpresaODBC)

        'Criar trigger de Update Movimento de Contrato
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_MOVIMENTOFUNCAO_AU')
	DROP TRIGGER DORVOLIX_MOVIMENTOFUNCAO_AU ",
       eConn.None, modComum.glbDatabaseEmpresaODBC)

        ' The update trigger returns at once unless DtInicio, DtFim, cdSituacaoContrato, cdLocal,
        ' CdFuncao or cdFuncaoCargo changed, with NULLs compared explicitly. A row whose new end
        ' date precedes the load date, or that is now a substitution, has its events at the old
        ' dates withdrawn, as on delete. Otherwise each event at the old date is moved. If its
        ' SituacaoUId is 6, a cancellation and a new 'I' event are queued. If not, the event is
        ' updated in place and its Hash is cleared. Past dates become now, so DtInicio 2020-01-10
        ' gives Data = now while DataMovimentoFuncionario keeps 2020-01-10. {0},{1},{4}-{7} are 6,
        ' and {2},{3},{8}-{11} are 7.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_MOVIMENTOFUNCAO_AU
   ON MOVIMENTOFUNCAO
   AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS(SELECT TOP 1 1 FROM INSERTED)
		RETURN;

	IF NOT EXISTS(SELECT TOP 1 1
				  FROM INSERTED INS
					  INNER JOIN DELETED DEL ON DEL.UId = INS.UId
				  WHERE ((INS.DtInicio <> DEL.DtInicio) OR 
				         (INS.DtInicio IS NULL AND NOT DEL.DtInicio IS NULL) OR 
						 (NOT INS.DtInicio IS NULL AND DEL.DtInicio IS NULL)) 
					 OR ((INS.DtFim <> DEL.DtFim) OR 
				         (INS.DtFim IS NULL AND NOT DEL.DtFim IS NULL) OR 
						 (NOT INS.DtFim IS NULL AND DEL.DtFim IS NULL))
					 OR ((INS.cdSituacaoContrato <> DEL.cdSituacaoContrato) OR 
				         (INS.cdSituacaoContrato IS NULL AND NOT DEL.cdSituacaoContrato IS NULL) OR 
						 (NOT INS.cdSituacaoContrato IS NULL AND DEL.cdSituacaoContrato IS NULL))
					 OR ((INS.cdLocal <> DEL.cdLocal) OR 
				         (INS.cdLocal IS NULL AND NOT DEL.cdLocal IS NULL) OR 
						 (NOT INS.cdLocal IS NULL AND DEL.cdLocal IS NULL))
					 OR ((INS.CdFuncao <> DEL.CdFuncao) OR 
				         (INS.CdFuncao IS NULL AND NOT DEL.CdFuncao IS NULL) OR 
						 (NOT INS.CdFuncao IS NULL AND DEL.CdFuncao IS NULL))
					 OR ((INS.cdFuncaoCargo <> DEL.cdFuncaoCargo) OR 
				         (INS.cdFuncaoCargo IS NULL AND NOT DEL.cdFuncaoCargo IS NULL) OR 
						 (NOT INS.cdFuncaoCargo IS NULL AND DEL.cdFuncaoCargo IS NULL)))
		RETURN;

	DECLARE @DataCargaInicial AS DATE;		
	DECLARE @UgFuncionario AS VARCHAR(5);
	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataInicioAtual AS DATE;
	DECLARE @DataInicioAnterior AS DATE;
	DECLARE @DataFimAtual AS DATE;
	DECLARE @DataFimAnterior AS DATE;
	DECLARE @SituacaoContratoAtualSubstituicao AS INTEGER;
	DECLARE @SituacaoContratoAnteriorSubstituicao AS INTEGER;
	DECLARE @MovimentoFuncaoUId AS UNIQUEIDENTIFIER;

	DECLARE @curMovimentos CURSOR;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @DataEvento AS DATETIME;

	SET @curMovimentos = CURSOR FOR
	SELECT 
		INS.UId,
		INS.cdMatricula, 
		INS.sqContrato,
		INS.DtInicio,
		INS.DtFim,
		SC.inSubstitui
	FROM INSERTED INS
		INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = INS.cdSituacaoContrato
		
	OPEN @curMovimentos;  
	FETCH NEXT FROM @curMovimentos 
	INTO @MovimentoFuncaoUId, @MatriculaFunc, @ContratoFunc, @DataInicioAtual, @DataFimAtual, @SituacaoContratoAtualSubstituicao;

	WHILE @@FETCH_STATUS = 0  
	BEGIN
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

		SELECT
			@DataCargaInicial = Data
		FROM DORVOLIX_CARGAINICIAL
		WHERE UnidadeGestora = @UgFuncionario

		SELECT 
			@DataInicioAnterior = DEL.DtInicio,
			@DataFimAnterior = DEL.DtFim,
			@SituacaoContratoAnteriorSubstituicao = SC.inSubstitui
		FROM DELETED DEL
			INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = DEL.cdSituacaoContrato
		WHERE DEL.UId = @MovimentoFuncaoUId;

		/* Cancela ou exclui os eventos */
		IF (NOT @DataFimAtual IS NULL AND @DataFimAtual < @DataCargaInicial) OR
		   (@SituacaoContratoAtualSubstituicao <> 0) -- Movimento de substituição e não de cargo
		BEGIN
			/* Início do movimento de contrato */
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início movimento de contrato
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioAnterior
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
						@DataInicioAnterior,
						{1}) --Início movimento					
				END
				ELSE
				BEGIN
					/* Exclui o evento */
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
				END
			END

			/* Término do movimento de contrato */
			SET @IdEvento = NULL;
			SELECT TOP 1 
				@IdEvento = EVT.UId,
				@SituacaoEvento = EVT.SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									   AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {2} -- Término movimento de contrato
			  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataFimAnterior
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
						@DataFimAnterior,
						{3}) --Término movimento					
				END
				ELSE
				BEGIN
					/* Exclui o evento */
					EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;					
				END
			END

			GOTO Proximo;
		END

		/* Alteração do movimento de início */
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {4} -- Início movimento de contrato
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicioAnterior
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.UIdCancelar IS NULL
			AND EVT.Operacao <> 'E'
			AND NOT EXISTS(SELECT TOP 1 1 
							FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId)

		SET @DataEvento = @DataInicioAtual;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;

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
					@DataInicioAnterior,
					{5}) --Início movimento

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
					@DataInicioAtual,
					{6}) --Início movimento
			END
			ELSE
			BEGIN
				/* Atualiza o evento */
				UPDATE DORVOLIX_EVENTOS SET
					Data = @DataEvento,
					Hash = NULL
				WHERE UId = @IdEvento

				UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
					DataMovimentoFuncionario = @DataInicioAtual
				WHERE EventoUId = @IdEvento
			END
		END
		ELSE
		BEGIN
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
				@DataInicioAtual,
				{7}) --Início movimento
		END

		/* Alteração do movimento de término */
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {8} -- Término movimento de contrato
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataFimAnterior
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.UIdCancelar IS NULL
			AND EVT.Operacao <> 'E'
			AND NOT EXISTS(SELECT TOP 1 1 
							FROM DORVOLIX_EVENTOS X
							WHERE X.UIdCancelar = EVT.UId)

		SET @DataEvento = @DataFimAtual;
		/* Para que afastamentos passados sejam exibidos na data da alteração */				
		if @DataEvento < CURRENT_TIMESTAMP
			SET @DataEvento = CURRENT_TIMESTAMP;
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
					@DataFimAnterior,
					{9}) --Término movimento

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
					@DataFimAtual,
					{10}) --Término movimento
			END
			ELSE
			BEGIN
				/* Atualiza o evento */
				UPDATE DORVOLIX_EVENTOS SET
					Data = @DataEvento,
					Hash = NULL
				WHERE UId = @IdEvento

				UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
					DataMovimentoFuncionario = @DataFimAtual
				WHERE EventoUId = @IdEvento
			END
		END
		ELSE
		BEGIN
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
				@DataFimAtual,
				{11}) --Término movimento
		END

Proximo:
		FETCH NEXT FROM @curMovimentos 
		INTO @MovimentoFuncaoUId, @MatriculaFunc, @ContratoFunc, @DataInicioAtual, @DataFimAtual, @SituacaoContratoAtualSubstituicao;
	END
END
", 6, 6, 7,
      7, 6,
      6, 6,
      6, 7,
      7, 7,
      7), eConn.None, modComum.glbDatabaseEmpresaODBC)


        'Criar trigger de Delete Movimento de Contrato
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_MOVIMENTOFUNCAO_AD')
	DROP TRIGGER DORVOLIX_MOVIMENTOFUNCAO_AD ",
         eConn.None, modComum.glbDatabaseEmpresaODBC)

        ' The after-delete trigger withdraws the live start and end events of every deleted row.
        ' Unlike the other two triggers, it does not join SITUACAOCONTRATO or read the initial
        ' load date, so substitution rows are processed too. Events already reported (SituacaoUId
        ' 6) get a queued cancellation, and others are removed through DORVOLIX_EXCLUIREVENTO. {0},{1}
        ' are 6 (start) and {2},{3} are 7 (end).
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_MOVIMENTOFUNCAO_AD
   ON MOVIMENTOFUNCAO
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
	DECLARE @DataInicio AS DATE;
	DECLARE @DataFim AS DATE;

	DECLARE @curMovimentos CURSOR;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @DataEvento AS DATETIME;

	SET @curMovimentos = CURSOR FOR
	SELECT 
		DEL.cdMatricula, 
		DEL.sqContrato,
		DEL.DtInicio,
		DEL.DtFim
	FROM DELETED DEL
		
	OPEN @curMovimentos;  
	FETCH NEXT FROM @curMovimentos 
	INTO @MatriculaFunc, @ContratoFunc, @DataInicio, @DataFim;

	WHILE @@FETCH_STATUS = 0  
	BEGIN
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;		

		/* Cancela ou exclui os eventos */
		/* Início do movimento de contrato */
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Início movimento de contrato
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataInicio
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
					@DataInicio,
					{1}) --Início movimento					
			END
			ELSE
			BEGIN
				/* Exclui o evento */
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;				
			END
		END

		/* Término do movimento de contrato */
		SET @IdEvento = NULL;
		SELECT TOP 1 
			@IdEvento = EVT.UId,
			@SituacaoEvento = EVT.SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
									AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {2} -- Término movimento de contrato
			AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.DataMovimentoFuncionario = @DataFim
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
					@DataFim,
					{3}) --Término movimento					
			END
			ELSE
			BEGIN
				/* Exclui o evento */
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;				
			END
		END

		FETCH NEXT FROM @curMovimentos 
		INTO @MatriculaFunc, @ContratoFunc, @DataInicio, @DataFim;
	END
END
", 6, 6, 7,
     7), eConn.None, modComum.glbDatabaseEmpresaODBC)
    End Sub
End Class
