Imports GP.SQL

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    'Cria as trigger's do TCE para Concurso Público
    Private Sub CriarTriggerEspelhamentoConcursoPublico()
        'Trigger: DORVOLIX_CONC_CONCURSO_BD
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_CONC_CONCURSO_BD')
	DROP TRIGGER DORVOLIX_CONC_CONCURSO_BD", 512, glbDatabaseEmpresaODBC)

        ' The delete trigger works in two phases per event family: contest and prorrogação events
        ' matched by IdConcConcurso, and alteração de posse events matched by CONC_CLASSIFICACAO
        ' rows with the same type and year. Phase one removes the events that are not at status 6.
        ' Phase two then queues cancellations for the status 6 ones. For example, a status 6 event
        ' X with Operacao 'I' and no row pointing at it gets a new event with Operacao 'E',
        ' SituacaoUId 1 and UIdCancelar set to X, plus a matching link row. A later firing finds X
        ' referenced through UIdCancelar and skips it, and the new rows are excluded because their
        ' Operacao is 'E'.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_CONC_CONCURSO_BD
 ON CONC_CONCURSO
 FOR DELETE
AS 
BEGIN
	SET NOCOUNT ON;
	
	DECLARE @IdConcurso AS INT;
	DECLARE @cdTipoConcurso AS SMALLINT;
	DECLARE @cdNroAno AS FLOAT;
	
	SELECT 
		@IdConcurso = DEL.ID,
		@cdTipoConcurso = DEL.cdTipoConcurso,
		@cdNroAno = DEL.cdNroAno
	FROM DELETED DEL

	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @Cursor AS CURSOR;	

	/* Exclui informações pendentes de envio */
	/* DORVOLIX_EVENTOCONCURSO */
	SET @Cursor = CURSOR FOR
	SELECT
		UId
	FROM DORVOLIX_EVENTOS
	WHERE (SituacaoUId <> 6)
	  AND UId IN (SELECT EventoUId FROM DORVOLIX_EVENTOCONCURSO
	              WHERE DORVOLIX_EVENTOCONCURSO.IdConcConcurso = @IdConcurso)

	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @IdEvento;

	WHILE @@FETCH_STATUS = 0
    BEGIN
		EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;

		FETCH NEXT FROM @Cursor
		INTO @IdEvento;
	END;
	CLOSE @Cursor;

	/* DORVOLIX_CONC_CONCURSO_PRORROGACAO */
	SET @Cursor = CURSOR FOR
	SELECT
		UId
	FROM DORVOLIX_EVENTOS
	WHERE (SituacaoUId <> 6)
	  AND UId IN (SELECT EventoUId FROM DORVOLIX_EVENTOCONCURSO_PRORROGACAO
	              WHERE DORVOLIX_EVENTOCONCURSO_PRORROGACAO.IdConcConcurso = @IdConcurso)

	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @IdEvento;

	WHILE @@FETCH_STATUS = 0
    BEGIN
		EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;

		FETCH NEXT FROM @Cursor
		INTO @IdEvento;
	END;
	CLOSE @Cursor;
	
	/* DORVOLIX_ALTERACAOPOSSE */
	SET @Cursor = CURSOR FOR
	SELECT
		UId
	FROM DORVOLIX_EVENTOS
	WHERE (SituacaoUId <> 6)
	  AND UId IN (SELECT EventoUId FROM DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE
	              WHERE DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId IN (SELECT ID 
							                                                 FROM CONC_CLASSIFICACAO
							                                                 WHERE cdTipoConcurso = @cdTipoConcurso
							                                                   AND cdNroAno = @cdNroAno))
	
	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @IdEvento;

	WHILE @@FETCH_STATUS = 0
    BEGIN
		EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;

		FETCH NEXT FROM @Cursor
		INTO @IdEvento;
	END;
	CLOSE @Cursor;

	DECLARE @EventoUId UNIQUEIDENTIFIER;
	DECLARE @EventoCancelarUId UNIQUEIDENTIFIER;
	
	/* Cria os registros de pedido de cancelamento para o TCE */
	/* DORVOLIX_EVENTOALTERACAOPOSSE */
	DECLARE @DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId AS INT;
    DECLARE @UG AS VARCHAR(5);
	
	SET @Cursor = CURSOR FOR
	SELECT
		A.UId,
        A.UnidadeGestora,
		B.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId
	FROM DORVOLIX_EVENTOS A
		INNER JOIN DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE B ON B.EventoUId = A.UId
	WHERE Operacao <> 'E'
	  AND SituacaoUId = 6
	  AND B.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId IN (SELECT ID 
							  FROM CONC_CLASSIFICACAO
							  WHERE cdTipoConcurso = @cdTipoConcurso
							    AND cdNroAno = @cdNroAno)
      AND Not Exists(SELECT TOP 1 1 
                     FROM DORVOLIX_EVENTOS X
                     WHERE X.UIdCancelar = A.UId)
	
	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @EventoCancelarUId, @UG, @DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId

	WHILE @@FETCH_STATUS = 0
    BEGIN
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
			5,
            @UG,
			'E',
			1,
			@EventoCancelarUId)

		INSERT INTO DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE(
			EventoUId,
			DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId)
		VALUES(
			@EventoUId,
			@DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId)

		FETCH NEXT FROM @Cursor
		INTO @EventoCancelarUId, @UG, @DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId
	END
	CLOSE @Cursor;

	/* DORVOLIX_EVENTOCONCURSO_PRORROGACAO */
	SET @Cursor = CURSOR FOR
	SELECT
		A.UId,
        A.UnidadeGestora
	FROM DORVOLIX_EVENTOS A
		INNER JOIN DORVOLIX_EVENTOCONCURSO_PRORROGACAO B ON B.EventoUId = A.UId
	WHERE Operacao <> 'E'
	  AND SituacaoUId = 6      
	  AND B.IdConcConcurso = @IdConcurso
      AND Not Exists(SELECT TOP 1 1 
                     FROM DORVOLIX_EVENTOS X
                     WHERE X.UIdCancelar = A.UId)

	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @EventoCancelarUId, @UG

	WHILE @@FETCH_STATUS = 0
    BEGIN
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
			4,
            @UG,
			'E',
			1,
			@EventoCancelarUId)

		INSERT INTO DORVOLIX_EVENTOCONCURSO_PRORROGACAO(
			EventoUId,
			IdConcConcurso)
		VALUES(
			@EventoUId,
			@IdConcurso)

		FETCH NEXT FROM @Cursor
		INTO @EventoCancelarUId, @UG
	END
	CLOSE @Cursor;

	/* DORVOLIX_EVENTOCONCURSO */
	SET @Cursor = CURSOR FOR
	SELECT
		A.UId,
        A.UnidadeGestora
	FROM DORVOLIX_EVENTOS A
		INNER JOIN DORVOLIX_EVENTOCONCURSO B ON B.EventoUId = A.UId
	WHERE Operacao <> 'E'
	  AND SituacaoUId = 6      
	  AND B.IdConcConcurso = @IdConcurso
      AND Not Exists(SELECT TOP 1 1 
                     FROM DORVOLIX_EVENTOS X
                     WHERE X.UIdCancelar = A.UId)


	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @EventoCancelarUId, @UG

	WHILE @@FETCH_STATUS = 0
    BEGIN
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
			3,
            @UG,
			'E',
			1,
			@EventoCancelarUId)

		INSERT INTO DORVOLIX_EVENTOCONCURSO(
			EventoUId,
			IdConcConcurso)
		VALUES(
			@EventoUId,
			@IdConcurso)

		FETCH NEXT FROM @Cursor
		INTO @EventoCancelarUId, @UG
	END
	CLOSE @Cursor;

	DEALLOCATE @Cursor;
END", 512, glbDatabaseEmpresaODBC)
        '---------------------------------------------------------------------------------------


        'Trigger: DORVOLIX_ConcursoPublico_AIU
        '---------------------------------------------------------------------------------------
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_ConcursoPublico_AIU')
	DROP TRIGGER DORVOLIX_ConcursoPublico_AIU", 512, glbDatabaseEmpresaODBC)
        '---------------------------------------------------------------------------------------
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_ConcursoPublico_AIU
 ON DORVOLIX_ConcursoPublico
 AFTER INSERT, UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT * from INSERTED ) 
		return;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF EXISTS(select TOP 1 1 from deleted) AND 
	   NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_ConcursoPublico A
					  INNER JOIN inserted INS ON INS.IdConcursoPublico = A.IdConcursoPublico
					  INNER JOIN deleted DEL ON DEL.IdConcursoPublico = A.IdConcursoPublico
				  WHERE (INS.ProntoParaEnvioAoTce <> DEL.ProntoParaEnvioAoTce))
		return;

	DECLARE @prontoEnvio AS BIT
	SELECT TOP 1
		@prontoEnvio = ProntoParaEnvioAoTce
	FROM inserted INS

	DECLARE @IdConcurso AS INT;
	DECLARE @cdTipoConcurso AS SMALLINT;
	DECLARE @cdNroAno AS FLOAT;
	
	SELECT 
		@IdConcurso = INS.IdConcursoPublico,
		@cdTipoConcurso = B.cdTipoConcurso,
		@cdNroAno = B.cdNroAno
	FROM INSERTED INS
		INNER JOIN CONC_Concurso B ON B.ID = INS.IdConcursoPublico

	DECLARE @cursorUgs CURSOR;
	DECLARE @Ug VARCHAR(5);
	SET @cursorUgs = CURSOR FOR
	SELECT DISTINCT
		PUG.CD_UNIDADE_GESTORA
	FROM LOTACAO LOT
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
		INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
	WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL


	OPEN @cursorUgs 
    FETCH NEXT FROM @cursorUgs 
    INTO @Ug

	WHILE @@FETCH_STATUS = 0
    BEGIN
		DECLARE @IdNaoEnviado UNIQUEIDENTIFIER;
		SELECT TOP 1
			@IdNaoEnviado = EVT.UId
		FROM DORVOLIX_EVENTOCONCURSO EVTC
		  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVTC.EventoUId
		  INNER JOIN INSERTED ins ON ins.IdConcursoPublico = EVTC.IdConcConcurso
		WHERE EVTC.IdConcConcurso = @IdConcurso
		  AND EVT.Operacao <> 'E'
		  AND EVT.SituacaoUId <> 6
		  AND EVT.UnidadeGestora = @Ug
		  AND EVT.Data < CURRENT_TIMESTAMP
					
		DECLARE @EventoUId UNIQUEIDENTIFIER;
		if @prontoEnvio = 1
		BEGIN
			IF @IdNaoEnviado IS NULL
			BEGIN
		    
				SET @EventoUId = NEWID();
				INSERT INTO DORVOLIX_EVENTOS(
					UId,
					TipoEventoUId,
					UnidadeGestora,
					Operacao,
					SituacaoUId)
				VALUES(
					@EventoUId,
					3,
					@Ug,
					'I',
					1)

				INSERT INTO DORVOLIX_EVENTOCONCURSO(
					EventoUId,
					IdConcConcurso)
				SELECT
					@EventoUId,
					INS.IdConcursoPublico
				FROM INSERTED INS
			END
		END
		ELSE
		BEGIN			
			/* Verifica se existe uma inclusão ou alteração não enviada */

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				DECLARE @cursorLotes CURSOR;
				DECLARE @LoteUId UNIQUEIDENTIFIER;
				SET @cursorLotes = CURSOR FOR
				SELECT
					LOT.LoteUId
				FROM DORVOLIX_EVENTOLOTEEVENTOS LOT
				WHERE LOT.EventoUId = @IdNaoEnviado

				OPEN @cursorLotes 
				FETCH NEXT FROM @cursorLotes 
				INTO @LoteUId

				WHILE @@FETCH_STATUS = 0
				BEGIN
					DELETE FROM DORVOLIX_EVENTOLOTEEVENTOS
					WHERE LoteUId = @LoteUId
					
					DELETE FROM DORVOLIX_EVENTOLOTE
					WHERE UId = @LoteUId

					FETCH NEXT FROM @cursorLotes
					INTO @LoteUId
				END
				
				CLOSE @cursorLotes
				DEALLOCATE @cursorLotes

				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado;
			END
			ELSE
			BEGIN
				DECLARE @cursor CURSOR;
				DECLARE @EventoCancelarUId UNIQUEIDENTIFIER;
	
			/* Cria os registros de pedido de cancelamento para o TCE */
			/* DORVOLIX_EVENTOALTERACAOPOSSE */
				DECLARE @DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId AS INT;
	
				SET @cursor = CURSOR FOR
				SELECT
					A.UId,
					B.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId
				FROM DORVOLIX_EVENTOS A
					INNER JOIN DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE B ON B.EventoUId = A.UId
				WHERE Operacao <> 'E'
				  AND SituacaoUId = 6
				  AND A.UnidadeGestora = @Ug
				  AND B.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId IN (SELECT ID 
																		  FROM CONC_CLASSIFICACAO
																		  WHERE cdTipoConcurso = @cdTipoConcurso
																			AND cdNroAno = @cdNroAno)
				  AND Not Exists(SELECT TOP 1 1 
								 FROM DORVOLIX_EVENTOS X
								 WHERE X.UIdCancelar = A.UId)
	
				OPEN @cursor
				FETCH NEXT FROM @cursor
				INTO @EventoCancelarUId, @DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId

				WHILE @@FETCH_STATUS = 0
				BEGIN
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
						5,
						@Ug,
						'E',
						1,
						@EventoCancelarUId)

					INSERT INTO DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE(
						EventoUId,
						DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId)
					VALUES(
						@EventoUId,
						@DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId)

					FETCH NEXT FROM @cursor
					INTO @EventoCancelarUId, @DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId
				END
				CLOSE @cursor;

			/* DORVOLIX_EVENTOCONCURSO_PRORROGACAO */
				SET @cursor = CURSOR FOR
				SELECT
					A.UId
				FROM DORVOLIX_EVENTOS A
					INNER JOIN DORVOLIX_EVENTOCONCURSO_PRORROGACAO B ON B.EventoUId = A.UId
				WHERE Operacao <> 'E'
				AND SituacaoUId = 6
				AND A.UnidadeGestora = @Ug
				AND B.IdConcConcurso = @IdConcurso
				AND Not Exists(SELECT TOP 1 1 
								 FROM DORVOLIX_EVENTOS X
								 WHERE X.UIdCancelar = A.UId)

				OPEN @cursor
				FETCH NEXT FROM @cursor
				INTO @EventoCancelarUId

				WHILE @@FETCH_STATUS = 0
				BEGIN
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
						4,
						@Ug,
						'E',
						1,
						@EventoCancelarUId)

					INSERT INTO DORVOLIX_EVENTOCONCURSO_PRORROGACAO(
						EventoUId,
						IdConcConcurso)
					VALUES(
						@EventoUId,
						@IdConcurso)

					FETCH NEXT FROM @cursor
					INTO @EventoCancelarUId
				END
				CLOSE @cursor;

			/* DORVOLIX_EVENTOCONCURSO */
				SET @cursor = CURSOR FOR
				SELECT
					A.UId
				FROM DORVOLIX_EVENTOS A
					INNER JOIN DORVOLIX_EVENTOCONCURSO B ON B.EventoUId = A.UId
				WHERE Operacao <> 'E'
				  AND SituacaoUId = 6
				  AND A.UnidadeGestora = @Ug
				AND B.IdConcConcurso = @IdConcurso
				AND Not Exists(SELECT TOP 1 1 
								 FROM DORVOLIX_EVENTOS X
								 WHERE X.UIdCancelar = A.UId)
								 
				OPEN @cursor
				FETCH NEXT FROM @cursor
				INTO @EventoCancelarUId

				WHILE @@FETCH_STATUS = 0
				BEGIN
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
						3,
						@Ug,
						'E',
						1,
						@EventoCancelarUId)

					INSERT INTO DORVOLIX_EVENTOCONCURSO(
						EventoUId,
						IdConcConcurso)
					VALUES(
						@EventoUId,
						@IdConcurso)

					FETCH NEXT FROM @cursor
					INTO @EventoCancelarUId
				END
				CLOSE @cursor;

				DEALLOCATE @cursor;
			END
		END

        FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
	END;

    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END", 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
