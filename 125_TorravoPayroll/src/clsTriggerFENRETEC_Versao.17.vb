' Rebuilds the SQL Server triggers that queue DORVOLIX events when rows in CARGO, DORVOLIXCargos
' or DORVOLIXTipoCargoTC change. Each trigger writes to DORVOLIX_EVENTOS and links positions
' through DORVOLIX_EVENTOCARGO, and the CARGO update trigger also groups them by legal document in
' DORVOLIX_EVENTOCARGOLOTE. Each trigger repeats its work for every unit in
' DORVOLIX_PARAMETRIZACAO_UG whose lotação belongs to an organogram with DT_INICIO_PRINCIPAL set.
' SituacaoUId 6 marks events the triggers never reuse, refresh or delete. Pending events dated
' before now are reused, pruned or left alone instead of duplicated.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Recreates the triggers that queue DORVOLIX events for positions. Each trigger is dropped when
    ''' present and then created. CREATE TRIGGER fails on an existing name and must be the first
    ''' statement of its batch, so each statement goes through its own funExecutaSQLEx call. Running
    ''' this step again leaves the same set of triggers.
    ''' </summary>
    Private Sub CriarTriggerEspelhamentoCargo()
        'Funções de trigger
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_CARGO_AI')
	DROP TRIGGER DORVOLIX_CARGO_AI", 512, glbDatabaseEmpresaODBC)

        ' DORVOLIX_CARGO_AI is only dropped and never created again, so after this step CARGO has no
        ' insert trigger from this code. DORVOLIX_CARGO_AU is dropped here so the create below does
        ' not fail.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_CARGO_AU')
	DROP TRIGGER DORVOLIX_CARGO_AU", 512, glbDatabaseEmpresaODBC)

        ' For each unit, when any legal-document field changed, the position's link is removed
        ' from the pending event of its old document. After a deactivation, the old extinction
        ' document is used instead. When that event has no positions left, its lote row and the
        ' event itself are deleted. The current document is then chosen: the extinction document
        ' with 'E' when dtDesativacao is set, otherwise 'A' when a SituacaoUId 6 event already
        ' covers this position and document, else 'I'. A NULL document type, or a position already
        ' in the pending event, queues nothing. Otherwise the position joins the pending event or
        ' a new event and lote row.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_CARGO_AU
 ON CARGO
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT * from INSERTED ) 
		return;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF NOT EXISTS(SELECT TOP 1 1
				  FROM CARGO A
					  INNER JOIN inserted INS ON INS.CdCargo = A.CdCargo
					  INNER JOIN deleted DEL ON DEL.CdCargo = A.CdCargo
				  WHERE ((INS.DtLeiCargo <> DEL.DtLeiCargo) OR 
				         (INS.DtLeiCargo IS NULL AND NOT DEL.DtLeiCargo IS NULL) OR 
						 (NOT INS.DtLeiCargo IS NULL AND DEL.DtLeiCargo IS NULL)) 
					 OR ((INS.dtDesativacao <> DEL.dtDesativacao) OR 
				         (INS.dtDesativacao IS NULL AND NOT DEL.dtDesativacao IS NULL) OR 
						 (NOT INS.dtDesativacao IS NULL AND DEL.dtDesativacao IS NULL))
                     OR (INS.TpCargo <> DEL.TpCargo)
					 OR (INS.nmCargo <> DEL.nmCargo)
                     OR (INS.nrCargaHoraria <> DEL.nrCargaHoraria)
					 OR (INS.cdTipoDocumentoLegal <> DEL.cdTipoDocumentoLegal)
					 OR (INS.nrDocumentoLegal <> DEL.nrDocumentoLegal)
					 OR ((INS.DtAnoDocumentoLegal <> DEL.DtAnoDocumentoLegal) OR 
				         (INS.DtAnoDocumentoLegal IS NULL AND NOT DEL.DtAnoDocumentoLegal IS NULL) OR 
						 (NOT INS.DtAnoDocumentoLegal IS NULL AND DEL.DtAnoDocumentoLegal IS NULL))
					 OR (INS.cdTipoDocumentoLegalExtincao <> DEL.cdTipoDocumentoLegalExtincao)
					 OR (INS.nrDocumentoLegalExtincao <> DEL.nrDocumentoLegalExtincao)
					 OR ((INS.DtAnoDocumentoLegalExtincao <> DEL.DtAnoDocumentoLegalExtincao) OR 
				         (INS.DtAnoDocumentoLegalExtincao IS NULL AND NOT DEL.DtAnoDocumentoLegalExtincao IS NULL) OR 
						 (NOT INS.DtAnoDocumentoLegalExtincao IS NULL AND DEL.DtAnoDocumentoLegalExtincao IS NULL)))
		return;

	DECLARE @Cargo AS INTEGER;
    DECLARE @EventoUId UNIQUEIDENTIFIER;
	DECLARE @dtDesativacao DATE;
	DECLARE @cdTipoDocumentoLegal AS INTEGER;
	DECLARE @DtAnoDocumentoLegal AS INTEGER;
	DECLARE @nrDocumentoLegal AS VARCHAR(20);
	DECLARE @cdTipoDocumentoLegalExtincao AS INTEGER;
	DECLARE @DtAnoDocumentoLegalExtincao AS INTEGER;
	DECLARE @nrDocumentoLegalExtincao AS VARCHAR(20);
	DECLARE @cdTipoDocumentoLegalAnt AS INTEGER;
	DECLARE @DtAnoDocumentoLegalAnt AS INTEGER;
	DECLARE @nrDocumentoLegalAnt AS VARCHAR(20);
	DECLARE @cdTipoDocumentoLegalExtincaoAnt AS INTEGER;
	DECLARE @DtAnoDocumentoLegalExtincaoAnt AS INTEGER;
	DECLARE @nrDocumentoLegalExtincaoAnt AS VARCHAR(20);
	DECLARE @dtDesativacaoAnt DATE;

	SELECT
	    @Cargo = INS.CdCargo,
		@cdTipoDocumentoLegal = ins.cdTipoDocumentoLegal,
	    @DtAnoDocumentoLegal = INS.DtAnoDocumentoLegal,
	    @nrDocumentoLegal = INS.nrDocumentoLegal,
		@cdTipoDocumentoLegalExtincao = INS.cdTipoDocumentoLegalExtincao,
		@DtAnoDocumentoLegalExtincao = INS.DtAnoDocumentoLegalExtincao,
		@nrDocumentoLegalExtincao = INS.nrDocumentoLegalExtincao,
		@dtDesativacao = INS.dtDesativacao,
		@cdTipoDocumentoLegalAnt = DEL.cdTipoDocumentoLegal,
	    @DtAnoDocumentoLegalAnt = DEL.DtAnoDocumentoLegal,
	    @nrDocumentoLegalAnt = DEL.nrDocumentoLegal,
		@cdTipoDocumentoLegalExtincaoAnt = DEL.cdTipoDocumentoLegalExtincao,
		@DtAnoDocumentoLegalExtincaoAnt = DEL.DtAnoDocumentoLegalExtincao,
		@nrDocumentoLegalExtincaoAnt = DEL.nrDocumentoLegalExtincao,
		@dtDesativacaoAnt = DEL.dtDesativacao
	FROM inserted INS
    INNER JOIN deleted DEL ON DEL.CdCargo = INS.CdCargo

	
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
        /* Se existe um evento não enviado */
		DECLARE @IdNaoEnviado     AS UNIQUEIDENTIFIER;
		DECLARE @Operacao         AS CHAR(1) = 'I'; 
		DECLARE @OperacaoLote     AS CHAR(1) = 'I'; 
		DECLARE @OkGravacao       AS CHAR(1) = 'S';

		/* Verifica dados anteriores */
		IF (@cdTipoDocumentoLegal <> @cdTipoDocumentoLegalAnt)
			OR ((@DtAnoDocumentoLegal <> @DtAnoDocumentoLegalAnt) OR 
				 (@DtAnoDocumentoLegal IS NULL AND NOT @DtAnoDocumentoLegalAnt IS NULL))
			OR (@nrDocumentoLegal <> @nrDocumentoLegalAnt)
			OR (@cdTipoDocumentoLegalExtincao <> @cdTipoDocumentoLegalExtincaoAnt)
			OR ((@DtAnoDocumentoLegalExtincao <> @DtAnoDocumentoLegalExtincaoAnt) OR 
				 (@DtAnoDocumentoLegalExtincao IS NULL AND NOT @DtAnoDocumentoLegalExtincaoAnt IS NULL))
			OR (@nrDocumentoLegalExtincao <> @nrDocumentoLegalExtincaoAnt)
		BEGIN
			IF NOT @dtDesativacaoAnt IS NULL    
			BEGIN
				SET @cdTipoDocumentoLegalAnt = @cdTipoDocumentoLegalExtincaoAnt;
				SET @DtAnoDocumentoLegalAnt = @DtAnoDocumentoLegalExtincaoAnt;
				SET @nrDocumentoLegalAnt = @nrDocumentoLegalExtincaoAnt;
			END

			DECLARE @IdAnterior AS UNIQUEIDENTIFIER;
			
			SELECT TOP 1 
				@IdAnterior = EVT.UId
			FROM DORVOLIX_EVENTOCARGOLOTE EVCL 
       			 INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVCL.EventoUId
			WHERE EVCL.cdTipoDocumentoLegal = @cdTipoDocumentoLegalAnt
			AND EVCL.DtAnoDocumentoLegal = @DtAnoDocumentoLegalAnt
			AND EVCL.nrDocumentoLegal = @nrDocumentoLegalAnt
			AND EVT.SituacaoUId <> 6 
			AND EVT.UnidadeGestora = @Ug
			AND EVT.Data < CURRENT_TIMESTAMP;


			IF (NOT @IdAnterior IS NULL)
			BEGIN
			  DELETE FROM DORVOLIX_EVENTOCARGO WHERE EventoUId = @IdAnterior AND CdCargo = @Cargo;

			  DECLARE @Qtd as INTEGER;

			  IF NOT EXISTS(SELECT DISTINCT 1
			    FROM DORVOLIX_EVENTOCARGO EVCL WHERE EventoUId = @IdAnterior)
			  BEGIN
				DELETE FROM DORVOLIX_EVENTOCARGOLOTE WHERE EventoUId = @IdAnterior;

				DELETE FROM DORVOLIX_EVENTOS WHERE UId = @IdAnterior;
			  END;
			END;
		END;

		IF NOT @dtDesativacao IS NULL    
		BEGIN
		   SET @cdTipoDocumentoLegal = @cdTipoDocumentoLegalExtincao;
		   SET @DtAnoDocumentoLegal = @DtAnoDocumentoLegalExtincao;
		   SET @nrDocumentoLegal = @nrDocumentoLegalExtincao;
		   SET @Operacao = 'E';         
		END
		ELSE
		BEGIN
			IF EXISTS (SELECT DISTINCT 1  FROM CARGO 
						INNER JOIN DORVOLIX_EVENTOCARGO EVC  ON EVC.cdCargo = CARGO.CdCargo
						INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVC.EventoUId
						WHERE EVT.SituacaoUId = 6
						AND CARGO.cdTipoDocumentoLegal = @cdTipoDocumentoLegal
						AND CARGO.DtAnoDocumentoLegal = @DtAnoDocumentoLegal
						AND CARGO.nrDocumentoLegal = @nrDocumentoLegal
						AND EVT.UnidadeGestora = @Ug
						AND CARGO.CdCargo = @Cargo)
				SET @Operacao = 'A'
		END;

		IF @cdTipoDocumentoLegal IS NULL
			SET @OkGravacao = 'N';
		
		IF @OkGravacao = 'S'
		BEGIN

			SELECT TOP 1 
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOCARGOLOTE EVCL 
       			 INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVCL.EventoUId
			WHERE EVCL.cdTipoDocumentoLegal = @cdTipoDocumentoLegal
			AND EVCL.DtAnoDocumentoLegal = @DtAnoDocumentoLegal
			AND EVCL.nrDocumentoLegal = @nrDocumentoLegal
			AND EVT.SituacaoUId <> 6 
			AND EVT.UnidadeGestora = @Ug
			AND EVT.Data < CURRENT_TIMESTAMP;
	
	        -- Verifica se o Cargo já está no Lote 
		    IF NOT @IdNaoEnviado IS NULL
			BEGIN
				IF EXISTS (SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGO EVC WHERE EVC.EventoUid = @IdNaoEnviado AND EVC.cdCargo = @Cargo)
					SET @OkGravacao = 'N';
			END
		END

		IF @OkGravacao = 'S'
		BEGIN
			-- Verifica se o Texto Jurídico já foi enviado para TCE e altera a operação para alteração 
			IF EXISTS (SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGOLOTE EVCL 
       					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVCL.EventoUId
						WHERE EVCL.cdTipoDocumentoLegal = @cdTipoDocumentoLegal
						  AND EVCL.DtAnoDocumentoLegal = @DtAnoDocumentoLegal
						  AND EVCL.nrDocumentoLegal = @nrDocumentoLegal
						  AND EVT.SituacaoUId = 6 
						  AND EVT.UnidadeGestora = @Ug
						UNION	
					 SELECT DISTINCT 1  FROM CARGO 
	                INNER JOIN DORVOLIX_EVENTOCARGO EVC  ON EVC.cdCargo = CARGO.CdCargo
                    INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVC.EventoUId
			    	  WHERE EVT.SituacaoUId = 6
						AND CARGO.cdTipoDocumentoLegal = @cdTipoDocumentoLegal
						AND CARGO.DtAnoDocumentoLegal = @DtAnoDocumentoLegal
						AND CARGO.nrDocumentoLegal = @nrDocumentoLegal
						AND EVT.UnidadeGestora = @Ug)
						SET @OperacaoLote = 'A'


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
					1,
					@Ug,
					@OperacaoLote,
					1)

				INSERT INTO DORVOLIX_EVENTOCARGOLOTE(
					EventoUId,
					cdTipoDocumentoLegal,
					DtAnoDocumentoLegal,
					nrDocumentoLegal)
				VALUES(
					@EventoUId,
					@cdTipoDocumentoLegal,
					@DtAnoDocumentoLegal,
					@nrDocumentoLegal
				) 
			END
			ELSE
			BEGIN
				SET @EventoUId = @IdNaoEnviado
			END
			INSERT INTO DORVOLIX_EVENTOCARGO (
				EventoUId,
				cdCargo,
				Operacao)
			VALUES (
				@EventoUId,
				@Cargo,
				@Operacao)
				
			/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
			DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
			SELECT TOP 1
			  @IdUltimoRegistroEnviado = EVT.UId
			from DORVOLIX_EVENTOCARGO
				INNER JOIN INSERTED ins ON ins.CdCargo = DORVOLIX_EVENTOCARGO.CdCargo
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
			WHERE EVT.JaEnviado = 1
			  AND EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @Ug
			ORDER BY EVT.Data DESC
		
			IF NOT @IdUltimoRegistroEnviado IS NULL
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP 
				WHERE UId = @IdUltimoRegistroEnviado
			END
		END
		FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
    END;

    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END
", 512, glbDatabaseEmpresaODBC)


        ' DORVOLIX_CARGO_AD is dropped before it is created again, like the update trigger above,
        ' so deleting a CARGO row keeps pruning the queued events.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_CARGO_AD')
	DROP TRIGGER DORVOLIX_CARGO_AD", 512, glbDatabaseEmpresaODBC)

        ' Only events whose SituacaoUId is not 6 are touched, so SituacaoUId 6 events and their
        ' links stay after the position is gone. For each linked event, the position's
        ' DORVOLIX_EVENTOCARGO row is removed. When no other position still points at the event,
        ' its lote row and the event are deleted too. Example: an event linking positions 10 and
        ' 20 survives the deletion of 10 with only 20 left, and deleting 20 later removes the lote
        ' row and the event. @Cargo takes its value from a single DELETED row.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_CARGO_AD
 ON CARGO
 AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	/* Exclui tudo o que não entrou no TCE */
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @Cursor AS CURSOR;
	DECLARE @Cargo AS INTEGER;

	SELECT @Cargo = DEL.CdCargo FROM DELETED DEL;

	SET @Cursor = CURSOR FOR
	SELECT
		UId
	FROM DORVOLIX_EVENTOS
	WHERE SituacaoUId <> 6
	  AND UId IN (SELECT EventoUId 
	              FROM DORVOLIX_EVENTOCARGO
	                INNER JOIN DELETED del ON del.CdCargo = DORVOLIX_EVENTOCARGO.cdCargo)

	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @IdEvento;

	WHILE @@FETCH_STATUS = 0
    BEGIN
	    DELETE FROM DORVOLIX_EVENTOCARGO WHERE EventoUId = @IdEvento AND cdCargo = @Cargo; 

		IF NOT EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGO 
			WHERE EventoUId = @IdEvento
			  AND cdCargo <> @Cargo)
		BEGIN
		    DELETE FROM DORVOLIX_EVENTOCARGOLOTE WHERE EventoUId = @IdEvento; 

			DELETE FROM DORVOLIX_EVENTOS WHERE UId = @IdEvento; 
		END

		FETCH NEXT FROM @Cursor
		INTO @IdEvento;
	END
	
	CLOSE @Cursor;
	DEALLOCATE @Cursor;
END
", 512, glbDatabaseEmpresaODBC)
        'Trigger da DORVOLIXCargos
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_Cargos_AIU')
	DROP TRIGGER DORVOLIX_Cargos_AIU", 512, glbDatabaseEmpresaODBC)

        ' A pure insert leaves deleted empty, so the change check finds no row and nothing is
        ' queued. Only updates that change tpCargo, CdEscala or tpQuadro go on. RETURN ends the
        ' whole trigger, not just the current unit, both when an unsent event exists and after
        ' refreshing a last sent event whose SituacaoUId is not 6. When no sent event exists, the
        ' situation variable stays NULL, NULL <> 6 is not true, and a new 'A' event gets one
        ' DORVOLIX_EVENTOCARGO row per inserted row.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_Cargos_AIU
 ON DORVOLIXCargos
 AFTER INSERT, UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT * from INSERTED ) 
		return;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIXCargos A
					  INNER JOIN inserted INS ON INS.CdCargo = A.CdCargo
					  INNER JOIN deleted DEL ON DEL.CdCargo = A.CdCargo
				  WHERE (INS.tpCargo <> DEL.tpCargo)
                     OR (INS.CdEscala <> DEL.CdEscala)
					 OR (INS.tpQuadro <> DEL.tpQuadro))
		return;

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
		/* Se existe uma inclusão ou alteração não enviada, não faz nada */
		IF EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_EVENTOCARGO
					INNER JOIN INSERTED ins ON ins.CdCargo = DORVOLIX_EVENTOCARGO.CdCargo
					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
				  WHERE EVT.JaEnviado = 0
				    AND EVT.UnidadeGestora = @Ug
					AND EVT.Data < CURRENT_TIMESTAMP)
			return;

		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;
		SELECT TOP 1
		  @IdUltimoRegistroEnviado = EVT.UId,
		  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
		from DORVOLIX_EVENTOCARGO
			INNER JOIN INSERTED ins ON ins.CdCargo = DORVOLIX_EVENTOCARGO.CdCargo
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
		WHERE EVT.JaEnviado = 1
		  AND EVT.UnidadeGestora = @Ug
		ORDER BY EVT.Data DESC
		
		IF @IdSituacaoUltimoRegistroEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegistroEnviado

			return;
		END

		DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId)
		VALUES(
			@EventoUId,
			1,
			@Ug,
			'A',
			1)

		INSERT INTO DORVOLIX_EVENTOCARGO(
			EventoUId,
			cdCargo)
		SELECT
			@EventoUId,
			INS.CdCargo
		FROM INSERTED INS

		FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
    END; 

    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END", 512, glbDatabaseEmpresaODBC)

        ' The DORVOLIXCargos delete trigger is dropped before it is created again, so this step
        ' can run any number of times.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_Cargos_AD')
	DROP TRIGGER DORVOLIX_Cargos_AD", 512, glbDatabaseEmpresaODBC)

        ' Mirrors DORVOLIX_Cargos_AIU but reads deleted. RETURN here also ends the whole trigger. An
        ' 'A' event is queued per unit only when the last sent event for the position has
        ' SituacaoUId 6, or when no sent event exists.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_Cargos_AD
 ON DORVOLIXCargos
 AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT * from DELETED ) 
		return;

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
		/* Se existe uma inclusão ou alteração não enviada, não faz nada */
		IF EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_EVENTOCARGO
					INNER JOIN DELETED del ON del.CdCargo = DORVOLIX_EVENTOCARGO.CdCargo
					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
				  WHERE EVT.JaEnviado = 0
				    AND EVT.UnidadeGestora = @Ug
					AND EVT.Data < CURRENT_TIMESTAMP)
			return;

		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;
		SELECT TOP 1
		  @IdUltimoRegistroEnviado = EVT.UId,
		  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
		from DORVOLIX_EVENTOCARGO
			INNER JOIN DELETED del ON del.CdCargo = DORVOLIX_EVENTOCARGO.CdCargo
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
		WHERE EVT.JaEnviado = 1
		  AND EVT.UnidadeGestora = @Ug
		ORDER BY EVT.Data DESC
		
		IF @IdSituacaoUltimoRegistroEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegistroEnviado

			return;
		END

		DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId)
		VALUES(
			@EventoUId,
			1,
			@Ug,
			'A',
			1)

		INSERT INTO DORVOLIX_EVENTOCARGO(
			EventoUId,
			cdCargo)
		SELECT
			@EventoUId,
			del.CdCargo
		FROM DELETED del

		FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
    END; 

    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END", 512, glbDatabaseEmpresaODBC)
        'Trigger da DORVOLIXTipoCargoTC
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_TipoCargoTC_AIUD')
	DROP TRIGGER DORVOLIX_TipoCargoTC_AIUD", 512, glbDatabaseEmpresaODBC)

        ' Runs on insert, update and delete of DORVOLIXTipoCargoTC. An update goes on only when
        ' cdTpCargoTC changed, while a pure insert or delete always goes on. Positions are matched
        ' by TpCargo, taken from inserted when it has rows and from deleted otherwise. The
        ' position cursor is closed but not deallocated after each unit, so it can be opened again
        ' for the next one. A position is handled only when its 'I' events outnumber its 'E'
        ' events in that unit. With 2 and 1 it gets a new 'A' event; with 1 and 1 it is skipped.
        ' An unsent event, or a refreshed last sent event whose SituacaoUId is not 6, sends it to
        ' the next position without a new event. When no sent event exists, the situation variable
        ' is NULL and NULL <> 6 is not true, so a new event is created.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_TipoCargoTC_AIUD
 ON DORVOLIXTipoCargoTC
 AFTER INSERT, UPDATE, DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF EXISTS ( SELECT * from INSERTED ) AND
	   EXISTS ( SELECT * from DELETED ) AND
	   NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIXTipoCargoTC A
					  INNER JOIN inserted INS ON INS.cdTpCargo = A.cdTpCargo
					  INNER JOIN deleted DEL ON DEL.cdTpCargo = A.cdTpCargo
				  WHERE (INS.cdTpCargoTC <> DEL.cdTpCargoTC))
		return;

	DECLARE @cursorCargos CURSOR;
	DECLARE @cdCargo INT;

	IF EXISTS ( SELECT * from INSERTED )
	BEGIN
		SET @cursorCargos = CURSOR FOR
		SELECT cdCargo 
		FROM CARGO
		  INNER JOIN INSERTED ins ON ins.cdTpCargo = CARGO.TpCargo
	END
	ELSE
	BEGIN
		SET @cursorCargos = CURSOR FOR
		SELECT cdCargo 
		FROM CARGO
		  INNER JOIN DELETED del ON del.cdTpCargo = CARGO.TpCargo
	END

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
		OPEN @cursorCargos 
		FETCH NEXT FROM @cursorCargos 
		INTO @cdCargo
	
		WHILE @@FETCH_STATUS = 0
		BEGIN
		  /* Verifica se o cargo está no TCE */
		  /* Verifica se a quantidade de inclusões é maior do que a quantidade de exclusões */
		  IF EXISTS(SELECT TOP 1 1
					FROM DORVOLIX_EVENTOCARGO A
					WHERE cdCargo = @cdCargo
					  AND (SELECT COUNT(B.UId) 
						   FROM DORVOLIX_EVENTOCARGO B
							 INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = B.EventoUId
						   WHERE B.cdCargo = A.cdCargo
						     AND EVT.UnidadeGestora = @Ug
							 AND EVT.Operacao = 'I') > (SELECT COUNT(C.UId) 
														FROM DORVOLIX_EVENTOCARGO C
														  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = C.EventoUId
														WHERE C.cdCargo = A.cdCargo
														  AND EVT.UnidadeGestora = @Ug
														  AND EVT.Operacao = 'E'))
		  BEGIN
			/* Se existe uma inclusão ou alteração não enviada, não faz nada */
			IF EXISTS(SELECT TOP 1 1
					  FROM DORVOLIX_EVENTOCARGO
						INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
					  WHERE DORVOLIX_EVENTOCARGO.cdCargo = @cdCargo
						AND EVT.JaEnviado = 0
						AND EVT.UnidadeGestora = @Ug
						AND EVT.Data < CURRENT_TIMESTAMP)
				GOTO cont;

			/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
			DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
			DECLARE @IdSituacaoUltimoRegistroEnviado INT;
			SELECT TOP 1
			  @IdUltimoRegistroEnviado = EVT.UId,
			  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
			from DORVOLIX_EVENTOCARGO
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCARGO.EventoUId
			WHERE DORVOLIX_EVENTOCARGO.cdCargo = @cdCargo
			  AND EVT.JaEnviado = 1
			  AND EVT.UnidadeGestora = @Ug
			ORDER BY EVT.Data DESC
		
			IF @IdSituacaoUltimoRegistroEnviado <> 6
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP
				WHERE UId = @IdUltimoRegistroEnviado

				GOTO cont;
			END


			DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId)
			VALUES(
				@EventoUId,
				1,
				@Ug,
				'A',
				1)

			INSERT INTO DORVOLIX_EVENTOCARGO(
				EventoUId,
				cdCargo)
			VALUES(
				@EventoUId,
				@cdCargo)
		  END
	  
		  cont:
			FETCH NEXT FROM @cursorCargos 
			INTO @cdCargo 
		END; 

		CLOSE @cursorCargos;
		
		FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
    END; 
    DEALLOCATE @cursorCargos;
    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END", 512, glbDatabaseEmpresaODBC)

    End Sub


End Class
