' Sets up database objects for several schema versions. It recreates AFTER UPDATE triggers on
' ESCALA, LOTACAO and VINCULOEMPREGATICIO, which queue, requeue or cancel rows in DORVOLIX_EVENTOS
' and its per-employee link tables. It also rewrites entries of the DORVOLIX_NATUREZA_COMPONENTE
' lookup and adds a required foreign-key column to DORVOLIX_ENTIDADE_ORIGEM_DESTINO. Every
' statement goes through funExecutaSQLEx with 512 as the second argument, mostly on
' glbDatabaseEmpresaODBC; the nature lookup itself uses glbDataBaseODBC. New events start with
' SituacaoUId 1, and the triggers treat existing events in situation 6 differently from all
' others.
Option Strict Off
Option Explicit On

Imports Torravo.Payroll.AUDITADB
Imports Torravo.Payroll.modComum
Imports Torravo.Payroll.modDefinicao
Imports SUControls.Comum
Imports SULibrary
Imports SULibrary.Comum
Imports SULibrary.SUError
Imports SULibrary.SUGeral
Imports System.Data.Odbc

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

#Region "Versao 146"

    Private Sub CriarTriggerEspelhamentoEscala()
        ' CREATE TRIGGER fails when the name already exists, so dropping the trigger first lets
        ' this method run again and replace an older body.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_ESCALA_AU')
	DROP TRIGGER DORVOLIX_ESCALA_AU", 512, glbDatabaseEmpresaODBC)


        ' The change test reads one row from INSERTED and one from DELETED and compares the sums
        ' of the four hour fields, each multiplied by 30. A shift of hours between fields leaves
        ' the total unchanged and exits early: day hours going from 8 to 7 while night hours go
        ' from 0 to 1 gives 240 both before and after. The cursor then walks active employees on
        ' the updated schedule who have no termination date or one still in the future. An
        ' employee is skipped when an unsent event dated before now already exists in their UG.
        ' Otherwise, if the latest event's situation is not 6, it is requeued by clearing Hash and
        ' resetting Data. If it is 6, a new type 10 'A' event is added. A NULL situation fails the
        ' <> 6 test, so an employee with no earlier event falls through to the insert.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_ESCALA_AU
ON ESCALA
AFTER UPDATE
AS
BEGIN
	SET NOCOUNT ON;

	IF NOT EXISTS (SELECT TOP 1 1 FROM INSERTED)
		RETURN;

	DECLARE @nrHorasDiaAtual AS float;
	DECLARE @nrHorasDiaAnterior AS float;
	DECLARE @nrHorasNoturnasDiaAtual AS float;
	DECLARE @nrHorasNoturnasDiaAnterior AS float;
	DECLARE @nrHorasExcedeDiaAtual AS float;
	DECLARE @nrHorasExcedeDiaAnterior AS float;
	DECLARE @nrHorasExcedeNoturnasDiaAtual float;
	DECLARE @nrHorasExcedeNoturnasDiaAnterior float;

	DECLARE @nrHorasTotalAtual float;
	DECLARE @nrHorasTotalAnterior float;

	SELECT
		@nrHorasDiaAtual = nrHorasDia,
		@nrHorasNoturnasDiaAtual = nrHorasNoturnasDia,
		@nrHorasExcedeDiaAtual = nrHorasExcedeDia,
		@nrHorasExcedeNoturnasDiaAtual = nrHorasExcedeNoturnasDia
	FROM INSERTED

	SELECT
		@nrHorasDiaAnterior = nrHorasDia,
		@nrHorasNoturnasDiaAnterior = nrHorasNoturnasDia,
		@nrHorasExcedeDiaAnterior = nrHorasExcedeDia,
		@nrHorasExcedeNoturnasDiaAnterior = nrHorasExcedeNoturnasDia
	FROM DELETED

	SET @nrHorasTotalAtual = (@nrHorasDiaAtual * 30) + (@nrHorasNoturnasDiaAtual * 30) + (@nrHorasExcedeDiaAtual * 30) + (@nrHorasExcedeNoturnasDiaAtual * 30)
	SET @nrHorasTotalAnterior = (@nrHorasDiaAnterior * 30) + (@nrHorasNoturnasDiaAnterior * 30) + (@nrHorasExcedeDiaAnterior * 30) + (@nrHorasExcedeNoturnasDiaAnterior * 30)

	  --Não houve alteração na escala de trabalho
	IF (@nrHorasTotalAtual = @nrHorasTotalAnterior)
		RETURN;	

	DECLARE @cursorMatriculas CURSOR;
	SET @cursorMatriculas = CURSOR FOR
	SELECT
		F.cdMatricula,
		F.SqContrato
	FROM FUNCIONARIO F
		INNER JOIN INSERTED INS ON INS.CdEscala = F.CdEscalaTrabalho
	WHERE F.inSituacaoFuncional = 1 -- Ativos
	  AND (F.dtRescisao IS NULL OR F.dtRescisao > CURRENT_TIMESTAMP)
	

	DECLARE @UgFuncionario varchar(5);
	DECLARE @Matricula AS integer;
	DECLARE @Contrato AS integer;

	OPEN @cursorMatriculas
	FETCH NEXT FROM @cursorMatriculas
	INTO @Matricula, @Contrato;

	WHILE @@FETCH_STATUS = 0
	BEGIN
		EXEC DORVOLIX_ObterUGFuncionario @Matricula = @Matricula, @Contrato = @Contrato, @UG = @UgFuncionario OUTPUT;

		/* Verifica se existe evento não enviado */
		IF EXISTS(SELECT TOP 1 1
				  FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
				    INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
				  WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula = @Matricula
					AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato = @Contrato
					AND EVT.JaEnviado = 0
					AND EVT.UnidadeGestora = @UgFuncionario
					AND EVT.Data < CURRENT_TIMESTAMP)
		BEGIN
			FETCH NEXT FROM @cursorMatriculas
			INTO @Matricula, @Contrato;
			CONTINUE;
		END

		/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
		DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
		DECLARE @IdSituacaoUltimoRegistroEnviado INT;		
		SELECT TOP 1
			@IdUltimoRegistroEnviado = EVT.UId,
			@IdSituacaoUltimoRegistroEnviado = SituacaoUId
		FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO
			INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
		WHERE DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula = @Matricula
		  AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato = @Contrato
		  AND EVT.UnidadeGestora = @UgFuncionario
		ORDER BY EVT.Data DESC;

		IF @IdSituacaoUltimoRegistroEnviado <> 6
		BEGIN
			UPDATE DORVOLIX_EVENTOS SET
				Hash = NULL,
				Data = CURRENT_TIMESTAMP
			WHERE UId = @IdUltimoRegistroEnviado

			FETCH NEXT FROM @cursorMatriculas
			INTO @Matricula, @Contrato;
			CONTINUE;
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
			10,
			@UgFuncionario,
			'A',
			1);

		INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
			EventoUId,
			cdMatricula,
			sqContrato)
		VALUES(
			@EventoUId,
			@Matricula,
			@Contrato)

		FETCH NEXT FROM @cursorMatriculas
		INTO @Matricula, @Contrato;
	END	   
END", 512, glbDatabaseEmpresaODBC)

    End Sub

#End Region

#Region "Versao 147"

    ''' <summary>
    ''' Drops and recreates the LOTACAO update trigger, which hands each affected employee to
    ''' DORVOLIX_EventosFuncionario.
    ''' </summary>
    Private Sub CriarTriggerEspelhamentoLotacao()

        ' Dropping by name before the CREATE below keeps this step repeatable.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_Lotacao_AU')
	DROP TRIGGER DORVOLIX_Lotacao_AU", 512, glbDatabaseEmpresaODBC)

        ' The trigger exits unless some updated row has cdLocal above 0 and some INSERTED/DELETED
        ' pair differs in nmLotacao. Employees are matched on cdLocal and on the organograma of an
        ' EMPRESA row with cdEmpresa above 0. Those terminated before that company's DtFolha are
        ' excluded. For holders of a cargo with inCargoPolitico = 1, the regime is passed as an
        ' empty string. Everyone else gets the vínculo's tpRegimeContrato. Because of the LEFT
        ' JOIN, an employee with no DORVOLIXCargos row has a NULL flag and takes the else branch.
        ' The UG is resolved before each procedure call, since DORVOLIX_EventosFuncionario needs
        ' it as input.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_Lotacao_AU
 ON LOTACAO
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;

	DECLARE @MatriculaFunc AS INTEGER;
	DECLARE @ContratoFunc AS SMALLINT;
	DECLARE @UgFuncionario AS VARCHAR(5);
	DECLARE @SituacaoFuncional AS INTEGER;
	DECLARE @TpRegimeVinculoEmpregaticioAtual AS VARCHAR(1);
	DECLARE @inCargoPolitico AS SMALLINT;
	DECLARE @CursorIns AS CURSOR;
	DECLARE @TpRegimeVinculoEmpregaticioFuncionario varchar(1);
	DECLARE @DtAdmissao DATE;

	IF NOT EXISTS ( SELECT top 1 1 from INSERTED 
	                       WHERE cdLocal > 0 ) 
		return;

    /* Se não houveram modificações nos campos enviados ao TCE, não grava nada */ 
	IF NOT EXISTS ( SELECT top 1 1 from INSERTED INS
	                       INNER JOIN DELETED DEL
						   ON DEL.nmLotacao <> INS.nmLotacao)
		return;
	
	SET @CursorIns = CURSOR
	FOR SELECT
		 FUN.cdMatricula,
		 FUN.SqContrato,
		 FUN.inSituacaoFuncional,
		 VE.tpRegimeContrato,
		 TCEC.inCargoPolitico,
		 FUN.DtAdmissao
	FROM FUNCIONARIO FUN
	    INNER JOIN EMPRESA E ON E.cdEmpresa > 0
	    INNER JOIN INSERTED INS ON FUN.cdLocal = INS.CdLocal AND INS.cdOrganograma = E.CdOrganograma
		INNER JOIN VINCULOEMPREGATICIO VE ON VE.CdVinculoEmpregaticio = FUN.CdVinculoEmpregaticio
		LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FUN.CdCargo
	WHERE (FUN.dtRescisao IS NULL OR FUN.dtRescisao >= E.DtFolha)

	OPEN @CursorIns;
	FETCH NEXT FROM @CursorIns
	INTO @MatriculaFunc, @ContratoFunc, @SituacaoFuncional, @TpRegimeVinculoEmpregaticioAtual, @inCargoPolitico, @DtAdmissao
    
	WHILE @@FETCH_STATUS = 0
	BEGIN
		if @inCargoPolitico = 1 
		   BEGIN
		   set @TpRegimeVinculoEmpregaticioFuncionario = ''
		   END
		else
		   BEGIN
		   set @TpRegimeVinculoEmpregaticioFuncionario = @TpRegimeVinculoEmpregaticioAtual
		   END

	     EXEC DORVOLIX_ObterUGFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario OUTPUT;
		 exec DORVOLIX_EventosFuncionario @Matricula = @MatriculaFunc, @Contrato = @ContratoFunc, @UG = @UgFuncionario, @SituacaoFuncional = @SituacaoFuncional, @TpRegimeVinculoEmpregaticioAtual = @TpRegimeVinculoEmpregaticioFuncionario, @DtAdmissao = @DtAdmissao;

		FETCH NEXT FROM @CursorIns
		INTO @MatriculaFunc, @ContratoFunc, @SituacaoFuncional, @TpRegimeVinculoEmpregaticioAtual, @inCargoPolitico, @DtAdmissao
	END

	CLOSE @CursorIns;
	DEALLOCATE @CursorIns;
END", 512, glbDatabaseEmpresaODBC)

    End Sub

#End Region

#Region "VERSAO 148"

    ''' <summary>
    ''' Applies the version 148 lookup changes. Descriptions 1, 2, 7 and 11 are rewritten and codes
    ''' 3, 8 and 10 are removed. Order does not matter here because each call touches only its own
    ''' code.
    ''' </summary>
    Private Sub AtualizarTabelaNaturezaVerbas()
        AtualizarDescricaoNaturezaVerba(1, "Provento Remuneratório(exclusivamente relacionado a classificação (3.1.90)")
        AtualizarDescricaoNaturezaVerba(2, "Provento Indenizatório(exclusivamente relacionado a classificação (3.1.90)")
        ExcluirNaturezaVerba(3)
        AtualizarDescricaoNaturezaVerba(7, "Desconto da Retenção do valor excedente ao teto salarial previstono art 37, XI da C.F.(abate teto)")
        ExcluirNaturezaVerba(8)
        ExcluirNaturezaVerba(10)
        AtualizarDescricaoNaturezaVerba(11, "Outros Proventos (diversos da classificação (3.1.90p.ex Vale transporte, vale alimentação, auxilio saúde)")
    End Sub

    ''' <summary>
    ''' Inserts one lookup row. Single quotes in the description are doubled so the text stays a
    ''' single SQL string literal.
    ''' </summary>
    Private Sub IncluirNaturezaVerba(natureza As Integer, descricao As String)
        funExecutaSQLEx(
                    $"
INSERT INTO DORVOLIX_NATUREZA_COMPONENTE(CD_NATUREZA, DS_NATUREZA)
VALUES({natureza}, '{Replace(descricao, "'", "''")}')
", 512, glbDataBaseODBC)
    End Sub
    ''' <summary>
    ''' Rewrites the description for an existing code, doubling quotes as above. A code with no row
    ''' is left unchanged.
    ''' </summary>
    Private Sub AtualizarDescricaoNaturezaVerba(natureza As Integer, descricao As String)
        funExecutaSQLEx(
                    $"
UPDATE DORVOLIX_NATUREZA_COMPONENTE SET
	DS_NATUREZA = '{Replace(descricao, "'", "''")}'	
WHERE CD_NATUREZA = {natureza}
", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Removes a nature code in two steps on two connections. References to the code in
    ''' DORVOLIX_VERBA on the company database are set to NULL first, so no verba is left pointing
    ''' at a code the second statement deletes from the lookup.
    ''' </summary>
    Private Sub ExcluirNaturezaVerba(natureza As Integer)
        funExecutaSQLEx(
                    $"
UPDATE DORVOLIX_VERBA SET
	CD_NATUREZA_TCE = NULL
WHERE CD_NATUREZA_TCE = {natureza}
", 512, glbDatabaseEmpresaODBC)

        ' Runs on glbDataBaseODBC, unlike the reference cleanup above, which runs on
        ' glbDatabaseEmpresaODBC.
        funExecutaSQLEx(
                    $"
DELETE FROM DORVOLIX_NATUREZA_COMPONENTE
WHERE CD_NATUREZA = {natureza}
", 512, glbDataBaseODBC)
    End Sub

#End Region

#Region "VERSAO 149"
    Private Sub AjustarTabelaEntidadeOrigemDestino()
        ' All the steps below run only when the AuditaDB check for this table and column returns
        ' 0.
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIX_ENTIDADE_ORIGEM_DESTINO", "UIdHistoricoCedencia", " ", 0) = 0 Then
            ' The column is added as nullable first, because existing rows have no value until the
            ' backfill below.
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ADD UIdHistoricoCedencia UNIQUEIDENTIFIER", 512, glbDatabaseEmpresaODBC)
            ' Links each row to the HISTORICOCEDENCIA entry with the same matrícula, contract and
            ' start date. A row with no match stays NULL, and when several entries match, TOP 1
            ' picks one of them.
            funExecutaSQLEx("
UPDATE DORVOLIX_ENTIDADE_ORIGEM_DESTINO SET
	UIdHistoricoCedencia = (SELECT TOP 1 UId
	                        FROM HISTORICOCEDENCIA HC
							WHERE HC.cdMatricula = DORVOLIX_ENTIDADE_ORIGEM_DESTINO.CdMatricula
							  AND HC.sqContrato = DORVOLIX_ENTIDADE_ORIGEM_DESTINO.SqContrato
							  AND HC.dtInicio = DORVOLIX_ENTIDADE_ORIGEM_DESTINO.DtInicioAfastamento)", 512, glbDatabaseEmpresaODBC)
            ' The column becomes NOT NULL only after the backfill. This ALTER fails if any row was
            ' left without a matching history entry.
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ALTER COLUMN UIdHistoricoCedencia UNIQUEIDENTIFIER NOT NULL", 512, glbDatabaseEmpresaODBC)
            Call CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "DORVOLIX_ENTIDADE_ORIGEM_DESTINO")
            ' ON DELETE CASCADE means deleting a HISTORICOCEDENCIA row also deletes the
            ' DORVOLIX_ENTIDADE_ORIGEM_DESTINO rows that point to it.
            funExecutaSQLEx("ALTER TABLE DORVOLIX_ENTIDADE_ORIGEM_DESTINO ADD CONSTRAINT FK_DORVOLIX_ENTIDADE_ORIGEM_DESTINO_UIdHistoricoCedencia FOREIGN KEY (UIdHistoricoCedencia) REFERENCES HISTORICOCEDENCIA(UId) ON DELETE CASCADE", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

#End Region

#Region "VERSAO 150"
    Private Sub CriarTriggerVinculoEmpregaticio()
        ' Both trigger names are dropped before the create, so only DORVOLIX_VINCULOEMPREGATICIO_AU is
        ' left on the table.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'VINCULOEMPREGATICIO_AU')
	DROP TRIGGER VINCULOEMPREGATICIO_AU", 512, glbDatabaseEmpresaODBC)

        ' Drops the current trigger name as well, so the CREATE below can be rerun.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_VINCULOEMPREGATICIO_AU')
	DROP TRIGGER DORVOLIX_VINCULOEMPREGATICIO_AU", 512, glbDatabaseEmpresaODBC)
        ' The trigger acts only when tpRegimeContrato changed from a non-NULL value. If the old
        ' value was 'E', it walks DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO events as type 7 with new
        ' type 8; otherwise it walks ingresso events as type 8 with new type 7. Only employees on
        ' this vínculo without a political cargo are included, and only events that are not
        ' cancellations, not 'E', and not already cancelled by another event. An event whose
        ' situation is not 6 is deleted outright. One in situation 6 gets an 'E' event whose
        ' UIdCancelar points to it. In both cases a new 'I' event of the new type follows. That
        ' event is dated at admission when the new type is 7 and admission is still in the future,
        ' and at the current time otherwise.
        funExecutaSQLEx("
CREATE TRIGGER DORVOLIX_VINCULOEMPREGATICIO_AU
 ON VINCULOEMPREGATICIO
 AFTER UPDATE
AS 
BEGIN
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT TOP 1 1 
				   FROM INSERTED INS)
		RETURN;

	DECLARE @tpRegimeContrato         AS VARCHAR(1);
	DECLARE @tpRegimeContratoAnterior AS VARCHAR(1);
	DECLARE @cdVinculoEmpregaticio    AS INTEGER;

	SELECT
		@tpRegimeContrato = INS.tpRegimeContrato
	FROM INSERTED INS

	SELECT
		@tpRegimeContratoAnterior = DEL.tpRegimeContrato,
		@cdVinculoEmpregaticio = DEL.CdVinculoEmpregaticio  
	FROM DELETED DEL

	/* Se não alterou a Situação Funcional, Vínculo Empregatício, Cargo, Lotação(Local) ou Escala Trabalho*/ 
	IF (@tpRegimeContrato = @tpRegimeContratoAnterior OR @tpRegimeContratoAnterior IS NULL) 
	   RETURN;

	/* EXCLUSÕES DE SITUAÇÃO FUNCIONAL ANTERIOR NÃO ENVIADA OU NÃO PROCESSADA PELO TCE */
	IF @tpRegimeContrato <> @tpRegimeContratoAnterior
	BEGIN		
	    DECLARE @cursor CURSOR;
	    DECLARE @delete CURSOR;
        DECLARE @EventoUId AS UNIQUEIDENTIFIER;
        DECLARE @UId AS UNIQUEIDENTIFIER;
		DECLARE @cdMatricula AS INTEGER;
		DECLARE @sqContrato AS INTEGER;
		DECLARE @unidadeGestora AS INTEGER;
        DECLARE @tipoEvento AS INTEGER;
        DECLARE @tipoEventoNovo AS INTEGER;
    	DECLARE @IdNaoEnviado AS UNIQUEIDENTIFIER
        DECLARE @SituacaoUId AS INTEGER;
		DECLARE @DataAdmissao AS DATE;

		IF @tpRegimeContratoAnterior = 'E'
		BEGIN
			SET @cursor = CURSOR FOR
            SELECT EVF.UId, EVF.EventoUId, EVF.cdMatricula, EVF.sqContrato, EVT.UnidadeGestora, 7 as TipoEvento, 8 as TipoEventoNovo, EVT.SituacaoUId,
			      FNC.DtAdmissao
            FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO EVF
            INNER JOIN DORVOLIX_EVENTOS EVT ON EVF.EventoUId = EVT.UId
            INNER JOIN FUNCIONARIO  FNC ON EVF.cdMatricula = FNC.cdMatricula AND EVF.sqContrato = FNC.SqContrato
			LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FNC.CdCargo
            WHERE FNC.CdVinculoEmpregaticio = @cdVinculoEmpregaticio
			  AND (TCEC.inCargoPolitico = 0 OR TCEC.inCargoPolitico IS NULL)
			  AND EVT.UIdCancelar IS NULL
			  AND EVT.Operacao <> 'E'
			  AND NOT EXISTS(SELECT TOP 1 1 
							 FROM DORVOLIX_EVENTOS X
							 WHERE X.UIdCancelar = EVT.UId);
;
	    END
		ELSE
		BEGIN
			SET @cursor = CURSOR FOR
            SELECT EVF.UId, EVF.EventoUId, EVF.cdMatricula, EVF.sqContrato, EVT.UnidadeGestora, 8 as TipoEvento, 7 as TipoEventoNovo, EVT.SituacaoUId,
			      FNC.DtAdmissao
            FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO EVF
            INNER JOIN DORVOLIX_EVENTOS EVT ON EVF.EventoUId = EVT.UId 
            INNER JOIN FUNCIONARIO  FNC ON EVF.cdMatricula = FNC.cdMatricula AND EVF.sqContrato = FNC.SqContrato
			LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FNC.CdCargo
            WHERE FNC.CdVinculoEmpregaticio = @cdVinculoEmpregaticio
			  AND (TCEC.inCargoPolitico = 0 OR TCEC.inCargoPolitico IS NULL)
			  AND EVT.UIdCancelar IS NULL
			  AND EVT.Operacao <> 'E'
			  AND NOT EXISTS(SELECT TOP 1 1 
							 FROM DORVOLIX_EVENTOS X
							 WHERE X.UIdCancelar = EVT.UId);
	    END;

	    OPEN @cursor;
		FETCH NEXT FROM @cursor 
		INTO @UId, @EventoUId,@cdMatricula, @sqContrato, @UnidadeGestora, @tipoEvento, @tipoEventoNovo, @SituacaoUId, @DataAdmissao;

		DECLARE @NovoUId AS UNIQUEIDENTIFIER;
		WHILE @@FETCH_STATUS = 0
		BEGIN
		  if @SituacaoUId <> 6
		  BEGIN
			IF @tipoEvento = 7
			BEGIN
				DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO WHERE UId = @EventoUId;
			  END
			  ELSE
			BEGIN
				DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO WHERE UId = @EventoUId;
			END
			DELETE FROM DORVOLIX_EVENTOS WHERE UId = @EventoUId;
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
					UIdCancelar)
			VALUES(
					@NovoUId,
					@tipoEvento,
					@UnidadeGestora,
					'E',
					1,
					@EventoUId);

			  IF @tipoEventoNovo = 7
			  BEGIN
			     INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO(
				 	EventoUId,
					cdMatricula,
					sqContrato)
				VALUES(
					@NovoUId,
					@cdMatricula,
					@sqContrato);
			END
			ELSE		
			BEGIN
				 INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INGRESSO(
				 	EventoUId,
					cdMatricula,
					sqContrato)
				VALUES(
					@NovoUId,
					@cdMatricula,
		    		@sqContrato);
			END

		  END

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
				@tipoEventoNovo,
				@UnidadeGestora,
				'I',
				1,
				CASE WHEN (@tipoEventoNovo = 7) AND (@DataAdmissao > GETDATE()) THEN
					@DataAdmissao
				ELSE
					GETDATE()
				END);

		  IF @tipoEventoNovo = 7
		  BEGIN
             INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO(
			 	EventoUId,
				cdMatricula,
				sqContrato)
		     VALUES(
				@NovoUId,
				@cdMatricula,
				@sqContrato);
		  END
		  ELSE		
		  BEGIN
             INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INGRESSO(
			 	EventoUId,
				cdMatricula,
				sqContrato)
		     VALUES(
				@NovoUId,
			    @cdMatricula,
		    	@sqContrato);
          END
          FETCH NEXT FROM @cursor 
		  INTO @UId, @EventoUId,@cdMatricula, @sqContrato, @UnidadeGestora, @tipoEvento, @tipoEventoNovo, @SituacaoUId, @DataAdmissao;
		END;

		CLOSE @cursor
	END
END
", 512, glbDatabaseEmpresaODBC)
    End Sub

#End Region

End Class
