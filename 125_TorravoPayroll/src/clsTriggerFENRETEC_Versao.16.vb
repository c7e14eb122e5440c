' Installs an AFTER UPDATE trigger on CONC_CONCURSO that mirrors changes to a contest's extension
' date and its legal-act link into the DORVOLIX_EVENTOS queue, once per management unit code. The
' routine makes two SQL calls in a fixed order against the company database: the first drops any
' existing trigger, and the second recreates it from the embedded T-SQL. Because of the drop
' first, the routine can run repeatedly. Any change to the trigger's logic is made by editing the
' second script.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Both calls must run in this order, because CREATE TRIGGER fails when a trigger with the same
    ''' name already exists.
    ''' </summary>
    Private Sub CriarTriggerEspelhamentoProrrogacaoConcursoPublico()
        ' The lookup in sys.objects filters on type 'TR', so the drop runs only when the trigger
        ' is present and cannot fail on a first install.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_CONC_CONCURSO_PRORROGACAO_AU')
	DROP TRIGGER DORVOLIX_CONC_CONCURSO_PRORROGACAO_AU", 512, glbDatabaseEmpresaODBC)

        ' The comparisons check both fields with explicit IS NULL cases, because a plain <>
        ' against NULL never counts as a change. The cursor visits each distinct unit code from
        ' lotations whose organogram has DT_INICIO_PRINCIPAL set. An unsent, already-due event is
        ' reused, or deleted if both fields were cleared. Otherwise the newest event decides what
        ' happens: a situation other than 6 has its Hash cleared and its Data reset. For example,
        ' with no prior event the situation is NULL, so both the <> 6 and the = 6 tests are false
        ' and only an 'I' event is inserted. A situation of 6 adds an 'E' event before the 'I'
        ' event.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_CONC_CONCURSO_PRORROGACAO_AU
 ON CONC_CONCURSO
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS ( SELECT * from INSERTED ) 
		return;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF NOT EXISTS(SELECT TOP 1 1
				  FROM CONC_CONCURSO A
					  INNER JOIN inserted INS ON INS.ID = A.ID
					  INNER JOIN deleted DEL ON DEL.ID = A.ID
				  WHERE (INS.dtProrrogacao <> DEL.dtProrrogacao)
				     OR ((INS.dtProrrogacao IS NULL) AND (NOT DEL.dtProrrogacao IS NULL))
					 OR ((NOT INS.dtProrrogacao IS NULL) AND (DEL.dtProrrogacao IS NULL))
					 OR (INS.ID_MOV_ATO_LEGAL_PRORROGACAO <> DEL.ID_MOV_ATO_LEGAL_PRORROGACAO)
					 OR ((INS.ID_MOV_ATO_LEGAL_PRORROGACAO IS NULL) AND (NOT DEL.ID_MOV_ATO_LEGAL_PRORROGACAO IS NULL))
					 OR ((NOT INS.ID_MOV_ATO_LEGAL_PRORROGACAO IS NULL) AND (DEL.ID_MOV_ATO_LEGAL_PRORROGACAO IS NULL)))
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
		/* Verifica se existe uma inclusão ou alteração não enviada */
		DECLARE @IdInclusaoNaoEnviado UNIQUEIDENTIFIER;
		SELECT TOP 1 
			@IdInclusaoNaoEnviado = EVT.UId
		FROM DORVOLIX_EVENTOCONCURSO_PRORROGACAO		
			INNER JOIN INSERTED ins ON ins.Id = DORVOLIX_EVENTOCONCURSO_PRORROGACAO.IdConcConcurso
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCONCURSO_PRORROGACAO.EventoUId
		WHERE EVT.JaEnviado = 0
		  AND EVT.UnidadeGestora = @Ug
		  AND EVT.Data < CURRENT_TIMESTAMP

		IF NOT @IdInclusaoNaoEnviado IS NULL
		BEGIN
			/* Se foram excluídas as informações de prorrogação, limpa o espelhamento */
			IF EXISTS(SELECT TOP 1 1
					  FROM inserted INS
					  WHERE INS.dtProrrogacao IS NULL
						AND INS.ID_MOV_ATO_LEGAL_PRORROGACAO IS NULL)
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdInclusaoNaoEnviado
			END

			return;
		END		

		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;
		SELECT TOP 1
		  @IdUltimoRegistroEnviado = EVT.UId,
		  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
		from DORVOLIX_EVENTOCONCURSO_PRORROGACAO
			INNER JOIN INSERTED ins ON ins.Id = DORVOLIX_EVENTOCONCURSO_PRORROGACAO.IdConcConcurso
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOCONCURSO_PRORROGACAO.EventoUId
		WHERE EVT.UnidadeGestora = @Ug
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

		IF @IdSituacaoUltimoRegistroEnviado = 6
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
				4,
				@Ug,
				'E',
				1)

			INSERT INTO DORVOLIX_EVENTOCONCURSO_PRORROGACAO(
				EventoUId,
				IdConcConcurso)
			SELECT
				@EventoUId,
				INS.Id
			FROM INSERTED INS;

		END

		SET @EventoUId = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId)
		VALUES(
			@EventoUId,
			4,
			@Ug,
			'I',
			1)

		INSERT INTO DORVOLIX_EVENTOCONCURSO_PRORROGACAO(
			EventoUId,
			IdConcConcurso)
		SELECT
			@EventoUId,
			INS.Id
		FROM INSERTED INS;

		FETCH NEXT FROM @cursorUgs 
		INTO @Ug 
	END;

    CLOSE @cursorUgs;
	DEALLOCATE @cursorUgs;
END", 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
