' Installs, on the company database reached through modComum.glbDatabaseEmpresaODBC, the SQL
' Server triggers and one procedure that turn changes to PESSOA, FUNCIONARIO,
' DORVOLIX_FUNCIONARIO, DORVOLIX_INSTITUIDOR_PENSAO and DORVOLIX_PENSIONISTA into queued rows in
' DORVOLIX_EVENTOS, each linked to a per-type detail row keyed by matrícula and contrato.
' CriarTriggerEspelhamentoFuncionario first calls four helper creators. It then sends each object
' as a drop batch followed by a create batch through modRotinasComExcessao.funExecutaSQLEx. The
' triggers follow shared conventions. Status 6 marks a processed event, and a failed one is
' re-queued by clearing Hash and setting Data to now. A processed event is replaced by an 'E' row
' that points at it through UIdCancelar, plus a new 'I' row.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Installs the helper routines and then drops and recreates every TCE event trigger. It can be
    ''' run again to refresh them. The order matters: DORVOLIX_EXCLUIREVENTOSFUNCIONARIO must exist
    ''' before DORVOLIX_FUNCIONARIO_AD is created.
    ''' </summary>
    Private Sub CriarTriggerEspelhamentoFuncionario()
        ' sql holds one batch at a time. Each DROP or CREATE text is assigned and sent through
        ' funExecutaSQLEx before the next assignment overwrites it, because CREATE TRIGGER and
        ' CREATE PROCEDURE must each be the first statement of their own batch.
        Dim sql As String

        ' The four helper creators run before the first DROP below, so whatever they install is in
        ' place before any trigger is recreated. The triggers call DORVOLIX_ObterUGFuncionario,
        ' DORVOLIX_EventosFuncionario, DORVOLIX_EXCLUIREVENTO and
        ' DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA, and the SQL text in this method creates none
        ' of them.
        CriarProcedureBuscarUnidadeGestoraFuncionario()
        CriarFuncaoDeBancoBuscarUnidadeGestoraFuncionario()
        CriarFuncaoDeBancoObterHistoricoFuncionario()
        CriarProcedureEventosFuncionario()

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA PESSOA/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_PESSOA_AU')
	DROP TRIGGER DORVOLIX_PESSOA_AU"
        ' Every object in this method is replaced the same way. An IF EXISTS drop batch comes
        ' first, so a first install that finds nothing to drop does not fail. A separate CREATE
        ' batch follows, since CREATE fails on a name that already exists. In sys.objects, type
        ' 'TR' matches SQL triggers and 'P' matches stored procedures.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' Replaces DORVOLIX_PESSOA_AU. @CdPessoa stays 0 unless one of the listed personal fields
        ' changed, compared NULL-aware, and then the trigger returns without doing anything. A CPF
        ' change also calls DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA with the person key and null
        ' matrícula and contrato. It walks the person's contracts that have no DtRescisao or end
        ' inside the payroll month. For a DtFolha on the 15th, that month runs from the 1st of
        ' that month to the 1st of the next, which is excluded. EMPRESA is read as one row, so the
        ' DtFolha subqueries raise an error if it holds more than one. For each contract it looks
        ' at the latest type-6 event with a past Data. Status 6 (processed) queues an 'A' event.
        ' No event leaves @IdSituacaoAtual at its declared 0, because a SELECT that finds no row
        ' changes nothing, and that queues 'I'. Any other status re-queues that event by clearing
        ' Hash and setting Data to now, then leaves the trigger.
        sql = "
CREATE TRIGGER DORVOLIX_PESSOA_AU
 ON PESSOA
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	
	DECLARE @CPFAntigo FLOAT;
	DECLARE @CPFAtual FLOAT;
	DECLARE @CdPessoa int = 0;

	DECLARE @cdMatricula AS INT
		, @sqContrato AS INT;

	SELECT @CPFAntigo = del.NrCpf,
		@CPFAtual = INS.NrCpf,
		@CdPessoa = INS.CdPessoa
	FROM inserted INS
	INNER JOIN deleted DEL ON DEL.cdPessoa = INS.cdPessoa
	WHERE (
		((INS.CdNacionalidade <> DEL.CdNacionalidade) OR
		(INS.CdNacionalidade IS NULL AND NOT DEL.CdNacionalidade IS NULL) OR
		(NOT INS.CdNacionalidade IS NULL AND DEL.CdNacionalidade IS NULL))
		OR ((INS.TpSexo <> DEL.TpSexo) OR
		(INS.TpSexo IS NULL AND NOT DEL.TpSexo IS NULL) OR
		(NOT INS.TpSexo IS NULL AND DEL.TpSexo IS NULL))
		OR ((INS.dtNascimento <> DEL.dtNascimento) OR
		(INS.dtNascimento IS NULL AND NOT DEL.dtNascimento IS NULL) OR
		(NOT INS.dtNascimento IS NULL AND DEL.dtNascimento IS NULL))
		OR ((INS.nmMae <> DEL.nmMae) OR
		(INS.nmMae IS NULL AND NOT DEL.nmMae IS NULL) OR
		(NOT INS.nmMae IS NULL AND DEL.nmMae IS NULL))
		OR ((INS.nmPai <> DEL.nmPai) OR
		(INS.nmPai IS NULL AND NOT DEL.nmPai IS NULL) OR
		(NOT INS.nmPai IS NULL AND DEL.nmPai IS NULL))
		OR ((INS.nmPessoa <> DEL.nmPessoa) OR
		(INS.nmPessoa IS NULL AND NOT DEL.nmPessoa IS NULL) OR
		(NOT INS.nmPessoa IS NULL AND DEL.nmPessoa IS NULL))
		OR ((INS.NrCPF <> DEL.NrCPF) OR
		(INS.NrCPF IS NULL AND NOT DEL.NrCPF IS NULL) OR
		(NOT INS.NrCPF IS NULL AND DEL.NrCPF IS NULL))
		OR ((INS.NrCarteiraReservista <> DEL.NrCarteiraReservista) OR
		(INS.NrCarteiraReservista IS NULL AND NOT DEL.NrCarteiraReservista IS NULL) OR
		(NOT INS.NrCarteiraReservista IS NULL AND DEL.NrCarteiraReservista IS NULL))
		OR ((INS.NrPis <> DEL.NrPis) OR
		(INS.NrPis IS NULL AND NOT DEL.NrPis IS NULL) OR
		(NOT INS.NrPis IS NULL AND DEL.NrPis IS NULL))
		OR ((INS.NrIdentidade <> DEL.NrIdentidade) OR
		(INS.NrIdentidade IS NULL AND NOT DEL.NrIdentidade IS NULL) OR
		(NOT INS.NrIdentidade IS NULL AND DEL.NrIdentidade IS NULL))
		OR ((INS.NrTituloEleitoral <> DEL.NrTituloEleitoral) OR
		(INS.NrTituloEleitoral IS NULL AND NOT DEL.NrTituloEleitoral IS NULL) OR
		(NOT INS.NrTituloEleitoral IS NULL AND DEL.NrTituloEleitoral IS NULL))
	)

	IF ISNULL(@CdPessoa, 0) = 0
	RETURN;

	IF (@CPFAtual <> @CPFAntigo) OR
	(@CPFAtual IS NULL AND NOT @CPFAntigo IS NULL) OR
	(NOT @CPFAtual IS NULL AND @CPFAntigo IS NULL)
	begin	
		exec DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA @cdPessoa, null, null
	end


	DECLARE @PrimeiroDiaMesVigenteFolha AS DATETIME = DATEADD(MONTH, DATEDIFF(MONTH, 0, (
					SELECT DtFolha
					FROM EMPRESA
					)), 0)
		, @PrimeiroDiaMesSeguinteFolha AS DATETIME = DATEADD(MONTH, DATEDIFF(MONTH, 0, (
					SELECT DtFolha
					FROM EMPRESA
					)) + 1, 0);

	DECLARE cur_contrato CURSOR FOR  
	SELECT INS.cdPessoa, cdMatricula, sqContrato
	FROM INSERTED INS
		INNER JOIN Pessoa ON PESSOA.cdPessoa = INS.CdPessoa
		INNER JOIN Funcionario ON FUNCIONARIO.cdPessoa = INS.CdPessoa
	WHERE PESSOA.cdPessoa = INS.cdPessoa
	AND ((FUNCIONARIO.dtRescisao >= @PrimeiroDiaMesVigenteFolha AND
	      FUNCIONARIO.dtRescisao <  @PrimeiroDiaMesSeguinteFolha)
	  OR FUNCIONARIO.dtRescisao IS NULL);

	OPEN cur_contrato;  
	FETCH NEXT FROM cur_contrato INTO @cdPessoa, @cdMatricula, @sqContrato;	

	WHILE @@FETCH_STATUS = 0  
	BEGIN  
		DECLARE @UgFuncionario AS VARCHAR(5);
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @cdMatricula, @Contrato = @sqContrato, @UG = @UgFuncionario OUTPUT;

		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoAtual INT = 0;
		DECLARE @Operacao VARCHAR(1) = 'X';

		SELECT TOP 1
			@IdUltimoRegistroEnviado = EVT.UId,
			@IdSituacaoAtual = SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO.EventoUId
		WHERE EVT.UnidadeGestora = @UgFuncionario
			AND DORVOLIX_EVENTOFUNCIONARIO.cdMatricula = @cdMatricula
			AND DORVOLIX_EVENTOFUNCIONARIO.sqContrato = @sqContrato
			AND EVT.Data < CURRENT_TIMESTAMP
		ORDER BY EVT.Data DESC;

		IF @IdSituacaoAtual = 6 --Processado com sucesso		
			SET @Operacao = 'A';
		ELSE
		BEGIN
			IF ISNULL(@IdSituacaoAtual, 0) = 0
				SET @Operacao = 'I';
			ELSE
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP
				WHERE UId = @IdUltimoRegistroEnviado

				return;
			END		
		END

		DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			Operacao,
			UnidadeGestora,
			SituacaoUId)
		VALUES(
			@EventoUId,
			6,
			@Operacao,
			@UgFuncionario,
			1);

		INSERT INTO DORVOLIX_EVENTOFUNCIONARIO(
			EventoUId,
			cdMatricula,
			sqContrato)
		VALUES(
			@EventoUId,
			@cdMatricula,
			@sqContrato);
						
		FETCH NEXT FROM cur_contrato INTO @cdPessoa, @cdMatricula, @sqContrato;
	END;

CLOSE cur_contrato;  
DEALLOCATE cur_contrato;  
END"
        ' Inside DORVOLIX_PESSOA_AU, each contract found gets its UG from
        ' DORVOLIX_ObterUGFuncionario. That UG both narrows the search for the earlier type-6
        ' event and is stamped on the new one. A new event is linked to its contract by inserting
        ' its NEWID into DORVOLIX_EVENTOS first and then into DORVOLIX_EVENTOFUNCIONARIO. These
        ' type-6 rows leave Data out, unlike the admission-dated ones in DORVOLIX_FUNCIONARIO_AI.
        ' Example: a name change for a person with one contract without DtRescisao and one
        ' rescinded years ago queues at most one event, for the first contract, because the
        ' re-queue path returns at once.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA FUNCIONARIO/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_FUNCIONARIO_AI')
	DROP TRIGGER DORVOLIX_FUNCIONARIO_AI"
        ' DORVOLIX_FUNCIONARIO_AI is replaced by this drop batch and the create batch that
        ' follows. Between the two, an insert into FUNCIONARIO fires no trigger of this name and
        ' queues no admission events.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' Replaces DORVOLIX_FUNCIONARIO_AI. An insert whose cargo type has no DORVOLIXTipoCargoTC mapping
        ' is stopped with THROW 50001, and the error goes back to the statement that inserted the
        ' FUNCIONARIO row. Every insert queues a type-6 'I' event dated at admission. It then
        ' queues the event for situation 1, 2 or 3: type 10 with movement 1, type 11 dated at
        ' DtAposentadoria, or type 12 dated at admission. Inactive and pension motives are looked
        ' up by ID only when the ID is not 0; otherwise they stay 0. Only active, non-political
        ' contracts get a regime event. 'E' gets type 7, dated at admission when that is in the
        ' future and at GETDATE() otherwise; any other regime gets type 8. DORVOLIX_FUNCIONARIO is
        ' LEFT JOINed, so when that row does not exist yet the parecer and penalty are null, no
        ' parecer event is queued here, and the IDs coalesce to 0.
        sql = "
CREATE TRIGGER DORVOLIX_FUNCIONARIO_AI
 ON FUNCIONARIO
 AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @SituacaoFuncionalFunc AS INTEGER;
	DECLARE @VinculoEmpregaticioFunc AS VARCHAR(1);
	DECLARE @NomeTipoCargo AS VARCHAR(50);
	DECLARE @TipoCargoTce AS INTEGER;
	DECLARE @DataAdmissao AS DATE;
    DECLARE @IdTipoParecerInterno AS INTEGER;
    DECLARE @PenalidadeDisciplinar AS SMALLINT;
	DECLARE @inCargoPolitico AS SMALLINT;
	DECLARE @IDInativo AS SMALLINT;
	DECLARE @DataAposentado AS DATE;
	DECLARE @IDPensionista AS SMALLINT;
	
	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@SituacaoFuncionalFunc = INS.inSituacaoFuncional,
		@VinculoEmpregaticioFunc = VE.tpRegimeContrato,
		@NomeTipoCargo = TC.dsTipoCargo,
		@TipoCargoTce = TCTCE.cdTpCargoTC,
		@DataAdmissao = INS.dtAdmissao,
		@IdTipoParecerInterno = TCSFUN.IdTipoParecerInterno,
		@PenalidadeDisciplinar = TCSFUN.penalidadeDisciplinar,
		@inCargoPolitico = coalesce(TCEC.inCargoPolitico,0),
		@IDInativo = COALESCE(TCSFUN.nrEspecificacaoInativo,0),
		@DataAposentado = INS.DtAposentadoria,
		@IDPensionista = COALESCE(TCSFUN.IdEspecificacaoVinculoPensionista,0)
	FROM INSERTED INS
		INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = INS.CdVinculoEmpregaticio
		INNER JOIN CARGO C ON C.CdCargo = INS.CdCargo
		INNER JOIN TIPOCARGO TC ON TC.cdTipoCargo = C.TpCargo
		LEFT JOIN DORVOLIXTipoCargoTC TCTCE ON TCTCE.cdTpCargo = C.TpCargo
        LEFT JOIN DORVOLIX_FUNCIONARIO TCSFUN ON TCSFUN.cdMatricula = INS.cdMatricula and TCSFUN.sqContrato = INS.sqContrato
		LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = INS.CdCargo
	
	IF @TipoCargoTce IS NULL
	BEGIN
		DECLARE @MSG AS VARCHAR(500) = '#Tipo do cargo (' + @NomeTipoCargo + ') não parametrizado para o TCE.
		
Efetue a parametrização utilizando a opção:
Rotinas Mensais -> Tribunal de Contas -> Tabelas -> Tipo de Cargo - Tipo de Cargo.';
		THROW 50001, @MSG, 1
	END

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();
	INSERT INTO DORVOLIX_EVENTOS(
		UId,
		TipoEventoUId,
		UnidadeGestora,
		Operacao,
		SituacaoUId,
		Data)
	VALUES(
		@EventoUId,
		6,
		@UgFuncionario,
		'I',
		1,
		@DataAdmissao);

	INSERT INTO DORVOLIX_EVENTOFUNCIONARIO(
		EventoUId,
		cdMatricula,
		sqContrato)
	VALUES(
		@EventoUId,
		@MatriculaFunc,
		@ContratoFunc)

	SET @EventoUId = NEWID();
	/* ATIVO */
	IF @SituacaoFuncionalFunc = 1
	BEGIN		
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
			@DataAdmissao);

		INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
			EventoUId,
			cdMatricula,
			sqContrato,
			TipoMovimentoFuncionario,
			DataMovimentoFuncionario )
		VALUES(
			@EventoUId,
			@MatriculaFunc,
			@ContratoFunc,
			1, 
			@DataAdmissao)
	END
	/* INATIVO */
	ELSE IF @SituacaoFuncionalFunc = 2
	BEGIN
	    DECLARE @MotivoInativo SMALLINT = 0;

		IF @IDInativo <> 0 
		BEGIN
		  SET @MotivoInativo =  (SELECT Codigo FROM DORVOLIXEspecificacaoVinculoInativo WHERE ID = @IDInativo)
		END

		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId,
			Data)
		VALUES(
			@EventoUId,
			11,
			@UgFuncionario,
			'I',
			1,
			@DataAposentado);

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
			@DataAposentado,
			@MotivoInativo)
	END
	/* PENSIONISTA */
	ELSE IF @SituacaoFuncionalFunc = 3
	BEGIN
	    DECLARE @MotivoPensionista SMALLINT = 0;

		IF @IDPensionista <> 0 
		BEGIN
		  SET @MotivoPensionista =  (SELECT Codigo FROM DORVOLIXEspecificacaoVinculoPensionista WHERE ID = @IDPensionista)
		END

		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId,
			Data)
		VALUES(
			@EventoUId,
			12,
			@UgFuncionario,
			'I',
			1,
			@DataAdmissao);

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
			@DataAdmissao,
			@MotivoPensionista)
	END
	if @inCargoPolitico = 0 AND @SituacaoFuncionalFunc <> 2 AND @SituacaoFuncionalFunc <> 3
		BEGIN
		SET @EventoUId = NEWID();
		/* ESTUTARIO */
		IF @VinculoEmpregaticioFunc = 'E'
		BEGIN		
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
			VALUES(
				@EventoUId,
				7,
				@UgFuncionario,
				'I',
				1,
				CASE WHEN @DataAdmissao > GETDATE() THEN
					@DataAdmissao
				ELSE
					GETDATE()
				END
				)
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc)		
		END
		/* CELETISTA E DEMAIS */
		ELSE
		BEGIN
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId)
			VALUES(
				@EventoUId,
				8,
				@UgFuncionario,
				'I',
				1);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INGRESSO(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc)	
		END
	END
	/* Indica o Parecer do Controle Interno sobre os atos de pessoal de Ingresso Estatutário para 'Cargo Efetivo' e Ingresso CLT e Contratação por Tempo Determinado. */
	IF ((@VinculoEmpregaticioFunc = 'E' AND @TipoCargoTce = 1) OR
	   (@VinculoEmpregaticioFunc = 'C' AND @TipoCargoTce IN (3,4))) AND
	   (@SituacaoFuncionalFunc NOT IN (2,3)) AND
	   (not (@IdTipoParecerInterno IS NULL AND @PenalidadeDisciplinar IS NULL))
	BEGIN
		/* PARECER CONTROLE INTERNO */
		SET @EventoUId = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId)
		VALUES(
			@EventoUId,
			9,
			@UgFuncionario,
			'I',
			1);

		INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PARECER(
			EventoUId,
			cdMatricula,
			sqContrato)
		VALUES(
			@EventoUId,
			@MatriculaFunc,
			@ContratoFunc)
	END
END"
        ' In DORVOLIX_FUNCIONARIO_AI, the INNER JOINs to VINCULOEMPREGATICIO, CARGO and TIPOCARGO
        ' mean that a row lacking any of them selects nothing, leaves @TipoCargoTce null, and also
        ' reaches the THROW. Example: take an active (1) 'E' contract with TCE cargo type 1, not
        ' political, admitted next month, and a DORVOLIX_FUNCIONARIO row with a penalty set. It
        ' queues four events: 6 'I' and 10 with movement 1, both dated at admission; 7, also dated
        ' at admission since that date is in the future; and the type-9 parecer. Types 8 and 9
        ' carry no Data here.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA FUNCIONARIO/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_FUNCIONARIO_AU')
	DROP TRIGGER DORVOLIX_FUNCIONARIO_AU"
        ' DORVOLIX_FUNCIONARIO_AU is dropped here and recreated by the next batch. Its text
        ' returns at once when any old row has a DtRescisao before EMPRESA.DtFolha, so edits to a
        ' contract rescinded before the current payroll date queue nothing. A rescission on or
        ' after that date still goes through.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' DORVOLIX_FUNCIONARIO_AU reads the new values from INSERTED and raises THROW 50001 for an
        ' unmapped cargo type before it reads the old values from DELETED. It returns when nothing
        ' it reports changed. A null old value counts as unchanged. A new scale with the same
        ' monthly hours, nrHorasDia * 30, also counts as unchanged: 6 a day on both scales gives
        ' 180 = 180. A non-null PenalidadeDisciplinar keeps the trigger going. It then passes
        ' pending events (status other than 6, Data before now) to DORVOLIX_EXCLUIREVENTO: those
        ' of the old situation; those of the old regime when the situation, regime or political
        ' flag changed; and the parecer when the cargo no longer qualifies.
        sql = "
CREATE TRIGGER DORVOLIX_FUNCIONARIO_AU
 ON FUNCIONARIO
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

    IF EXISTS (SELECT TOP 1 1 
				   FROM DELETED DEL, EMPRESA EMP
				   WHERE DEL.DTRESCISAO IS NOT NULL
				     AND DEL.DTRESCISAO < EMP.DtFolha 
				   )
		RETURN;
		
	DECLARE @CargoAtual AS INTEGER;
	DECLARE @CargoAnterior AS INTEGER;
	DECLARE @LocalAtual AS INTEGER;
	DECLARE @LocalAnterior AS INTEGER;
	DECLARE @SituacaoFuncionalAtual AS SMALLINT;
	DECLARE @SituacaoFuncionalAnterior AS SMALLINT;
	DECLARE @TpRegimeVinculoEmpregaticioAtual AS VARCHAR(1);
	DECLARE @TpRegimeVinculoEmpregaticioAnterior AS VARCHAR(1);
	DECLARE @NomeTipoCargo AS VARCHAR(50);
	DECLARE @TipoCargoTce AS INTEGER;
    DECLARE @EscalaTrabalhoaAtual AS INTEGER;
	DECLARE @EscalaTrabalhoaAnterior AS INTEGER;
	DECLARE @QtdHorasEscalaAtual AS DECIMAL;
	DECLARE @QtdHorasEscalaAnterior AS DECIMAL;
    DECLARE @DataAdmissaoAtual AS DATE;
    DECLARE @DataAdmissaoAnterior AS DATE;
    DECLARE @IdTipoParecerInterno AS INTEGER;
    DECLARE @PenalidadeDisciplinar AS SMALLINT;
	DECLARE @inCargoPoliticoAtual AS SMALLINT;
	DECLARE @inCargoPoliticoAnterior AS SMALLINT;
	DECLARE @IDInativoAtual AS SMALLINT;
	DECLARE @DataAposentadoAtual AS DATE;
	DECLARE @IDPensionistaAtual AS SMALLINT;
	DECLARE @IDInativoAnterior AS SMALLINT;
	DECLARE @DataAposentadoAnterior AS DATE;
	DECLARE @IDPensionistaAnterior AS SMALLINT;
	
	SELECT
		@SituacaoFuncionalAtual = INS.inSituacaoFuncional,
		@TpRegimeVinculoEmpregaticioAtual = B.tpRegimeContrato,
		@NomeTipoCargo = TC.dsTipoCargo,
		@CargoAtual = INS.CdCargo,
		@LocalAtual = INS.CdLocal,
        @TipoCargoTce = TCTCE.cdTpCargoTC,
		@EscalaTrabalhoaAtual = INS.CdEscalaTrabalho,
		@QtdHorasEscalaAtual = ESC.nrHorasDia * 30,
		@DataAdmissaoAtual = INS.DtAdmissao,
		@IdTipoParecerInterno = TCSFUN.IdTipoParecerInterno,
		@PenalidadeDisciplinar = TCSFUN.penalidadeDisciplinar,
		@inCargoPoliticoAtual = coalesce(TCEC.inCargoPolitico,0),
		@IDInativoAtual = COALESCE(TCSFUN.nrEspecificacaoInativo,0),
		@DataAposentadoAtual = INS.DtAposentadoria,
		@IDPensionistaAtual = COALESCE(TCSFUN.IdEspecificacaoVinculoPensionista,0)
	FROM INSERTED INS
		INNER JOIN VINCULOEMPREGATICIO B ON B.CdVinculoEmpregaticio = INS.CdVinculoEmpregaticio
		INNER JOIN CARGO C ON C.CdCargo = INS.CdCargo
		INNER JOIN TIPOCARGO TC ON TC.cdTipoCargo = C.TpCargo
		LEFT JOIN DORVOLIXTipoCargoTC TCTCE ON TCTCE.cdTpCargo = C.TpCargo
		INNER JOIN ESCALA ESC ON ESC.cdEscala = INS.CdEscalaTrabalho
        LEFT JOIN DORVOLIX_FUNCIONARIO TCSFUN ON TCSFUN.cdMatricula = INS.cdMatricula and TCSFUN.sqContrato = INS.sqContrato
		LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = INS.CdCargo
	
	IF @TipoCargoTce IS NULL
	BEGIN
		DECLARE @MSG AS VARCHAR(500) = '#Tipo do cargo (' + @NomeTipoCargo + ') não parametrizado para o TCE.
		
Efetue a parametrização utilizando a opção:
Rotinas Mensais -> Tribunal de Contas -> Tabelas -> Tipo de Cargo - Tipo de Cargo.';
		THROW 50001, @MSG, 1
	END

	SELECT
		@SituacaoFuncionalAnterior = DEL.inSituacaoFuncional,
		@TpRegimeVinculoEmpregaticioAnterior = B.tpRegimeContrato,
		@CargoAnterior = DEL.CdCargo,
		@LocalAnterior = DEL.CdLocal,
		@EscalaTrabalhoaAnterior = DEL.CdEscalaTrabalho,
		@QtdHorasEscalaAnterior = ESC.nrHorasDia * 30,
		@DataAdmissaoAnterior = DEL.DtAdmissao,
		@inCargoPoliticoAnterior = coalesce(TCEC.inCargoPolitico,0),
		@IDInativoAnterior = COALESCE(TCSFUN.nrEspecificacaoInativo,0),
		@DataAposentadoAnterior = DEL.DtAposentadoria,
		@IDPensionistaAnterior = COALESCE(TCSFUN.IdEspecificacaoVinculoPensionista,0)
	FROM DELETED DEL
		INNER JOIN VINCULOEMPREGATICIO B ON B.CdVinculoEmpregaticio = DEL.CdVinculoEmpregaticio
		INNER JOIN ESCALA ESC ON ESC.cdEscala = DEL.CdEscalaTrabalho
		LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = DEL.CdCargo
        LEFT JOIN DORVOLIX_FUNCIONARIO TCSFUN ON TCSFUN.cdMatricula = DEL.cdMatricula and TCSFUN.sqContrato = DEL.sqContrato
	/* Se não alterou a Situação Funcional, Vínculo Empregatício, Cargo, Lotação(Local) ou Escala Trabalho*/ 
	IF (@SituacaoFuncionalAtual = @SituacaoFuncionalAnterior OR @SituacaoFuncionalAnterior IS NULL) AND
	   (@TpRegimeVinculoEmpregaticioAtual = @TpRegimeVinculoEmpregaticioAnterior OR @TpRegimeVinculoEmpregaticioAnterior IS NULL) AND
	   (@CargoAtual = @CargoAnterior OR @CargoAnterior IS NULL) AND
	   (@LocalAtual = @LocalAnterior OR @LocalAnterior IS NULL) AND 
       ((@EscalaTrabalhoaAtual = @EscalaTrabalhoaAnterior OR @EscalaTrabalhoaAnterior IS NULL) 
		 OR (@EscalaTrabalhoaAtual <> @EscalaTrabalhoaAnterior) AND (@QtdHorasEscalaAtual = @QtdHorasEscalaAnterior)) AND 
	   (@DataAdmissaoAnterior = @DataAdmissaoAtual)	AND
	   (@PenalidadeDisciplinar IS NULL) AND
		(@IDInativoAtual = @IDInativoAnterior) AND
		(@IDPensionistaAnterior = @IDPensionistaAtual) AND
		(@DataAposentadoAnterior = @DataAposentadoAtual OR @DataAposentadoAnterior IS NULL)

	   RETURN;

	DECLARE @GravarAlteracaoCargoLotacao AS CHAR = 'S';
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato
	FROM INSERTED INS

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @IdNaoEnviado AS UNIQUEIDENTIFIER
	/* EXCLUSÕES DE SITUAÇÃO FUNCIONAL ANTERIOR NÃO ENVIADA OU NÃO PROCESSADA PELO TCE */
	IF @SituacaoFuncionalAtual <> @SituacaoFuncionalAnterior
	BEGIN		
		/* ATIVO */
		IF @SituacaoFuncionalAnterior = 1
		BEGIN
			/* Se existe um evento não enviado */			
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN INSERTED INS ON INS.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
			END
		END
		/* INATIVO */
		ELSE IF @SituacaoFuncionalAnterior = 2
		BEGIN
			/* Se existe um evento não enviado */
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO
				INNER JOIN INSERTED INS ON INS.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
			END
		END
		/* PENSIONISTA */
		ELSE IF @SituacaoFuncionalAnterior = 3
		BEGIN
			/* Se existe um evento não enviado */
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
				INNER JOIN INSERTED INS ON INS.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
			END
		END
	END

	/* EXCLUSÕES DE VÍNCULO EMPREGATÍCIO ANTERIOR NÃO ENVIADA OU NÃO PROCESSADA PELO TCE */
	IF @SituacaoFuncionalAtual <> @SituacaoFuncionalAnterior or @TpRegimeVinculoEmpregaticioAtual <> @TpRegimeVinculoEmpregaticioAnterior or @inCargoPoliticoAtual <> @inCargoPoliticoAnterior
	BEGIN
		/* ESTATUTÁRIO */
		IF @TpRegimeVinculoEmpregaticioAnterior = 'E'
		BEGIN
			/* Se existe um evento não enviado */			
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
			END
		END
		/* CELETISTA */
		ELSE IF @TpRegimeVinculoEmpregaticioAnterior = 'C'
		BEGIN
			/* Se existe um evento não enviado */
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
			END
		END
	END

	/* Exclusão do parecer do controle interno */
	/* Indica o Parecer do Controle Interno sobre os atos de pessoal de Ingresso Estatutário para 'Cargo Efetivo' e Ingresso CLT e Contratação por Tempo Determinado. */
	IF (@TpRegimeVinculoEmpregaticioAtual = 'E' AND @TipoCargoTce <> 1) OR
	   (@TpRegimeVinculoEmpregaticioAtual = 'C' AND NOT @TipoCargoTce IN (3,4))
	BEGIN
		/* Se existe um evento não enviado */
		SELECT TOP 1
			@IdNaoEnviado = EVT.UId
		FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER
			INNER JOIN INSERTED INS ON INS.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PARECER.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PARECER.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PARECER.EventoUId
		WHERE EVT.SituacaoUId <> 6
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.Data < CURRENT_TIMESTAMP

		IF NOT @IdNaoEnviado IS NULL
		BEGIN
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
		END		
	END

	DECLARE @EventoUId AS UNIQUEIDENTIFIER;
	/* INCLUSÃO DE NOVA SITUAÇÃO FUNCIONAL */
	IF (@SituacaoFuncionalAtual <> @SituacaoFuncionalAnterior) OR
	   (@SituacaoFuncionalAtual = 2 AND (@DataAposentadoAnterior <> @DataAposentadoAtual OR @IDInativoAnterior <> @IDInativoAtual)) OR
	   (@SituacaoFuncionalAtual = 3 AND (@DataAdmissaoAnterior <> @DataAdmissaoAtual OR @IDPensionistaAnterior <> @IDPensionistaAtual))
	BEGIN	
		SET @EventoUId = NEWID();

		/* INATIVO */
		IF @SituacaoFuncionalAtual = 2
		BEGIN
		    DECLARE @MotivoInativo SMALLINT = 0;

			IF @IDInativoAtual <> 0 
			BEGIN
				SET @MotivoInativo =  (SELECT Codigo FROM DORVOLIXEspecificacaoVinculoInativo WHERE ID = @IDInativoAtual)
			END

			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
			VALUES(
				@EventoUId,
				11,
				@UgFuncionario,
				'I',
				1,
				@DataAposentadoAtual);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario
				)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				@DataAposentadoAtual,
				@MotivoInativo)
		END
		/* PENSIONISTA */
		ELSE IF @SituacaoFuncionalAtual = 3
		BEGIN
			DECLARE @MotivoPensionista SMALLINT = 0;

			IF @IDPensionistaAtual <> 0 
			BEGIN
				SET @MotivoPensionista =  (SELECT Codigo FROM DORVOLIXEspecificacaoVinculoPensionista WHERE ID = @IDPensionistaAtual)
			END

			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
			VALUES(
				@EventoUId,
				12,
				@UgFuncionario,
				'I',
				1,
				@DataAdmissaoAtual);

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
				@DataAdmissaoAtual,
				@MotivoPensionista)
		END
	END

	/* INCLUSÃO DE NOVO VÍNCULO EMPREGATÍCIO */
	IF @TpRegimeVinculoEmpregaticioAtual <> @TpRegimeVinculoEmpregaticioAnterior and @PenalidadeDisciplinar = 0 and @inCargoPoliticoAtual = 0
	BEGIN
		SET @EventoUId = NEWID();
		/* ESTATUTÁRIO */
		IF @TpRegimeVinculoEmpregaticioAtual = 'E'
		BEGIN
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
			VALUES(
				@EventoUId,
				7,
				@UgFuncionario,
				'I',
				1,
				CASE WHEN @DataAdmissaoAtual > GETDATE() THEN
					@DataAdmissaoAtual
				ELSE
					GETDATE()
				END
				);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc)			
		END
		/* CELETISTA */
		ELSE
		BEGIN
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId)
			VALUES(
				@EventoUId,
				8,
				@UgFuncionario,
				'I',
				1);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INGRESSO(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc)
		END

		SET @GravarAlteracaoCargoLotacao = 'N'
	END

	declare @TpRegimeVinculoEmpregaticioFuncionario varchar(1);

	if @inCargoPoliticoAtual = 1 
	   BEGIN
	   set @TpRegimeVinculoEmpregaticioFuncionario = ''
	   END
    else
	   BEGIN
	   set @TpRegimeVinculoEmpregaticioFuncionario = @TpRegimeVinculoEmpregaticioAtual
	   END
	
	IF @GravarAlteracaoCargoLotacao = 'S' AND
	   ((@CargoAtual <> @CargoAnterior) OR
	    (@LocalAtual <> @LocalAnterior) 
		--OR ((@EscalaTrabalhoaAtual <> @EscalaTrabalhoaAnterior) AND (@QtdHorasEscalaAtual <> @QtdHorasEscalaAnterior))
		)
	BEGIN
        exec DORVOLIX_EventosFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario, @SituacaoFuncional = @SituacaoFuncionalAtual, @TpRegimeVinculoEmpregaticioAtual = @TpRegimeVinculoEmpregaticioFuncionario, @DtAdmissao = @DataAdmissaoAtual;
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;
	END

	/* INCLUSÃO DO PARECER DO CONTROLE INTERNO */
	/* Indica o Parecer do Controle Interno sobre os atos de pessoal de Ingresso Estatutário para 'Cargo Efetivo' e Ingresso CLT e Contratação por Tempo Determinado. */
	IF ((@TpRegimeVinculoEmpregaticioAtual = 'E' AND @TipoCargoTce = 1) OR
	   (@TpRegimeVinculoEmpregaticioAtual = 'C' AND @TipoCargoTce IN (3,4))) AND
	   (@SituacaoFuncionalAtual NOT IN (2,3)) AND
	   (@PenalidadeDisciplinar IS NOT NULL)
	BEGIN
		/* Se existe uma inclusão ou alteração não enviada, não faz nada */
		IF NOT EXISTS(SELECT TOP 1 1
					FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER
					INNER JOIN INSERTED INS ON ins.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PARECER.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PARECER.sqContrato
					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PARECER.EventoUId
					WHERE EVT.Data < CURRENT_TIMESTAMP
					ORDER BY EVT.Data DESC)
		BEGIN

		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
			SELECT TOP 1
				@IdUltimoRegistroEnviado = EVT.UId,
				@IdSituacaoUltimoRegistroEnviado = SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER			    
				INNER JOIN INSERTED INS ON ins.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PARECER.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PARECER.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PARECER.EventoUId
			WHERE EVT.Data < CURRENT_TIMESTAMP
			ORDER BY EVT.Data DESC
		
			IF @IdSituacaoUltimoRegistroEnviado <> 6
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP
				WHERE UId = @IdUltimoRegistroEnviado
			END
            ELSE
			BEGIN
		/* PARECER CONTROLE INTERNO */

			IF @IdSituacaoUltimoRegistroEnviado = 6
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
					9,
					@UgFuncionario,
					'E',
					1,
					@IdUltimoRegistroEnviado);

				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PARECER(
					EventoUId,
					cdMatricula,
					sqContrato)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc);
			END;
					
				SET @EventoUId = NEWID();
				INSERT INTO DORVOLIX_EVENTOS(
					UId,
					TipoEventoUId,
					UnidadeGestora,
					Operacao,
					SituacaoUId)
				VALUES(
					@EventoUId,
					9,
					@UgFuncionario,
					'I',
					1);
	
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PARECER(
					EventoUId,
					cdMatricula,
					sqContrato)
				VALUES(
					@EventoUId,
					@MatriculaFunc,
					@ContratoFunc)
			END
		END
	END
	IF @DataAdmissaoAnterior <> @DataAdmissaoAtual
	BEGIN

      DECLARE @cursor CURSOR;
	  DECLARE @uIdAtivo AS UNIQUEIDENTIFIER;
	  DECLARE @uIdFuncionario AS UNIQUEIDENTIFIER;
	  DECLARE @SituacaoUId AS INTEGER
	  DECLARE @tipoEvento AS INTEGER

	  SET @cursor = CURSOR FOR
	    SELECT EVT.UId, EVT.TipoEventoUId, EVT.SituacaoUId, EFA.UId as uIdAtivo, EFC.UId as uIdFuncionario
			FROM DORVOLIX_EVENTOS EVT
		LEFT JOIN DORVOLIX_EVENTOFUNCIONARIO_ATIVO EFA ON EVT.UId = EFA.EventoUId
		LEFT JOIN DORVOLIX_EVENTOFUNCIONARIO       EFC ON EVT.UId = EFC.EventoUId
		WHERE EVT.TipoEventoUId IN (6, 10)
		AND ((EFA.cdMatricula IS NOT NULL AND EFA.cdMatricula = @MatriculaFunc) OR (EFC.cdMatricula IS NOT NULL AND EFC.cdMatricula = @MatriculaFunc))
		AND EVT.UIdCancelar IS NULL
		AND EVT.Operacao <> 'E'
		AND NOT EXISTS(SELECT TOP 1 1 
						 FROM DORVOLIX_EVENTOS X
						 WHERE X.UIdCancelar = EVT.UId);


     OPEN @cursor;
	 FETCH NEXT FROM @cursor 
	 INTO  @EventoUId, @tipoEvento, @SituacaoUId,  @uIdAtivo, @uIdFuncionario;

	 DECLARE @NovoUId AS UNIQUEIDENTIFIER;
     WHILE @@FETCH_STATUS = 0
	 BEGIN
	   if @SituacaoUId <> 6
	   BEGIN
         IF @tipoEvento = 10
		 BEGIN
		   UPDATE DORVOLIX_EVENTOFUNCIONARIO_ATIVO SET
		       DataMovimentoFuncionario = @DataAdmissaoAtual
		  WHERE UId =  @uIdAtivo; 
         END
         UPDATE DORVOLIX_EVENTOS SET
		    Data = @DataAdmissaoAtual
		  WHERE UId =  @EventoUId;
	   END
       ELSE
	   BEGIN
	     SET @NovoUId = NEWID();
		 INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				UIdCancelar,
				Data)
		 VALUES(
				@NovoUId,
				@tipoEvento,
				@UgFuncionario,
				'E',
				1,
				@EventoUId,
				@DataAdmissaoAtual);

	     SET @NovoUId = NEWID();
	     INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId,
				Data)
	     VALUES(
				@NovoUId,
				@tipoEvento,
				@UgFuncionario,
				'I',
				1,
				@DataAdmissaoAtual);
         IF @tipoEvento = 10
		 BEGIN
           INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				TipoMovimentoFuncionario,
				DataMovimentoFuncionario )
		   VALUES(
				@NovoUId,
				@MatriculaFunc,
				@ContratoFunc,
				1, 
				@DataAdmissaoAtual)
		END
		ELSE
		BEGIN
          INSERT INTO DORVOLIX_EVENTOFUNCIONARIO(
				EventoUId,
				cdMatricula,
				sqContrato)
		  VALUES(
				@NovoUId,
				@MatriculaFunc,
				@ContratoFunc)
		 END
	   END
       FETCH NEXT FROM @cursor 
	   INTO  @EventoUId, @tipoEvento, @SituacaoUId,  @uIdAtivo, @uIdFuncionario;
     END
   END
	--Evento de horas alteradas
	IF (
		--(@EscalaTrabalhoaAtual <> @EscalaTrabalhoaAnterior) or 
		(@QtdHorasEscalaAtual <> @QtdHorasEscalaAnterior)
		)
	BEGIN
		SELECT TOP 1
		@IdNaoEnviado = EVT.UId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
		INNER JOIN INSERTED INS ON INS.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE EVT.SituacaoUId <> 6
		AND EVT.UnidadeGestora = @UgFuncionario
		AND EVT.Data < CURRENT_TIMESTAMP
		AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario IN(28, 29)

		IF NOT @IdNaoEnviado IS NULL
		BEGIN
			EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdNaoEnviado
		END

		IF(@QtdHorasEscalaAtual > @QtdHorasEscalaAnterior)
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
					'I', --ajustar
					1,
					@DataAdmissaoAtual);
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				TipoMovimentoFuncionario,
				DataMovimentoFuncionario )
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				28, 
				@DataAdmissaoAtual);		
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
					'I', -- ajustar
					1,
					@DataAdmissaoAtual);
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				TipoMovimentoFuncionario,
				DataMovimentoFuncionario )
			VALUES(
				@EventoUId,
				@MatriculaFunc,
				@ContratoFunc,
				29, 
				@DataAdmissaoAtual);		
		END	
	END

END"
        ' After clearing old events, DORVOLIX_FUNCIONARIO_AU queues new ones. It queues type 11 or
        ' 12 for a new situation or a changed motive or date. It queues type 7 or 8 when the
        ' regime changed, PenalidadeDisciplinar equals 0 and the cargo is not political, which
        ' also stops the cargo/local path. Otherwise a cargo or local change goes to
        ' DORVOLIX_EventosFuncionario, with '' as the regime for a political cargo. An admission
        ' change moves unprocessed type-6 and type-10 events of the matrícula to the new date. It
        ' answers processed ones with an 'E' cancel plus a fresh 'I'. Hours rising from 180 to 240
        ' queue type 10 with movement 28; a fall queues 29.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' ROTINAS AUXILIARES PARA A TRIGGER DORVOLIX_FUNCIONARIO_AD/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'P' AND name = 'DORVOLIX_EXCLUIREVENTOSFUNCIONARIO')
	DROP PROCEDURE DORVOLIX_EXCLUIREVENTOSFUNCIONARIO"
        ' The procedure is found with the sys.objects type 'P' rather than 'TR'. It is replaced
        ' before DORVOLIX_FUNCIONARIO_AD, so the new trigger is created against the new procedure
        ' body.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' DORVOLIX_EXCLUIREVENTOSFUNCIONARIO does nothing for an unknown id or an event with status 6.
        ' Otherwise it removes the event from each lot it belongs to, deletes any lot that ends up
        ' empty, and deletes the event last. Rows in the per-type detail tables are not touched.
        sql = "

CREATE PROCEDURE DORVOLIX_EXCLUIREVENTOSFUNCIONARIO(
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

	IF @SituacaoUId = 6 -- Processado com sucesso
	BEGIN
		RETURN;
	END

	BEGIN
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
	END
"
        ' DORVOLIX_EXCLUIREVENTOSFUNCIONARIO walks the event's lots through a local cursor
        ' variable, so repeated calls within one trigger do not clash over a cursor name. Example:
        ' an event linked to lot A, which holds three events, and to lot B, which holds only this
        ' one, leaves A with two links and deletes B entirely. All link rows in
        ' DORVOLIX_EVENTOLOTEEVENTOS are removed before the DORVOLIX_EVENTOS row, so no link is
        ' left pointing at the deleted event.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA FUNCIONARIO/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_FUNCIONARIO_AD')
	DROP TRIGGER DORVOLIX_FUNCIONARIO_AD"
        ' DORVOLIX_FUNCIONARIO_AD is dropped only after DORVOLIX_EXCLUIREVENTOSFUNCIONARIO has
        ' been recreated, which keeps the order the method summary requires.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' Replaces DORVOLIX_FUNCIONARIO_AD. The UG is worked out here from DELETED and the organograma
        ' parameters. A lotação matches when the lotação code of the employee's local starts with
        ' its code: a parametrized '01' matches '0102'. It removes every unsent general,
        ' situation, regime and parecer event for the deleted contract through
        ' DORVOLIX_EXCLUIREVENTOSFUNCIONARIO. Events already processed (status 6) are kept. The
        ' procedure is created just before this trigger.
        sql = "

CREATE TRIGGER DORVOLIX_FUNCIONARIO_AD
 ON [dbo].[FUNCIONARIO]
 AFTER DELETE
AS 
BEGIN
	SET NOCOUNT ON;
		
	DECLARE @CargoAtual AS INTEGER;
	DECLARE @CargoAnterior AS INTEGER;
	DECLARE @LocalAtual AS INTEGER;
	DECLARE @LocalAnterior AS INTEGER;
	DECLARE @SituacaoFuncionalAtual AS SMALLINT;
	DECLARE @SituacaoFuncionalAnterior AS SMALLINT;
	DECLARE @TpRegimeVinculoEmpregaticioAtual AS VARCHAR(1);
	DECLARE @TpRegimeVinculoEmpregaticioAnterior AS VARCHAR(1);
	DECLARE @NomeTipoCargo AS VARCHAR(50);
	DECLARE @TipoCargoTce AS INTEGER;
    DECLARE @EscalaTrabalhoaAtual AS INTEGER;
	DECLARE @EscalaTrabalhoaAnterior AS INTEGER;
	DECLARE @QtdHorasEscalaAtual AS DECIMAL;
	DECLARE @QtdHorasEscalaAnterior AS DECIMAL;
    DECLARE @DataAdmissaoAtual AS DATE;
    DECLARE @DataAdmissaoAnterior AS DATE;
    DECLARE @IdTipoParecerInterno AS INTEGER;
    DECLARE @PenalidadeDisciplinar AS SMALLINT;
	DECLARE @inCargoPoliticoAtual AS SMALLINT;
	DECLARE @inCargoPoliticoAnterior AS SMALLINT;
	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	
	SELECT
		@SituacaoFuncionalAnterior = DEL.inSituacaoFuncional,
		@TpRegimeVinculoEmpregaticioAnterior = B.tpRegimeContrato,
		@CargoAnterior = DEL.CdCargo,
		@LocalAnterior = DEL.CdLocal,
		@EscalaTrabalhoaAnterior = DEL.CdEscalaTrabalho,
		@QtdHorasEscalaAnterior = ESC.nrHorasDia * 30,
		@DataAdmissaoAnterior = DEL.DtAdmissao,
		@inCargoPoliticoAnterior = coalesce(TCEC.inCargoPolitico,0),
		@MatriculaFunc = DEL.cdMatricula,
		@ContratoFunc = DEL.sqContrato
	FROM DELETED DEL
		INNER JOIN VINCULOEMPREGATICIO B ON B.CdVinculoEmpregaticio = DEL.CdVinculoEmpregaticio
		INNER JOIN ESCALA ESC ON ESC.cdEscala = DEL.CdEscalaTrabalho
		LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = DEL.CdCargo

	DECLARE @UgFuncionario AS VARCHAR(5);
	SELECT
		@UgFuncionario = UG.CD_UNIDADE_GESTORA
	FROM DELETED FUNC
		INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = (SELECT cdOrganograma FROM EMPRESA)	
		INNER JOIN LOTACAO LOTACOES ON LOTACOES.cdOrganograma = ORG.cdOrganograma
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL UGN ON UGN.CD_ORGANOGRAMA = LOTACOES.cdOrganograma
												   AND UGN.CD_NIVEL = LOTACOES.NrNivel
		INNER JOIN DORVOLIX_PARAMETRIZACAO_UG UG ON UG.CD_LOTACAO = LOTACOES.cdLotacao
	WHERE cdMatricula = @MatriculaFunc
	  AND sqContrato = @ContratoFunc
	  AND (SELECT LOT.cdLotacao
		   FROM LOTACAO LOT
		   WHERE LOT.cdOrganograma = ORG.cdOrganograma
			 AND LOT.cdLocal = FUNC.CdLocal) LIKE LOTACOES.cdLotacao + '%'
	
	DECLARE @IdNaoEnviado AS UNIQUEIDENTIFIER
	/* EXCLUSÕES DE SITUAÇÃO FUNCIONAL ANTERIOR NÃO ENVIADA OU NÃO PROCESSADA PELO TCE */
       SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

		IF NOT @IdNaoEnviado IS NULL
		   BEGIN
		  	  EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado
      	   END
	
		/* ATIVO */
		IF @SituacaoFuncionalAnterior = 1
		BEGIN
			/* Se existe um evento não enviado */			
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado

			END
		END
		/* INATIVO */
		ELSE IF @SituacaoFuncionalAnterior = 2
		BEGIN
			/* Se existe um evento não enviado */
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INATIVO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado
			END
		END
		/* PENSIONISTA */
		ELSE IF @SituacaoFuncionalAnterior = 3
		BEGIN
			/* Se existe um evento não enviado */
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado
			END
		END
	
	/* EXCLUSÕES DE VÍNCULO EMPREGATÍCIO ANTERIOR NÃO ENVIADA OU NÃO PROCESSADA PELO TCE */

		/* ESTATUTÁRIO */
		IF @TpRegimeVinculoEmpregaticioAnterior = 'E'
		BEGIN
			/* Se existe um evento não enviado */			
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado
			END
		END
		/* CELETISTA */
		ELSE IF @TpRegimeVinculoEmpregaticioAnterior = 'C'
		BEGIN
			/* Se existe um evento não enviado */
						
			SELECT TOP 1
				@IdNaoEnviado = EVT.UId
			FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO
				INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.EventoUId
			WHERE EVT.SituacaoUId <> 6
			  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP
			  
			IF NOT @IdNaoEnviado IS NULL
			BEGIN
				EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado

			  END

		
		END
		
	/* Exclusão do parecer do controle interno */
	/* Indica o Parecer do Controle Interno sobre os atos de pessoal de Ingresso Estatutário para 'Cargo Efetivo' e Ingresso CLT e Contratação por Tempo Determinado. */

		/* Se existe um evento não enviado */
		SELECT TOP 1
			@IdNaoEnviado = EVT.UId
		FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER
			INNER JOIN DELETED DEL ON DEL.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PARECER.cdMatricula AND DEL.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PARECER.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PARECER.EventoUId
		WHERE EVT.SituacaoUId <> 6
			AND EVT.UnidadeGestora = @UgFuncionario
			AND EVT.Data < CURRENT_TIMESTAMP

		IF NOT @IdNaoEnviado IS NULL
		BEGIN
			EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId = @IdNaoEnviado
		END		
END"
        ' In DORVOLIX_FUNCIONARIO_AD, all values come from DELETED. When no lotação
        ' parametrization matches, @UgFuncionario stays null. Every lookup then compares
        ' UnidadeGestora = NULL, which is never true, so nothing is removed. Each lookup is TOP 1
        ' without ORDER BY, so one delete removes at most one pending event from each table it
        ' checks: the general one, the one for the old situation (1, 2 or 3), the one for the old
        ' regime ('E' or 'C'), and the parecer. The scalar subquery over LOTACAO must yield one
        ' row for the employee's local, or SQL Server raises an error.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA DORVOLIX_FUNCIONARIO/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_FUNCIONARIO_AIU')
	DROP TRIGGER DORVOLIX_FUNCIONARIO_AIU"
        ' DORVOLIX_FUNCIONARIO_AIU sits on DORVOLIX_FUNCIONARIO, not on FUNCIONARIO, so edits to a
        ' contract's TCE side data queue 'A' events through it. The FUNCIONARIO triggers above
        ' only read that table through LEFT JOINs.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' DORVOLIX_FUNCIONARIO_AIU returns on an update that changed none of its nine tracked
        ' columns, compared NULL-aware. It then fills @EventosVerificarInserir with at most two
        ' checks. Id 1 is the situation check: type 10 only when dataEventoDesaposentadoria is
        ' set, or type 11 or 12 when the matching motive changed. Id 2 is the regime check: type 7
        ' for 'E' when habilitation, penalty, judicial or act fields changed, or type 8 for any
        ' other regime when dataInicioVigenciaAto changed. On insert DELETED is empty, so each
        ' branch passes its 'no deleted rows' test.
        sql = "
CREATE TRIGGER DORVOLIX_FUNCIONARIO_AIU
 ON DORVOLIX_FUNCIONARIO
 AFTER INSERT, UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF EXISTS(select TOP 1 1 from deleted) AND 
	   NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_FUNCIONARIO A
					  INNER JOIN inserted INS ON INS.cdMatricula = A.cdMatricula AND INS.sqContrato = A.sqContrato
					  INNER JOIN deleted DEL ON DEL.cdMatricula = A.cdMatricula AND DEL.sqContrato = A.sqContrato
				  WHERE (INS.descricaoHabilitacao <> DEL.descricaoHabilitacao)
				     OR ((INS.descricaoHabilitacao IS NULL) AND (NOT DEL.descricaoHabilitacao IS NULL))
					 OR ((NOT INS.descricaoHabilitacao IS NULL) AND (DEL.descricaoHabilitacao IS NULL))

					 OR (INS.penalidadeDisciplinar <> DEL.penalidadeDisciplinar)
				     OR ((INS.penalidadeDisciplinar IS NULL) AND (NOT DEL.penalidadeDisciplinar IS NULL))
					 OR ((NOT INS.penalidadeDisciplinar IS NULL) AND (DEL.penalidadeDisciplinar IS NULL))

					 OR (INS.numeroDescisaoJudicial <> DEL.numeroDescisaoJudicial)
				     OR ((INS.numeroDescisaoJudicial IS NULL) AND (NOT DEL.numeroDescisaoJudicial IS NULL))
					 OR ((NOT INS.numeroDescisaoJudicial IS NULL) AND (DEL.numeroDescisaoJudicial IS NULL))

					 OR (INS.dataDescisaoJudicial <> DEL.dataDescisaoJudicial)
				     OR ((INS.dataDescisaoJudicial IS NULL) AND (NOT DEL.dataDescisaoJudicial IS NULL))
					 OR ((NOT INS.dataDescisaoJudicial IS NULL) AND (DEL.dataDescisaoJudicial IS NULL))

					 OR (INS.nrEspecificacaoInativo <> DEL.nrEspecificacaoInativo)
				     OR ((INS.nrEspecificacaoInativo IS NULL) AND (NOT DEL.nrEspecificacaoInativo IS NULL))
					 OR ((NOT INS.nrEspecificacaoInativo IS NULL) AND (DEL.nrEspecificacaoInativo IS NULL))

					 OR (INS.IdEspecificacaoVinculoPensionista <> DEL.IdEspecificacaoVinculoPensionista)
				     OR ((INS.IdEspecificacaoVinculoPensionista IS NULL) AND (NOT DEL.IdEspecificacaoVinculoPensionista IS NULL))
					 OR ((NOT INS.IdEspecificacaoVinculoPensionista IS NULL) AND (DEL.IdEspecificacaoVinculoPensionista IS NULL))

					 OR (INS.dataInicioVigenciaAto <> DEL.dataInicioVigenciaAto)
				     OR ((INS.dataInicioVigenciaAto IS NULL) AND (NOT DEL.dataInicioVigenciaAto IS NULL))
					 OR ((NOT INS.dataInicioVigenciaAto IS NULL) AND (DEL.dataInicioVigenciaAto IS NULL))

					 OR (INS.dataEventoDesaposentadoria <> DEL.dataEventoDesaposentadoria)
				     OR ((INS.dataEventoDesaposentadoria IS NULL) AND (NOT DEL.dataEventoDesaposentadoria IS NULL))
					 OR ((NOT INS.dataEventoDesaposentadoria IS NULL) AND (DEL.dataEventoDesaposentadoria IS NULL))					 
		
					 OR (INS.idMovimentacaoDesaposentadoria <> DEL.idMovimentacaoDesaposentadoria)
				     OR ((INS.idMovimentacaoDesaposentadoria IS NULL) AND (NOT DEL.idMovimentacaoDesaposentadoria IS NULL))
					 OR ((NOT INS.idMovimentacaoDesaposentadoria IS NULL) AND (DEL.idMovimentacaoDesaposentadoria IS NULL)))
		return;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @SituacaoFuncionalFunc AS INTEGER;
	DECLARE @VinculoEmpregaticioFunc AS VARCHAR(1);
	DECLARE @NomeTipoCargo AS VARCHAR(50);
	DECLARE @TipoCargoTce AS INTEGER;
	DECLARE @DataDesaposentadoriaFunc AS DATE;
	DECLARE @MotivoDesaposentadoriaFunc AS SMALLINT;

	SELECT
		@MatriculaFunc = INS.cdMatricula,
		@ContratoFunc = INS.sqContrato,
		@SituacaoFuncionalFunc = FUNC.inSituacaoFuncional,
		@VinculoEmpregaticioFunc = VE.tpRegimeContrato,
		@NomeTipoCargo = TC.dsTipoCargo,
		@TipoCargoTce = TCTCE.cdTpCargoTC,
		@DataDesaposentadoriaFunc  = INS.dataEventoDesaposentadoria,
		@MotivoDesaposentadoriaFunc = INS.idMovimentacaoDesaposentadoria
	FROM INSERTED INS
		INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = INS.cdMatricula AND FUNC.SqContrato = INS.sqContrato
		INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FUNC.CdVinculoEmpregaticio
		INNER JOIN CARGO C ON C.CdCargo = FUNC.CdCargo
		INNER JOIN TIPOCARGO TC ON TC.cdTipoCargo = C.TpCargo
		LEFT JOIN DORVOLIXTipoCargoTC TCTCE ON TCTCE.cdTpCargo = C.TpCargo	

	DECLARE @UgFuncionario AS VARCHAR(5);
	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;

	DECLARE @TabelaEvento VARCHAR(100) = '';
	DECLARE @IdTipoEvento INTEGER = 0;
	DECLARE @EventosVerificarInserir TABLE (Id INT, Tabela VARCHAR(100), IdTipoEvento INT);

	

	/* Só grava evento de alteração se os campos que dizem respeito a situação funcional forem alterados*/
	/* ATIVO */
	IF @SituacaoFuncionalFunc = 1
	BEGIN
		IF NOT EXISTS(select TOP 1 1 from deleted) OR
		   (EXISTS(select TOP 1 1 from deleted) AND 
		    EXISTS(SELECT TOP 1 1
			 	   FROM DORVOLIX_FUNCIONARIO A
					   INNER JOIN inserted INS ON INS.cdMatricula = A.cdMatricula AND INS.sqContrato = A.sqContrato
					   INNER JOIN deleted DEL ON DEL.cdMatricula = A.cdMatricula AND DEL.sqContrato = A.sqContrato
				   WHERE   (INS.dataEventoDesaposentadoria <> DEL.dataEventoDesaposentadoria)
				     OR ((INS.dataEventoDesaposentadoria IS NULL) AND (NOT DEL.dataEventoDesaposentadoria IS NULL))
					 OR ((NOT INS.dataEventoDesaposentadoria IS NULL) AND (DEL.dataEventoDesaposentadoria IS NULL))					 
		
					 OR (INS.idMovimentacaoDesaposentadoria <> DEL.idMovimentacaoDesaposentadoria)
				     OR ((INS.idMovimentacaoDesaposentadoria IS NULL) AND (NOT DEL.idMovimentacaoDesaposentadoria IS NULL))
					 OR ((NOT INS.idMovimentacaoDesaposentadoria IS NULL) AND (DEL.idMovimentacaoDesaposentadoria IS NULL))))
		BEGIN
			IF not @DataDesaposentadoriaFunc is null
			   BEGIN
			      SET @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_ATIVO';
			      SET @IdTipoEvento = 10;
			   END
		END
	END
	/* INATIVO */
	ELSE IF @SituacaoFuncionalFunc = 2
	BEGIN
		IF NOT EXISTS(select TOP 1 1 from deleted) OR
		   (EXISTS(select TOP 1 1 from deleted) AND 
		    EXISTS(SELECT TOP 1 1
			 	   FROM DORVOLIX_FUNCIONARIO A
					   INNER JOIN inserted INS ON INS.cdMatricula = A.cdMatricula AND INS.sqContrato = A.sqContrato
					   INNER JOIN deleted DEL ON DEL.cdMatricula = A.cdMatricula AND DEL.sqContrato = A.sqContrato
				   WHERE (INS.nrEspecificacaoInativo <> DEL.nrEspecificacaoInativo)
					  OR ((INS.nrEspecificacaoInativo IS NULL) AND (NOT DEL.nrEspecificacaoInativo IS NULL))
					  OR ((NOT INS.nrEspecificacaoInativo IS NULL) AND (DEL.nrEspecificacaoInativo IS NULL))))
		BEGIN
			SET @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_INATIVO';
			SET @IdTipoEvento = 11;
		END
	END
	/* PENSIONISTA */
	ELSE IF @SituacaoFuncionalFunc = 3
	BEGIN
		IF NOT EXISTS(select TOP 1 1 from deleted) OR
		   (EXISTS(select TOP 1 1 from deleted) AND 
		    EXISTS(SELECT TOP 1 1
				   FROM DORVOLIX_FUNCIONARIO A
					   INNER JOIN inserted INS ON INS.cdMatricula = A.cdMatricula AND INS.sqContrato = A.sqContrato
					   INNER JOIN deleted DEL ON DEL.cdMatricula = A.cdMatricula AND DEL.sqContrato = A.sqContrato
				   WHERE (INS.IdEspecificacaoVinculoPensionista <> DEL.IdEspecificacaoVinculoPensionista)
					  OR ((INS.IdEspecificacaoVinculoPensionista IS NULL) AND (NOT DEL.IdEspecificacaoVinculoPensionista IS NULL))
					  OR ((NOT INS.IdEspecificacaoVinculoPensionista IS NULL) AND (DEL.IdEspecificacaoVinculoPensionista IS NULL))))
		BEGIN
			SET @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA';
			SET @IdTipoEvento = 12;
		END
	END;

	IF @IdTipoEvento > 0
	BEGIN
		INSERT INTO @EventosVerificarInserir VALUES(1, @TabelaEvento, @IdTipoEvento);		
	END;
	
	SET @IdTipoEvento = 0
	/* ESTATUTARIO */
	IF @VinculoEmpregaticioFunc = 'E'
	BEGIN
		IF NOT EXISTS(select TOP 1 1 from deleted) OR
		   (EXISTS(select TOP 1 1 from deleted) AND 
		    EXISTS(SELECT TOP 1 1
				   FROM DORVOLIX_FUNCIONARIO A
					   INNER JOIN inserted INS ON INS.cdMatricula = A.cdMatricula AND INS.sqContrato = A.sqContrato
					   INNER JOIN deleted DEL ON DEL.cdMatricula = A.cdMatricula AND DEL.sqContrato = A.sqContrato
				   WHERE (INS.descricaoHabilitacao <> DEL.descricaoHabilitacao)
					  OR ((INS.descricaoHabilitacao IS NULL) AND (NOT DEL.descricaoHabilitacao IS NULL))
					  OR ((NOT INS.descricaoHabilitacao IS NULL) AND (DEL.descricaoHabilitacao IS NULL))
					  
					  OR (INS.penalidadeDisciplinar <> DEL.penalidadeDisciplinar)
					  OR ((INS.penalidadeDisciplinar IS NULL) AND (NOT DEL.penalidadeDisciplinar IS NULL))
					  OR ((NOT INS.penalidadeDisciplinar IS NULL) AND (DEL.penalidadeDisciplinar IS NULL))
					  
					  OR (INS.numeroDescisaoJudicial <> DEL.numeroDescisaoJudicial)
					  OR ((INS.numeroDescisaoJudicial IS NULL) AND (NOT DEL.numeroDescisaoJudicial IS NULL))
					  OR ((NOT INS.numeroDescisaoJudicial IS NULL) AND (DEL.numeroDescisaoJudicial IS NULL))
					  
					  OR (INS.dataDescisaoJudicial <> DEL.dataDescisaoJudicial)
					  OR ((INS.dataDescisaoJudicial IS NULL) AND (NOT DEL.dataDescisaoJudicial IS NULL))
					  OR ((NOT INS.dataDescisaoJudicial IS NULL) AND (DEL.dataDescisaoJudicial IS NULL))
					  						  						  
					  OR (INS.dataInicioVigenciaAto <> DEL.dataInicioVigenciaAto)
					  OR ((INS.dataInicioVigenciaAto IS NULL) AND (NOT DEL.dataInicioVigenciaAto IS NULL))
					  OR ((NOT INS.dataInicioVigenciaAto IS NULL) AND (DEL.dataInicioVigenciaAto IS NULL))))
		BEGIN
			SET @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO'
			SET @IdTipoEvento = 7
		END
	END
	/* CELETISTA */
	ELSE
	BEGIN
		IF NOT EXISTS(select TOP 1 1 from deleted) OR
		   (EXISTS(select TOP 1 1 from deleted) AND 
		    EXISTS(SELECT TOP 1 1
				   FROM DORVOLIX_FUNCIONARIO A
					   INNER JOIN inserted INS ON INS.cdMatricula = A.cdMatricula AND INS.sqContrato = A.sqContrato
					   INNER JOIN deleted DEL ON DEL.cdMatricula = A.cdMatricula AND DEL.sqContrato = A.sqContrato
				   WHERE (INS.dataInicioVigenciaAto <> DEL.dataInicioVigenciaAto)
					  OR ((INS.dataInicioVigenciaAto IS NULL) AND (NOT DEL.dataInicioVigenciaAto IS NULL))
					  OR ((NOT INS.dataInicioVigenciaAto IS NULL) AND (DEL.dataInicioVigenciaAto IS NULL))))
		BEGIN
			SET @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_INGRESSO'
			SET @IdTipoEvento = 8
		END
	END
	IF @IdTipoEvento > 0
	BEGIN
		INSERT INTO @EventosVerificarInserir VALUES(2, @TabelaEvento, @IdTipoEvento);
	END 
	/* Executa as verificações e inserções nos registros da tabela temporária @EventosVerificarInserir */
	DECLARE @idx INT
	DECLARE @totalVerificacoes INT;
	SELECT @totalVerificacoes = COUNT(*) FROM @EventosVerificarInserir;

	SELECT @idx = 1
	WHILE (@idx <= @totalVerificacoes)
	BEGIN
		SELECT
			@TabelaEvento = Tabela,
			@IdTipoEvento = IdTipoEvento
		FROM @EventosVerificarInserir
		WHERE id = @idx;

		DECLARE @Existe BIT;
		DECLARE @IdUltimoRegEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegEnviado INT;

		IF @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_ATIVO'
		BEGIN
			SELECT TOP 1 @Existe = 1
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO   A
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 0
		  	  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			SELECT TOP 1
				@IdUltimoRegEnviado = EVT.UId,
				@IdSituacaoUltimoRegEnviado = SituacaoUId
			from DORVOLIX_EVENTOFUNCIONARIO_ATIVO A
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 1
			  AND EVT.UnidadeGestora = @UgFuncionario
			ORDER BY EVT.Data DESC
		END
		ELSE IF @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_INATIVO'
		BEGIN
			SELECT TOP 1 @Existe = 1
			FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO  A
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 0
		  	  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			SELECT TOP 1
				@IdUltimoRegEnviado = EVT.UId,
				@IdSituacaoUltimoRegEnviado = SituacaoUId
			from DORVOLIX_EVENTOFUNCIONARIO_INATIVO A
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 1
			  AND EVT.UnidadeGestora = @UgFuncionario
			ORDER BY EVT.Data DESC
		END
		ELSE IF @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA'
		BEGIN
			SELECT TOP 1 @Existe = 1
			FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA  A
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 0
		  	  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			SELECT TOP 1
				@IdUltimoRegEnviado = EVT.UId,
				@IdSituacaoUltimoRegEnviado = SituacaoUId
			from DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA A
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 1
			  AND EVT.UnidadeGestora = @UgFuncionario
			ORDER BY EVT.Data DESC
		END		
		ELSE IF @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO'
		BEGIN
			SELECT TOP 1 @Existe = 1
			FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO A
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 0
		  	  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			SELECT TOP 1
				@IdUltimoRegEnviado = EVT.UId,
				@IdSituacaoUltimoRegEnviado = SituacaoUId
			from DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO A
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 1
			  AND EVT.UnidadeGestora = @UgFuncionario
			ORDER BY EVT.Data DESC
		END	
		ELSE IF @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_INGRESSO'
		BEGIN
			SELECT TOP 1 @Existe = 1
			FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO A  
			  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 0
		  	  AND EVT.UnidadeGestora = @UgFuncionario
			  AND EVT.Data < CURRENT_TIMESTAMP

			SELECT TOP 1
				@IdUltimoRegEnviado = EVT.UId,
				@IdSituacaoUltimoRegEnviado = SituacaoUId
			from DORVOLIX_EVENTOFUNCIONARIO_INGRESSO A
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = A.EventoUId
			WHERE A.cdMatricula = @MatriculaFunc
			  AND A.sqContrato = @ContratoFunc
			  AND EVT.JaEnviado = 1
			  AND EVT.UnidadeGestora = @UgFuncionario
			ORDER BY EVT.Data DESC
		END	

		IF @Existe = 1
			RETURN;

		IF @IdSituacaoUltimoRegEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegEnviado 

			return;
		END

		DECLARE @EventoUId AS UNIQUEIDENTIFIER = NEWID();
		INSERT INTO DORVOLIX_EVENTOS(
			UId,
			TipoEventoUId,
			UnidadeGestora,
			Operacao,
			SituacaoUId)
		VALUES(
			@EventoUId,
			@IdTipoEvento,
			@UgFuncionario,
			'A',
			1);

	    DECLARE @Sql nvarchar(MAX);
		IF @TabelaEvento = 'DORVOLIX_EVENTOFUNCIONARIO_ATIVO' 
		BEGIN
			SET @Sql = N'
			INSERT INTO ' + @TabelaEvento + '(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario)
			VALUES(
				@EvtUId,
				@MatFunc,
				@ContFunc,
				@DataDesaposentadoriaFunc, 
				@MotivoDesaposentadoriaFunc
				)'
			EXEC sp_executesql @Sql, N'@EvtUId UNIQUEIDENTIFIER, @MatFunc INT, @ContFunc SMALLINT, @DataDesaposentadoriaFunc DATE, @MotivoDesaposentadoriaFunc SMALLINT', @EventoUId, @MatriculaFunc, @ContratoFunc, @DataDesaposentadoriaFunc, @MotivoDesaposentadoriaFunc;
		END
		ELSE
		BEGIN
			SET @Sql = N'
			INSERT INTO ' + @TabelaEvento + '(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EvtUId,
				@MatFunc,
				@ContFunc)'
			EXEC sp_executesql @Sql, N'@EvtUId UNIQUEIDENTIFIER, @MatFunc INT, @ContFunc SMALLINT', @EventoUId, @MatriculaFunc, @ContratoFunc
		END
		
		SELECT @idx = @idx + 1 
	END		
END"
        ' Each pass of the DORVOLIX_FUNCIONARIO_AIU loop looks in the checked table for a pending
        ' event (JaEnviado = 0, Data before now) and for the latest sent one. A pending event ends
        ' the whole trigger and skips any later check. A sent event whose status is not 6 is
        ' re-queued, and the trigger ends. With no sent event the status stays null, the <> 6 test
        ' is unknown, and an 'A' event is inserted, just as after a processed one. Example: an
        ' inactive (2) 'C' contract whose nrEspecificacaoInativo changes gets one check,
        ' INATIVO/11, and so one 'A' event. The dynamic INSERT's table name comes from the five
        ' literals set above.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA DORVOLIX_FUNCIONARIO/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_FUNCIONARIO_AIN')
	DROP TRIGGER DORVOLIX_FUNCIONARIO_AIN"
        ' DORVOLIX_FUNCIONARIO carries both an INSERT-only trigger and an INSERT, UPDATE trigger. On
        ' insert both fire, and their order is not set here.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' Replaces DORVOLIX_FUNCIONARIO_AIN. It considers a type-9 parecer event only when both
        ' IdTipoParecerInterno and penalidadeDisciplinar are set. The contract must also be 'E'
        ' with TCE cargo type 1, or 'C' with type 3 or 4, and must not be inactive (2) or a
        ' pensioner (3).
        sql = "
CREATE TRIGGER DORVOLIX_FUNCIONARIO_AIN
 ON DORVOLIX_FUNCIONARIO
 AFTER INSERT
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

	DECLARE @CdMatricula AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
    DECLARE @IdTipoParecerInterno AS INTEGER;
    DECLARE @PenalidadeDisciplinar AS SMALLINT;
	DECLARE @TipoCargoTce AS INTEGER;
	DECLARE @TpRegimeVinculoEmpregaticio AS VARCHAR(1);
	DECLARE @SituacaoFuncionalAtual AS INTEGER;
	
	SELECT 
		@CdMatricula = INS.cdMatricula,
	    @ContratoFunc = INS.sqContrato,
		@IdTipoParecerInterno = INS.IdTipoParecerInterno,
		@PenalidadeDisciplinar= INS.penalidadeDisciplinar,
		@TipoCargoTce = TCA.cdTpCargoTC,
		@TpRegimeVinculoEmpregaticio = VIN.tpRegimeContrato,
		@SituacaoFuncionalAtual = FUN.InSituacaoFuncional
	FROM INSERTED INS
	INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = INS.cdMatricula AND FUN.SqContrato = INS.sqContrato
	INNER JOIN CARGO CAR ON CAR.CdCargo = FUN.CdCargo
	LEFT JOIN DORVOLIXTipoCargoTC TCA ON TCA.cdTpCargo = CAR.TpCargo
	INNER JOIN VINCULOEMPREGATICIO VIN ON VIN.CdVinculoEmpregaticio = FUN.CdVinculoEmpregaticio;


	IF (@IdTipoParecerInterno IS NULL) OR (@PenalidadeDisciplinar IS NULL) OR 
	  ( not ((@TpRegimeVinculoEmpregaticio = 'E' AND @TipoCargoTce = 1) OR
	   (@TpRegimeVinculoEmpregaticio = 'C' AND @TipoCargoTce IN (3,4)))) OR
	  (@SituacaoFuncionalAtual IN (2,3))
	  return
	  
	/* Se existe uma inclusão ou alteração não enviada, não faz nada */
	IF NOT EXISTS(SELECT TOP 1 1
		FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER
		INNER JOIN INSERTED INS ON ins.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PARECER.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PARECER.sqContrato
		INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PARECER.EventoUId
		WHERE  EVT.Data < CURRENT_TIMESTAMP)
	BEGIN
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;


		DECLARE @UgFuncionario AS VARCHAR(5);
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @CdMatricula, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;


		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		SELECT TOP 1
			@IdUltimoRegistroEnviado = EVT.UId,
			@IdSituacaoUltimoRegistroEnviado = SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER			    
			INNER JOIN INSERTED INS ON ins.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_PARECER.cdMatricula AND INS.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_PARECER.sqContrato
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_PARECER.EventoUId
		WHERE EVT.JaEnviado = 1
		ORDER BY EVT.Data DESC
		
		IF @IdSituacaoUltimoRegistroEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegistroEnviado
		END
        ELSE
		BEGIN
	/* PARECER CONTROLE INTERNO */
			DECLARE @EventoUId AS UNIQUEIDENTIFIER;

			IF @IdSituacaoUltimoRegistroEnviado = 6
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
					9,
					@UgFuncionario,
					'E',
					1,
					@IdUltimoRegistroEnviado);

				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PARECER(
					EventoUId,
					cdMatricula,
					sqContrato)
				VALUES(
					@EventoUId,
					@CdMatricula,
					@ContratoFunc)				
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
				9,
				@UgFuncionario,
				'I',
				1);
	
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PARECER(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@CdMatricula,
				@ContratoFunc)
		END
	END
END
"
        ' In DORVOLIX_FUNCIONARIO_AIN, the parecer path runs only when no parecer event of the
        ' contract has a Data before now. It then takes the latest event with JaEnviado = 1. If
        ' that event's status is not 6, it is re-queued. If it is 6, an 'E' type-9 event
        ' cancelling it through UIdCancelar is queued before a fresh 'I' one. If none is found,
        ' the status stays null, both tests are unknown, and the ELSE path inserts just the 'I'
        ' event. The UG is fetched only inside this path.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA DORVOLIX_INSTITUIDOR_PENSAO/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_INSTITUIDOR_PENSAO_AIU')
	DROP TRIGGER DORVOLIX_INSTITUIDOR_PENSAO_AIU"
        ' The pension triggers react only to their own columns. The contract's situation is read
        ' from FUNCIONARIO when they fire, so a later change to inSituacaoFuncional does not
        ' re-run them.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' Replaces DORVOLIX_INSTITUIDOR_PENSAO_AIU. A change to the founder's CPF or name is reported
        ' only for contracts in situation 3. The helper is called with a null person and the
        ' matrícula and contrato, the reverse of the call made from DORVOLIX_PESSOA_AU.
        sql = "
CREATE TRIGGER DORVOLIX_INSTITUIDOR_PENSAO_AIU
 ON DORVOLIX_INSTITUIDOR_PENSAO
 AFTER INSERT, UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF EXISTS(select TOP 1 1 from deleted) AND 
	   NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_INSTITUIDOR_PENSAO A
					  INNER JOIN inserted INS ON INS.cd_Matricula = A.cd_Matricula AND INS.sq_Contrato = A.sq_Contrato
					  INNER JOIN deleted DEL ON DEL.cd_Matricula = A.cd_Matricula AND DEL.sq_Contrato = A.sq_Contrato
				  WHERE (INS.NR_CPF <> DEL.NR_CPF)
				     OR ((INS.NR_CPF IS NULL) AND (NOT DEL.NR_CPF IS NULL))
					 OR ((NOT INS.NR_CPF IS NULL) AND (DEL.NR_CPF IS NULL))

					 OR (INS.DS_NOME <> DEL.DS_NOME)
				     OR ((INS.DS_NOME IS NULL) AND (NOT DEL.DS_NOME IS NULL))
					 OR ((NOT INS.DS_NOME IS NULL) AND (DEL.DS_NOME IS NULL)))
		return;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @SituacaoFuncionalFunc AS INTEGER;

	SELECT
		@MatriculaFunc = INS.cd_Matricula,
		@ContratoFunc = INS.sq_Contrato,
		@SituacaoFuncionalFunc = FUNC.inSituacaoFuncional
	FROM INSERTED INS
		INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = INS.cd_Matricula AND FUNC.SqContrato = INS.sq_Contrato

	IF @SituacaoFuncionalFunc <> 3
	BEGIN
		RETURN
	END

	exec DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA null, @MatriculaFunc, @ContratoFunc;
END
"
        ' DORVOLIX_INSTITUIDOR_PENSAO keys its rows by cd_Matricula and sq_Contrato, so the change
        ' test and the join use those underscored columns against FUNCIONARIO.cdMatricula and
        ' SqContrato. On insert DELETED is empty and the change test is skipped, so a new founder
        ' row for a contract in situation 3 always reaches the helper. An update that leaves
        ' NR_CPF and DS_NOME equal, with NULL on both sides counting as equal, returns before
        ' FUNCIONARIO is read.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        '--------------------------------------------------------------------------------------------------------------------------
        ' TRIGGER PARA DORVOLIX_PENSIONISTA/*
        sql = "
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_PENSIONISTA_AIU')
	DROP TRIGGER DORVOLIX_PENSIONISTA_AIU"
        ' DORVOLIX_PENSIONISTA_AIU is the last object replaced. As with the other drops, the IF
        ' EXISTS guard lets a first install on a database without it succeed.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)

        ' Replaces DORVOLIX_PENSIONISTA_AIU. It acts only on a DS_CARGO change for a contract in
        ' situation 3, and it calls the same helper that DORVOLIX_INSTITUIDOR_PENSAO_AIU calls.
        sql = "
CREATE TRIGGER DORVOLIX_PENSIONISTA_AIU
 ON DORVOLIX_PENSIONISTA
 AFTER INSERT, UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

	/* Se não houveram modificações nos campos enviados ao TCE, não grava nada */
	IF EXISTS(select TOP 1 1 from deleted) AND 
	   NOT EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_PENSIONISTA A
					  INNER JOIN inserted INS ON INS.cd_Matricula = A.cd_Matricula AND INS.sq_Contrato = A.sq_Contrato
					  INNER JOIN deleted DEL ON DEL.cd_Matricula = A.cd_Matricula AND DEL.sq_Contrato = A.sq_Contrato
				  WHERE (INS.DS_CARGO <> DEL.DS_CARGO)
				     OR ((INS.DS_CARGO IS NULL) AND (NOT DEL.DS_CARGO IS NULL))
					 OR ((NOT INS.DS_CARGO IS NULL) AND (DEL.DS_CARGO IS NULL)))
		return;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @SituacaoFuncionalFunc AS INTEGER;

	SELECT
		@MatriculaFunc = INS.cd_Matricula,
		@ContratoFunc = INS.sq_Contrato,
		@SituacaoFuncionalFunc = FUNC.inSituacaoFuncional
	FROM INSERTED INS
		INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = INS.cd_Matricula AND FUNC.SqContrato = INS.sq_Contrato

	IF @SituacaoFuncionalFunc <> 3
	BEGIN
		RETURN
	END

	exec DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA null, @MatriculaFunc, @ContratoFunc;

END"
        ' DORVOLIX_PENSIONISTA_AIU follows the same steps as DORVOLIX_INSTITUIDOR_PENSAO_AIU. It
        ' skips an update whose DS_CARGO is unchanged, with NULL on both sides counting as equal.
        ' It reads inSituacaoFuncional from FUNCIONARIO by cd_Matricula and sq_Contrato and stops
        ' unless that value is 3. An insert has no DELETED rows, so it always passes the change
        ' test. This is the last batch the method sends.
        modRotinasComExcessao.funExecutaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC)
    End Sub

End Class
