' Keeps the TCE event queue in step with rows of HISTORICO_REINTEGRACAO by installing three SQL
' Server triggers on the company database, one each for insert, update and delete. Each trigger
' first requires FUNCIONARIO.inSituacaoFuncional to be 1 and resolves the employee's unit through
' Dorvolix_obterugfuncionario. It then works on DORVOLIX_EVENTOS rows linked to
' DORVOLIX_EVENTOFUNCIONARIO_ATIVO rows of movement type 3. The insert trigger creates events. The
' update and delete triggers find the matching event and change or remove it only while its
' situation is not 6, and otherwise refuse with error 50001.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports VB = Microsoft.VisualBasic

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB
    ''' <summary>
    ''' Sends six statements in fixed pairs: a conditional DROP, then the CREATE of the same
    ''' trigger, all through funExecutaSQLEx with 512 and glbDatabaseEmpresaODBC. Because of the
    ''' drops, the method can run again on a database that already has the triggers. CREATE TRIGGER
    ''' must be the first statement of its batch, so each drop and each create goes in its own call.
    ''' </summary>
    Private Sub CriarTriggerEspelhamentoReintegracao()
        ' In the insert trigger created next, the variables are filled by a SELECT over INSERTED,
        ' so a statement inserting several rows leaves them holding one row's values. After the
        ' type 10 event and its movement row, a type 6 event with a DORVOLIX_EVENTOFUNCIONARIO row
        ' is added only when the employee has no pending event in the same unit. A pending event
        ' has a situation other than 6, a date before now, and is not cancelling, not cancelled
        ' and not of operation 'E'. Example: an older employee event still at situation 1 with a
        ' past date means only the type 10 event is written.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICO_REINTEGRACAO_AI')
	DROP TRIGGER DORVOLIX_HISTORICO_REINTEGRACAO_AI", 512, glbDatabaseEmpresaODBC)

        ' The 3 given to String.Format fills every {0} as the movement type stored in
        ' DORVOLIX_EVENTOFUNCIONARIO_ATIVO. The update and delete triggers search for events using the
        ' same 3, so if this value changes in one place only, later edits and deletions no longer
        ' find the event. Any literal brace added to this SQL must be doubled.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HISTORICO_REINTEGRACAO_AI
 ON HISTORICO_REINTEGRACAO
 AFTER INSERT
AS
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS (SELECT TOP 1 1
				   FROM   INSERTED INS)
	  RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @SituacaoFuncionalFunc AS INTEGER;
	DECLARE @DataReintegracao AS DATE;

	SELECT @MatriculaFunc = INS.cdMatricula,
		   @ContratoFunc = INS.sqContrato,
		   @SituacaoFuncionalFunc = FUN.inSituacaoFuncional,
		   @DataReintegracao = INS.dtReintegracao
	FROM   INSERTED INS
		   INNER JOIN FUNCIONARIO FUN
				   ON FUN.cdMatricula = INS.cdMatricula
					  AND FUN.SqContrato = INS.sqContrato

	IF @SituacaoFuncionalFunc <> 1
	BEGIN
		DECLARE @MSG AS VARCHAR(500) = '#Reintegração não permitida para funcionário com a situação funcional diferente de Ativo.';
		THROW 50001, @MSG, 1;
	END

	DECLARE @UgFuncionario AS VARCHAR(5);

	EXEC Dorvolix_obterugfuncionario
	  @Matricula = @MatriculaFunc,
	  @Contrato = @ContratoFunc,
	  @UG = @UgFuncionario OUTPUT;

	DECLARE @EventoUId UNIQUEIDENTIFIER = Newid();

	SET @EventoUId = Newid();

	INSERT INTO DORVOLIX_EVENTOS
				(UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
	VALUES     ( @EventoUId,
				10,
				@UgFuncionario,
				'I',
				1,
				@DataReintegracao);

	INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				(EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario)
	VALUES     ( @EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				@DataReintegracao,
				{0});

	/* Se existe um evento não enviado, sai fora */
	IF EXISTS (SELECT TOP 1 1
				FROM   DORVOLIX_EVENTOFUNCIONARIO
					INNER JOIN INSERTED INS
							ON INS.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO.cdMatricula
								AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO.sqContrato
					INNER JOIN DORVOLIX_EVENTOS EVT
							ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO.EventoUId
				WHERE  EVT.SituacaoUId <> 6
					AND EVT.UnidadeGestora = @UgFuncionario
					AND EVT.Data < CURRENT_TIMESTAMP
					AND EVT.UIdCancelar IS NULL
					AND EVT.Operacao <> 'E'
					AND NOT EXISTS(SELECT TOP 1 1 
									FROM DORVOLIX_EVENTOS X
									WHERE X.UIdCancelar = EVT.UId))
	RETURN;

	SET @EventoUId = Newid();

	INSERT INTO DORVOLIX_EVENTOS
				(UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
	VALUES     ( @EventoUId,
				6,
				@UgFuncionario,
				'I',
				1,
				@DataReintegracao);

	INSERT INTO DORVOLIX_EVENTOFUNCIONARIO
				(EventoUId,
				cdMatricula,
				sqContrato)
	VALUES     ( @EventoUId,
				@MatriculaFunc,
				@ContratoFunc)
END", 3), 512, glbDatabaseEmpresaODBC)

        ' The update trigger returns at once unless some row, matched by UId, differs in
        ' dtReintegracao, cdTipoReintegracao, nrProcessoJudicialReintegracao, nrLeiAnistia or
        ' inReintegracaoPagaJuizo. Each column is compared with extra IS NULL branches, because <>
        ' alone gives unknown when one side is NULL. Example: nrLeiAnistia going from NULL to a
        ' value counts as a change, while an update that rewrites the same values does nothing.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICO_REINTEGRACAO_AU')
	DROP TRIGGER DORVOLIX_HISTORICO_REINTEGRACAO_AU", 512, glbDatabaseEmpresaODBC)

        ' The event is picked with TOP 1 and no ORDER BY, using the same filter as the delete
        ' trigger. If no event matches, the update goes through untouched. Situation 6 throws, and
        ' a THROW inside the trigger rolls back the triggering update. Otherwise, an unchanged
        ' date returns early; for example, a change to cdTipoReintegracao alone leaves the event
        ' as it is. A changed date sets the event Data to the new date, raised to
        ' CURRENT_TIMESTAMP if earlier, and clears Hash. The movement row always gets the real new
        ' date, so a past date shows as now on the event but stays exact on the movement.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HISTORICO_REINTEGRACAO_AU
ON HISTORICO_REINTEGRACAO
AFTER UPDATE
AS
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS (SELECT TOP 1 1
				   FROM INSERTED)
	  RETURN;


	IF NOT EXISTS(SELECT TOP 1 1
				  FROM HISTORICO_REINTEGRACAO A
					  INNER JOIN inserted INS ON INS.UId = A.UId
					  INNER JOIN deleted DEL ON DEL.UId = A.UId
				  WHERE ((INS.dtReintegracao <> DEL.dtReintegracao) OR 
				         (INS.dtReintegracao IS NULL AND NOT DEL.dtReintegracao IS NULL) OR 
						 (NOT INS.dtReintegracao IS NULL AND DEL.dtReintegracao IS NULL)) 
					 OR ((INS.cdTipoReintegracao <> DEL.cdTipoReintegracao) OR 
				         (INS.cdTipoReintegracao IS NULL AND NOT DEL.cdTipoReintegracao IS NULL) OR 
						 (NOT INS.cdTipoReintegracao IS NULL AND DEL.cdTipoReintegracao IS NULL))
					 OR ((INS.nrProcessoJudicialReintegracao <> DEL.nrProcessoJudicialReintegracao) OR 
				         (INS.nrProcessoJudicialReintegracao IS NULL AND NOT DEL.nrProcessoJudicialReintegracao IS NULL) OR 
						 (NOT INS.nrProcessoJudicialReintegracao IS NULL AND DEL.nrProcessoJudicialReintegracao IS NULL))
					 OR ((INS.nrLeiAnistia <> DEL.nrLeiAnistia) OR 
				         (INS.nrLeiAnistia IS NULL AND NOT DEL.nrLeiAnistia IS NULL) OR 
						 (NOT INS.nrLeiAnistia IS NULL AND DEL.nrLeiAnistia IS NULL))
					 OR ((INS.inReintegracaoPagaJuizo <> DEL.inReintegracaoPagaJuizo) OR 
				         (INS.inReintegracaoPagaJuizo IS NULL AND NOT DEL.inReintegracaoPagaJuizo IS NULL) OR 
						 (NOT INS.inReintegracaoPagaJuizo IS NULL AND DEL.inReintegracaoPagaJuizo IS NULL)))
		RETURN;

	DECLARE @DataReintegracaoAnterior AS DATE;

	SELECT @DataReintegracaoAnterior = DEL.dtReintegracao
	FROM   DELETED DEL
		   INNER JOIN FUNCIONARIO FUN
				   ON FUN.cdMatricula = DEL.cdMatricula
					  AND FUN.SqContrato = DEL.sqContrato

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @DataReintegracaoAtual AS DATE;
	DECLARE @SituacaoFuncional AS INTEGER;

	SELECT @MatriculaFunc = INS.cdMatricula,
		   @ContratoFunc = INS.sqContrato,
		   @DataReintegracaoAtual = INS.dtReintegracao,
		   @SituacaoFuncional = FUN.inSituacaoFuncional
	FROM   INSERTED INS
		   INNER JOIN FUNCIONARIO FUN
				   ON FUN.cdMatricula = INS.cdMatricula
					  AND FUN.SqContrato = INS.sqContrato	

	IF @SituacaoFuncional <> 1
	BEGIN
		DECLARE @MSG AS VARCHAR(500) = '#Reintegração não permitida para funcionário com a situação funcional diferente de Ativo.';
			THROW 50001, @MSG, 1;
	END

	DECLARE @UgFuncionario AS VARCHAR(5);

	EXEC DORVOLIX_OBTERUGFUNCIONARIO
	  @Matricula = @MatriculaFunc,
	  @Contrato = @ContratoFunc,
	  @UG = @UgFuncionario OUTPUT;

	DECLARE @DataEvento AS DATETIME;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;

	SET @IdEvento = NULL;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN INSERTED INS ON INS.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
			                    AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Reintegração
  	  AND EVT.UnidadeGestora = @UgFuncionario
      AND EVT.UIdCancelar IS NULL
      AND EVT.Operacao <> 'E'
      AND NOT EXISTS(SELECT TOP 1 1 
                     FROM DORVOLIX_EVENTOS X
                     WHERE X.UIdCancelar = EVT.UId)

	IF NOT @IdEvento IS NULL
	BEGIN
		/* Se o evento não foi enviado ao TCE */
		IF @SituacaoEvento <> 6 /* Enviado com sucesso */
		BEGIN
			IF @DataReintegracaoAtual = @DataReintegracaoAnterior
				RETURN;

			SET @DataEvento = @DataReintegracaoAtual;
			/* Para que afastamentos passados sejam exibidos na data da alteração */				
			if @DataEvento < CURRENT_TIMESTAMP
				SET @DataEvento = CURRENT_TIMESTAMP;

			UPDATE DORVOLIX_EVENTOS SET
				Data = @DataEvento,
				Hash = NULL
			WHERE UId = @IdEvento

			UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
				DataMovimentoFuncionario = @DataReintegracaoAtual
			WHERE EventoUId = @IdEvento
		END
		ELSE
		BEGIN
			SET @MSG = '#Não é possível alterar uma Reintegração já enviada ao TCE.';
			THROW 50001, @MSG, 1;
		END
	END
END
", 3), 512, glbDatabaseEmpresaODBC)

        ' The delete trigger looks up the event with the same movement type 3, unit and
        ' cancellation filter as the update trigger, so the two lookups must stay aligned with the
        ' insert. When no event matches, the row is deleted and no event is touched.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HISTORICO_REINTEGRACAO_AD')
	DROP TRIGGER DORVOLIX_HISTORICO_REINTEGRACAO_AD", 512, glbDatabaseEmpresaODBC)

        ' An unsent matching event is removed through DORVOLIX_EXCLUIREVENTO, and a sent one makes the
        ' delete fail. The situation check reads FUNCIONARIO, so deleting a reinstatement of a
        ' non-active employee is refused.
        funExecutaSQLEx(String.Format("
CREATE TRIGGER DORVOLIX_HISTORICO_REINTEGRACAO_AD
ON HISTORICO_REINTEGRACAO
AFTER DELETE
AS
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS (SELECT TOP 1 1
				   FROM DELETED)
	  RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @SituacaoFuncional AS INTEGER;

	SELECT @MatriculaFunc = DEL.cdMatricula,
		   @ContratoFunc = DEL.sqContrato,
		   @SituacaoFuncional = FUN.inSituacaoFuncional
	FROM   DELETED DEL
		   INNER JOIN FUNCIONARIO FUN
				   ON FUN.cdMatricula = DEL.cdMatricula
					  AND FUN.SqContrato = DEL.sqContrato	

	IF @SituacaoFuncional <> 1
	BEGIN
		DECLARE @MSG AS VARCHAR(500) = '#Exclusão de Reintegração não permitida para funcionário com a situação funcional diferente de Ativo.';
			THROW 50001, @MSG, 1;
	END

	DECLARE @UgFuncionario AS VARCHAR(5);

	EXEC DORVOLIX_OBTERUGFUNCIONARIO
	  @Matricula = @MatriculaFunc,
	  @Contrato = @ContratoFunc,
	  @UG = @UgFuncionario OUTPUT;

	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;

	SET @IdEvento = NULL;
	SELECT TOP 1 
		@IdEvento = EVT.UId,
		@SituacaoEvento = EVT.SituacaoUId
	FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN DELETED DEL ON DEL.CdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula
			                  AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
	WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = {0} -- Reintegração
  	  AND EVT.UnidadeGestora = @UgFuncionario
      AND EVT.UIdCancelar IS NULL
      AND EVT.Operacao <> 'E'
      AND NOT EXISTS(SELECT TOP 1 1 
                     FROM DORVOLIX_EVENTOS X
                     WHERE X.UIdCancelar = EVT.UId)

	IF NOT @IdEvento IS NULL
	BEGIN
		/* Se o evento não foi enviado ao TCE */
		IF @SituacaoEvento <> 6 /* Enviado com sucesso */
		BEGIN
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
		END
		ELSE
		BEGIN
			SET @MSG = '#Não é possível excluir uma Reintegração já enviada ao TCE.';
			THROW 50001, @MSG, 1;
		END
	END
END

", 3), 512, glbDatabaseEmpresaODBC)

    End Sub
End Class
