' Rebuilds SQL Server triggers on the company database reached through glbDatabaseEmpresaODBC,
' sending every drop and every create as its own funExecutaSQLEx call. The VERBA and
' DORVOLIX_VERBA triggers add DORVOLIX_EVENTOS rows in situation 1 with type 13. They add one row
' per management unit from the join of LOTACAO, DORVOLIX_PARAMETRIZACAO_UG and ORGANOGRAMA, and
' link each to pay item codes in DORVOLIX_EVENTOVERBA. The MOVIMENTOATOLEGALTABELA triggers add no
' events and only reset the newest already sent event of a pay item. Situation 6 marks an event as
' sent, and most checks split events on it.
Imports GP.Comum
Imports GP.Dominio

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Rebuilds the triggers that queue reportable changes as rows in DORVOLIX_EVENTOS, with
    ''' DORVOLIX_EVENTOVERBA linking each event to a pay item code. Each trigger is dropped before it is
    ''' created because CREATE TRIGGER fails when the name already exists, so the method can run
    ''' again on an upgraded database.
    ''' </summary>
    Private Sub CriarTriggerEspelhamentoVerbas()

        ' Each drop and each create goes in a separate call because SQL Server requires CREATE
        ' TRIGGER to be the first statement of its batch. The IF EXISTS test against sys.objects
        ' with type 'TR' lets the drop pass on a database where the trigger was never created.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_VERBAGP_AU')
	DROP TRIGGER DORVOLIX_VERBAGP_AU",
            512, glbDatabaseEmpresaODBC)

        ' Update trigger on VERBA. It reads the code and the old and new category and description
        ' into scalars, so one code drives the rest, and it returns when the category stays 'F'.
        ' For each unit it deletes the newest pending, non-'E', uncancelled event for the code,
        ' then looks for the newest such event in situation 6. A move into 'F' queues 'E' with
        ' UIdCancelar set to that sent event. Any other change queues 'I' only when no event was
        ' sent. For example, 'A' to 'F' with sent event X gives 'E' cancelling X, and 'A' to 'B'
        ' with X gives nothing. A NULL old category takes the ELSE branch.
        modRotinasComExcessao.funExecutaSQLEx(
            "
CREATE TRIGGER DORVOLIX_VERBAGP_AU
 ON VERBA
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT * from INSERTED ) 
		return;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF NOT EXISTS(SELECT TOP 1 1
				  FROM VERBA A
					  INNER JOIN inserted INS ON INS.CdVerba = A.CdVerba
					  INNER JOIN deleted DEL ON DEL.CdVerba = A.CdVerba
				  WHERE ((INS.DsVerba <> DEL.DsVerba) OR 
				         (INS.DsVerba IS NULL AND NOT DEL.DsVerba IS NULL) OR 
						 (NOT INS.DsVerba IS NULL AND DEL.DsVerba IS NULL)) OR
						((INS.TpCategoria <> DEL.TpCategoria) OR 
				         (INS.TpCategoria IS NULL AND NOT DEL.TpCategoria IS NULL) OR 
						 (NOT INS.TpCategoria IS NULL AND DEL.TpCategoria IS NULL)) AND
						 ((INS.cdVerba < 1000 OR INS.cdVerba > 3000) OR INS.CdVerba in (1005, 1006)))
		return;
    
	Declare @CategoriaAtual as varchar(1);
	Declare @CategoriaAnterior as varchar(1);
	Declare @OperacaoVerba as varchar(1) = '';
	Declare @dsVerbaAtual as varchar(50) = '';
	Declare @dsVerbaAnterior as varchar(50) = '';
	DECLARE @cursorUgs CURSOR;
	DECLARE @Ug VARCHAR(5);
	DECLARE @cursor CURSOR;
    DECLARE @EventoUId     UNIQUEIDENTIFIER;
    DECLARE @EventoNovo    UNIQUEIDENTIFIER;
    DECLARE @EventoEnviado UNIQUEIDENTIFIER;
	DECLARE @CdVerba INTEGER;
	DECLARE @dtEvento DATE;
	DECLARE @dtPadrao DATE = '2021-09-01';

	SELECT @CategoriaAtual    = INS.TpCategoria,
	       @CategoriaAnterior = DEL.TpCategoria,
		   @dsVerbaAtual      = INS.DsVerba,
		   @dsVerbaAnterior   = DEL.DsVerba,
		   @CdVerba           = INS.CdVerba
	FROM INSERTED INS
	INNER JOIN DELETED DEL ON INS.CdVerba = DEL.CdVerba

	IF @CategoriaAnterior = 'F' and @CategoriaAtual = 'F' 
	  RETURN;

	SELECT @dtEvento = MIN(FIN.DTCOMPETENCIA) 
	FROM FICHAFINANCEIRA FIN
	WHERE FIN.cdVerba = @CdVerba;

	IF (@dtEvento IS NULL) OR  (@dtEvento < @dtPadrao)
		SET @dtEvento = @dtPadrao
	
	SET @cursorUgs = CURSOR FOR
	SELECT DISTINCT
		PUG.CD_UNIDADE_GESTORA
	FROM LOTACAO LOT
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
		INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
	WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL

	OPEN @cursorUgs 
	FETCH NEXT FROM @cursorUgs 
	INTO @Ug;

	WHILE @@FETCH_STATUS = 0
	BEGIN	 
		SELECT
			@EventoUId = A.UId
		FROM DORVOLIX_EVENTOS A
			INNER JOIN DORVOLIX_EVENTOVERBA B ON B.EventoUId = A.UId
			INNER JOIN INSERTED INS ON INS.CdVerba = B.CdVerba
		WHERE Operacao <> 'E'
		AND A.UnidadeGestora = @Ug
		AND B.cdVerba = @CdVerba
		AND A.SituacaoUId <> 6
		AND Not Exists(SELECT TOP 1 1 
						FROM DORVOLIX_EVENTOS X
						 WHERE X.UIdCancelar = A.UId)
		ORDER BY A.Data DESC;

        --- Elimina o evento não enviado incodicionalmente, por causa da Categoria ser igual a Formula e para simplicar o tratamento   
		IF NOT @EventoUId IS NULL 
		BEGIN
			DELETE FROM DORVOLIX_EVENTOVERBA WHERE EventoUid = @EventoUid;

			EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUid = @EventoUid;
		END

		SELECT
			@EventoEnviado = A.UId
		FROM DORVOLIX_EVENTOS A
			INNER JOIN DORVOLIX_EVENTOVERBA B ON B.EventoUId = A.UId
			INNER JOIN INSERTED INS ON INS.CdVerba = B.CdVerba
		WHERE Operacao <> 'E'
		AND A.UnidadeGestora = @Ug
		AND B.cdVerba = @CdVerba
		AND A.SituacaoUId = 6
		AND Not Exists(SELECT TOP 1 1 
						FROM DORVOLIX_EVENTOS X
						 WHERE X.UIdCancelar = A.UId)
		ORDER BY A.Data DESC;

		SET @OperacaoVerba = 'N';
		IF @CategoriaAnterior <> 'F' and @CategoriaAtual = 'F' 
		BEGIN
			IF NOT @EventoEnviado IS NULL 
				SET @OperacaoVerba = 'E'
		END
		ELSE
		BEGIN
			IF @EventoEnviado IS NULL 
				SET @OperacaoVerba = 'I';
        END;

		IF @OperacaoVerba <> 'N'
		BEGIN
			SET @EventoNovo = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				data,
				TipoEventoUId,
				Operacao,
				UnidadeGestora,
				SituacaoUId,
				UIdCancelar)
			VALUES(
				@EventoNovo,
				@dtEvento,
				13,
				@OperacaoVerba,
				@UG,
				1,
				CASE WHEN @OperacaoVerba = 'E' THEN
				@EventoEnviado
				ELSE NULL END
				)

				INSERT INTO DORVOLIX_EVENTOVERBA(
					EventoUId,
					cdVerba)
				VALUES(
					@EventoNovo,
					@CdVerba);
		END

		FETCH NEXT FROM @cursorUgs 
		INTO @Ug;
	END;
	
	CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END",
            512, glbDatabaseEmpresaODBC)

        ' Drops the VERBA insert trigger before it is recreated. In that trigger the DECLARE of
        ' @EventoUId with NEWID() sits inside the cursor loop, and T-SQL runs such an initializer
        ' on every pass, so each unit gets its own event id. With several inserted rows, only one
        ' qualifying code is assigned to @CdVerba.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_VERBAGP_AI')
	DROP TRIGGER DORVOLIX_VERBAGP_AI",
            512, glbDatabaseEmpresaODBC)

        ' Insert trigger on VERBA. An item is reported only when its category is not 'F' and its
        ' code is outside 1000 to 3000 or is 1005 or 1006. Codes 1005 and 1006 are skipped once
        ' any DORVOLIX_EVENTOVERBA row exists for them, so reinserting them does not queue them twice.
        ' Otherwise every management unit in the cursor gets an 'I' event with situation 1. The
        ' event date is the item's earliest competence in FICHAFINANCEIRA, raised to @dtPadrao
        ' when it is earlier or when none exists.
        modRotinasComExcessao.funExecutaSQLEx(
            "
CREATE TRIGGER DORVOLIX_VERBAGP_AI
 ON VERBA
 AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;


	DECLARE @cursorUgs CURSOR;
	DECLARE @Ug VARCHAR(5);
	DECLARE @CdVerba INTEGER;
	DECLARE @dtEvento DATE;
	DECLARE @dtPadrao DATE = '2021-09-01';
		
	SELECT @CdVerba = INS.CdVerba
	FROM INSERTED INS
	WHERE INS.TpCategoria <> 'F'
	  AND ((INS.cdVerba < 1000 OR INS.cdVerba > 3000) 
			OR (INS.CdVerba IN (1005, 1006)));

    IF @CdVerba IS NULL
      return; 

    IF @CdVerba IN (1005, 1006)
	BEGIN
		IF EXISTS(SELECT TOP 1 1 
		FROM DORVOLIX_EVENTOVERBA
		WHERE  CdVerba = @CdVerba)
			RETURN;
	END;

	SELECT @dtEvento = MIN(FIN.DTCOMPETENCIA) 
	FROM FICHAFINANCEIRA FIN
	WHERE FIN.cdVerba = @CdVerba;

	IF (@dtEvento IS NULL) OR  (@dtEvento < @dtPadrao)
		SET @dtEvento = @dtPadrao

	SET @cursorUgs = CURSOR FOR
	SELECT DISTINCT
		PUG.CD_UNIDADE_GESTORA
	FROM LOTACAO LOT
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
		INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
	WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL

	OPEN @cursorUgs 
	FETCH NEXT FROM @cursorUgs 
	INTO @Ug;

	WHILE @@FETCH_STATUS = 0
	BEGIN	   
		DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			Data,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId)
		VALUES(
			@EventoUId,
			@dtEvento,
			13,
			@Ug,
			'I',
			1);

		INSERT INTO DORVOLIX_EVENTOVERBA(
			EventoUId,
			cdVerba)
		VALUES(
			@EventoUId,
			@cdVerba);
	
		FETCH NEXT FROM @cursorUgs 
		INTO @Ug;
	END;
	
	CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END",
            512, glbDatabaseEmpresaODBC)

        ' Drops the VERBA delete trigger before it is recreated. The guard in that trigger tests
        ' the whole DELETED set, so deleting codes 500 and 1500 in one statement does nothing,
        ' because 1500 lies in the 1000 to 3000 range. When a unit passes the situation 6 check,
        ' its 'E' event links every row of DELETED, including codes that had no situation 6 event
        ' in that unit.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_VERBAGP_AD')
	DROP TRIGGER DORVOLIX_VERBAGP_AD",
            512, glbDatabaseEmpresaODBC)

        ' Delete trigger on VERBA. If any deleted row is in category 'F' or has a code from 1000
        ' to 3000, the whole statement is ignored, and that range includes 1005 and 1006. First
        ' every event for the deleted codes that is not in situation 6 is removed through
        ' DORVOLIX_EXCLUIREVENTO. Then each unit holding a situation 6 event for a deleted code gets
        ' one 'E' event that links all deleted codes. That event has no Data value. The purge runs
        ' first, so only situation 6 events remain when the second step checks for them.
        modRotinasComExcessao.funExecutaSQLEx(
            "
CREATE TRIGGER DORVOLIX_VERBAGP_AD
 ON VERBA
 AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;

	if exists(Select top 1 1 from DELETED
		         where TpCategoria = 'F'
				 OR (cdVerba >= 1000 AND cdVerba <= 3000)
				 )
		return;

	/* Exclui tudo o que não entrou no TCE */
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @Cursor AS CURSOR;
	SET @Cursor = CURSOR FOR
	SELECT
		UId
	FROM DORVOLIX_EVENTOS
	WHERE SituacaoUId <> 6
	  AND UId IN (SELECT EventoUId 
	              FROM DORVOLIX_EVENTOVERBA
	                INNER JOIN DELETED del ON del.CdVERBA = DORVOLIX_EVENTOVERBA.cdVERBA)

	OPEN @Cursor
    FETCH NEXT FROM @Cursor
    INTO @IdEvento;

	WHILE @@FETCH_STATUS = 0
    BEGIN
		EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;

		FETCH NEXT FROM @Cursor
		INTO @IdEvento;
	END
	
	CLOSE @Cursor;
	DEALLOCATE @Cursor;
		
	/* Só gera uma exclusão se algo já foi enviado ao TCE e aceito */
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
		IF EXISTS(SELECT TOP 1 1 
				  FROM DORVOLIX_EVENTOVERBA
					INNER JOIN deleted del ON del.CdVERBA = DORVOLIX_EVENTOVERBA.cdVERBA
					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOVERBA.EventoUId
				  WHERE EVT.SituacaoUId = 6
				    AND EVT.UnidadeGestora = @Ug)
		BEGIN
			DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId)
			VALUES(
				@EventoUId,
				13,
				@Ug,
				'E',
				1)

			INSERT INTO DORVOLIX_EVENTOVERBA(
				EventoUId,
				cdVERBA)
			SELECT
				@EventoUId,
				del.CdVERBA
			FROM DELETED del
		END
		FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
    END; 

    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END",
            512, glbDatabaseEmpresaODBC)

        ' The separate insert and update triggers on DORVOLIX_VERBA are only dropped here. The
        ' combined trigger created below handles both operations.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_DORVOLIX_VERBA_AI')
	DROP TRIGGER DORVOLIX_DORVOLIX_VERBA_AI",
            512, glbDatabaseEmpresaODBC)

        ' After these drops only the combined name remains on DORVOLIX_VERBA, so its per-unit
        ' checks run once for each insert or update statement.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_DORVOLIX_VERBA_AU')
	DROP TRIGGER DORVOLIX_DORVOLIX_VERBA_AU",
            512, glbDatabaseEmpresaODBC)

        ' Drops the combined trigger so it can be recreated. In that trigger, @CdVerba comes from
        ' one row of INSERTED, and the event date follows the earliest competence for that code.
        ' Inside the loop, a unit with a pending event for the code is skipped, but a unit with a
        ' sent event reaches ELSE RETURN, which ends the trigger at that point. With unit U1
        ' holding no events and unit U2 holding a sent one, U1 gets an 'I' event only if the
        ' cursor yields it before U2.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_DORVOLIX_VERBA_AIU')
	DROP TRIGGER DORVOLIX_DORVOLIX_VERBA_AIU",
            512, glbDatabaseEmpresaODBC)

        ' Insert and update trigger on DORVOLIX_VERBA, joined to VERBA through CD_VERBA. Any row in
        ' category 'F', or with a code from 1000 to 3000 other than 1005 and 1006, stops the
        ' trigger. For each unit an 'I' event is queued only when the code has neither a pending
        ' event nor a situation 6 event that is not an exclusion and has not been cancelled. The
        ' event date follows the same FICHAFINANCEIRA and @dtPadrao rule as the VERBA triggers.
        modRotinasComExcessao.funExecutaSQLEx(
            "
CREATE TRIGGER DORVOLIX_DORVOLIX_VERBA_AIU
 ON DORVOLIX_VERBA
 AFTER UPDATE, INSERT
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT TOP 1 1 from INSERTED ) 
		return;

    IF EXISTS(SELECT TOP 1 1 FROM INSERTED
       INNER JOIN VERBA VE ON VE.CDVERBA= INSERTED.CD_VERBA
       WHERE TPCATEGORIA = 'F'
				 OR ((cdVerba >= 1000 AND cdVerba <= 3000)
				 AND (CdVerba NOT IN (1005, 1006))))
       RETURN;

	DECLARE @cursorUgs CURSOR;
	DECLARE @Ug VARCHAR(5);
	DECLARE @dtPadrao DATE = '2021-09-01';
	DECLARE @dtEvento DATE;
	DECLARE @CdVerba INTEGER;
    DECLARE @EventoUId     UNIQUEIDENTIFIER;
    DECLARE @EventoNovo    UNIQUEIDENTIFIER;
	Declare @OperacaoVerba as varchar(1) = '';

	
	SELECT @CdVerba = INS.CD_VERBA
	FROM INSERTED INS

	SELECT @dtEvento = MIN(FIN.DTCOMPETENCIA) 
	FROM FICHAFINANCEIRA FIN
	WHERE FIN.cdVerba = @CdVerba;

	IF (@dtEvento IS NULL) OR  (@dtEvento < @dtPadrao)
		SET @dtEvento = @dtPadrao

	SET @cursorUgs = CURSOR FOR
	SELECT DISTINCT
		PUG.CD_UNIDADE_GESTORA
	FROM LOTACAO LOT
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
		INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
	WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL

	OPEN @cursorUgs 
	FETCH NEXT FROM @cursorUgs 
	INTO @Ug;

	WHILE @@FETCH_STATUS = 0
	BEGIN	   
		IF NOT EXISTS (SELECT
			DISTINCT 1
		FROM DORVOLIX_EVENTOS A
			INNER JOIN DORVOLIX_EVENTOVERBA B ON B.EventoUId = A.UId
			INNER JOIN INSERTED INS ON INS.CD_VERBA = B.CdVerba
		WHERE Operacao <> 'E'
		AND A.UnidadeGestora = @Ug
		AND B.cdVerba = @CdVerba
		AND A.SituacaoUId <> 6
		AND Not Exists(SELECT TOP 1 1 
						FROM DORVOLIX_EVENTOS X
						 WHERE X.UIdCancelar = A.UId))
		BEGIN
			IF NOT EXISTS (SELECT
				DISTINCT 1
			FROM DORVOLIX_EVENTOS A
				INNER JOIN DORVOLIX_EVENTOVERBA B ON B.EventoUId = A.UId
				INNER JOIN INSERTED INS ON INS.CD_VERBA = B.CdVerba
			WHERE Operacao <> 'E'
			AND A.UnidadeGestora = @Ug
			AND B.cdVerba = @CdVerba
			AND A.SituacaoUId = 6
			AND Not Exists(SELECT TOP 1 1 
							FROM DORVOLIX_EVENTOS X
							 WHERE X.UIdCancelar = A.UId))
				SET @OperacaoVerba = 'I'
			ELSE
				RETURN;

			SET @EventoNovo = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				data,
				TipoEventoUId,
				Operacao,
				UnidadeGestora,
				SituacaoUId)
			VALUES(
				@EventoNovo,
				@dtEvento,
				13,
				@OperacaoVerba,
				@UG,
				1)

			INSERT INTO DORVOLIX_EVENTOVERBA(
				EventoUId,
				cdVerba)
			VALUES(
				@EventoNovo,
				@CdVerba);
		END

		FETCH NEXT FROM @cursorUgs 
		INTO @Ug;
	END;
	
	CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END
", 512, glbDatabaseEmpresaODBC)

        ' Drops the update trigger on MOVIMENTOATOLEGALTABELA. Both triggers on this table act
        ' only on rows whose cdTabela is 5, where cdChave holds a VERBA code, as the joins to
        ' Verba on CdVerba show.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_MOVIMENTOATOLEGALTABELA_AU')
	DROP TRIGGER DORVOLIX_MOVIMENTOATOLEGALTABELA_AU",
            512, glbDatabaseEmpresaODBC)

        ' Update trigger. Any inserted row with cdTabela other than 5, or any deleted row whose
        ' pay item is in category 'F', ends the statement. It goes on only when the legal basis
        ' code differs or the basis descriptions differ within their first 200 characters, since
        ' both are converted to varchar(200). It then stops if the code has any event not in
        ' situation 6 dated before now. Otherwise it takes the newest event with JaEnviado = 1 by
        ' Data, and if that event's situation is not 6 it clears Hash and sets Data to now. With
        ' no such event the variable stays NULL, the test is not true, and nothing changes.
        modRotinasComExcessao.funExecutaSQLEx(
            "
CREATE TRIGGER DORVOLIX_MOVIMENTOATOLEGALTABELA_AU
 ON MOVIMENTOATOLEGALTABELA
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	
	IF EXISTS ( SELECT TOP 1 1 from INSERTED where cdTabela <> 5) 	    
		return;

	if exists(Select top 1 1 from DELETED INS
				inner join Verba V on INS.cdTabela = 5
								and V.CdVerba = INS.cdChave
			  where V.TpCategoria = 'F')
		return;
				
	IF NOT EXISTS(SELECT TOP 1 1
				  FROM MOVIMENTOATOLEGALTABELA MA
					  INNER JOIN inserted INS ON INS.cdChave = MA.cdChave
					                  and INS.cdTabela = MA.cdTabela
									  inner join DOCUMENTOLEGAL DLI on DLI.CdTipoDocumentoLegal = MA.CdTipoDocumentoLegal
										and DLI.DtAnoDocumentoLegal = MA.DtAnoDocumentoLegal
										and DLI.nrDocumentoLegal = MA.nrDocumentoLegal
										inner join FUNDAMENTACAOLEGAL FLI on FLI.CdFundamentacaoLegal = DLI.CdFundamentacaoLegal
										inner join Verba VI on VI.CdVerba = MA.cdChave
				      INNER JOIN deleted DEL ON INS.cdChave = MA.cdChave
					                  and DEL.cdTabela = MA.cdTabela
									  inner join DOCUMENTOLEGAL DLD on DLD.CdTipoDocumentoLegal = MA.CdTipoDocumentoLegal
										and DLD.DtAnoDocumentoLegal = MA.DtAnoDocumentoLegal
										and DLD.nrDocumentoLegal = MA.nrDocumentoLegal
										inner join FUNDAMENTACAOLEGAL FLD on FLD.CdFundamentacaoLegal = DLD.CdFundamentacaoLegal
										inner join Verba VD on VD.CdVerba = MA.cdChave
				  WHERE INS.CdFundamentacaoLegal <> DEL.CdFundamentacaoLegal
				        or convert(varchar(200),FLI.DsFundamentacaoLegal) <> convert(varchar(200),FLD.DsFundamentacaoLegal)
				  )
				         
		return;
    
    DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID(); 
	
    DECLARE @Ug VARCHAR(5);
	DECLARE @cursorUgs CURSOR;
	Begin
		/* Se existe uma inclusão ou alteração não enviada, não faz nada */
		IF EXISTS(SELECT TOP 1 1
	          FROM INSERTED	ins
			  inner join DORVOLIX_EVENTOVERBA EVTV on EVTV.cdVerba= ins.cdChave
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVTV.EventoUId
	          AND EVT.SituacaoUId <> 6
	            AND EVT.Data < CURRENT_TIMESTAMP
				)
		return;
	
		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;
		SELECT TOP 1
		  @IdUltimoRegistroEnviado = EVT.UId,
		  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
		from DORVOLIX_EVENTOVERBA    
			INNER JOIN INSERTED ins ON ins.cdChave = DORVOLIX_EVENTOVERBA.cdVerba
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOVERBA.EventoUId
		WHERE EVT.JaEnviado = 1
		ORDER BY EVT.Data DESC
		
		IF @IdSituacaoUltimoRegistroEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegistroEnviado

			return;
		END
	
	end 
END", 512, glbDatabaseEmpresaODBC)

        ' Drops the insert trigger on MOVIMENTOATOLEGALTABELA. That trigger has no change test, so
        ' every insert that passes its guards reaches the pending-event and last-sent checks.
        modRotinasComExcessao.funExecutaSQLEx(
            "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_MOVIMENTOATOLEGALTABELA_AI')
	DROP TRIGGER DORVOLIX_MOVIMENTOATOLEGALTABELA_AI",
            512, glbDatabaseEmpresaODBC)

        ' Insert trigger with the same guards as the update trigger, except that the 'F' test
        ' reads INSERTED, and it queues nothing itself. Take a new legal act row for code 500 when
        ' no event for 500 is pending before now and its newest sent event has situation 3. The
        ' trigger clears that event's Hash and moves its Data to the current time. If that event
        ' has situation 6, or code 500 has no sent event, the row is stored with no change to the
        ' queue.
        modRotinasComExcessao.funExecutaSQLEx(
            "
CREATE TRIGGER DORVOLIX_MOVIMENTOATOLEGALTABELA_AI
 ON MOVIMENTOATOLEGALTABELA
 AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;
	
	IF EXISTS ( SELECT TOP 1 1 from INSERTED where cdTabela <> 5) 	    
		return;

	if exists(Select top 1 1 from INSERTED INS
	inner join Verba V on INS.cdTabela = 5
	             and V.CdVerba = INS.cdChave
		         where V.TpCategoria = 'F')
		return;
	
    DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID(); 
	
    DECLARE @Ug VARCHAR(5);
	DECLARE @cursorUgs CURSOR;
	Begin
		/* Se existe uma inclusão ou alteração não enviada, não faz nada */
		IF EXISTS(SELECT TOP 1 1
	          FROM INSERTED	ins
			  inner join DORVOLIX_EVENTOVERBA EVTV on EVTV.cdVerba= ins.cdChave
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVTV.EventoUId
	          AND EVT.SituacaoUId <> 6
	            AND EVT.Data < CURRENT_TIMESTAMP
				)
		return;
	
		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;
		SELECT TOP 1
		  @IdUltimoRegistroEnviado = EVT.UId,
		  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
		from DORVOLIX_EVENTOVERBA    
			INNER JOIN INSERTED ins ON ins.cdChave = DORVOLIX_EVENTOVERBA.cdVerba
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOVERBA.EventoUId
		WHERE EVT.JaEnviado = 1
		ORDER BY EVT.Data DESC
		
		IF @IdSituacaoUltimoRegistroEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegistroEnviado

			return;
		END
	end 
END", 512, glbDatabaseEmpresaODBC)

    End Sub
End Class
