' Creates or replaces three SQL Server objects in the company database by sending script text
' through funExecutaSQLEx: a procedure and a scalar function that both look up a staff member's
' UG, and a procedure that queues events for a staff member. Each method first drops the object if
' it exists and then creates it, so it can be run again to rebuild the object. The procedure and
' the function both embed the same lookup text from SqlRetornarUGFuncionario, so a change to that
' text changes both objects. That text must assign @UG using @Matricula and @Contrato.
Imports GP.Dominio
Imports VB = Microsoft.VisualBasic

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB


    ''' <summary>
    ''' Rebuilds DORVOLIX_ObterUGFuncionario, which hands the UG back to callers through an OUTPUT
    ''' parameter.
    ''' </summary>
    Public Sub CriarProcedureBuscarUnidadeGestoraFuncionario()
        ' The drop has to run before the create, because CREATE PROCEDURE fails when a procedure
        ' with that name already exists.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'P' AND name = 'DORVOLIX_ObterUGFuncionario')
	DROP PROCEDURE DORVOLIX_ObterUGFuncionario ", 512, glbDatabaseEmpresaODBC)

        ' String.Format puts SqlRetornarUGFuncionario right after AS, so that text is the whole
        ' procedure body. Any literal braces added to this template would have to be doubled.
        funExecutaSQLEx(String.Format("
CREATE PROCEDURE DORVOLIX_ObterUGFuncionario 
	@Matricula INTEGER,
	@Contrato SMALLINT,
	@UG VARCHAR(5) OUTPUT
AS
	{0}", SqlRetornarUGFuncionario), 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Rebuilds DORVOLIX_EventosFuncionario. It takes a staff member's situation, regime and
    ''' admission date and writes event rows into DORVOLIX_EVENTOS, plus one linked row in the table
    ''' for the matching branch.
    ''' </summary>
    Public Sub CriarProcedureEventosFuncionario()
        ' The procedure is dropped first so that the CREATE below can replace it.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'P' AND name = 'DORVOLIX_EventosFuncionario')
	DROP PROCEDURE DORVOLIX_EventosFuncionario", 512, glbDatabaseEmpresaODBC)

        ' The branches run in order: active (situation 1), then regime 'E', then regime 'C'. A
        ' RETURN in any branch ends the whole procedure. For example, an active staff member who
        ' already has a pending active event never reaches the regime branches. Each branch skips
        ' if a matching event is still pending. Otherwise it reads the latest sent event. If that
        ' event's SituacaoUId is not 6, the event is queued again by clearing Hash and restamping
        ' Data. If it is 6, or no row was found (NULL <> 6 is not true), a new event is inserted.
        ' The new events use TipoEventoUId 10, 7 and 8 in that order. In the 'C' branch, an 'E'
        ' event that points to the last sent record through UIdCancelar is added before the new
        ' 'I' event, and the INGRESSO row links to the 'I' event.
        funExecutaSQLEx("
CREATE PROCEDURE DORVOLIX_EventosFuncionario
	@Matricula INTEGER,
	@Contrato SMALLINT,
	@UG VARCHAR(5),
	@SituacaoFuncional INTEGER,
	@TpRegimeVinculoEmpregaticioAtual VARCHAR(1),
	@DtAdmissao DATE
AS
	 DECLARE @EventoUId AS UNIQUEIDENTIFIER;
 
		/* ATIVO */
		IF @SituacaoFuncional = 1
		BEGIN
		    DECLARE @IdUltimoRegistroEnviado UNIQUEIDENTIFIER;
	        DECLARE @IdSituacaoUltimoRegistroEnviado INT;
			/* Se existe uma inclusão ou alteração não enviada, não faz nada */
			IF EXISTS(SELECT TOP 1 1
					  FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO			    
						INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula AND FUN.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
						INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
					  WHERE FUN.cdMatricula = @Matricula
			            AND FUN.sqContrato = @Contrato
						AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = 1
						AND EVT.SituacaoUId <> 6
						AND EVT.Data < CURRENT_TIMESTAMP
						ORDER BY EVT.Data DESC)
				return;

			/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */			
			SELECT TOP 1
			  @IdUltimoRegistroEnviado = EVT.UId,
			  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO			    
				INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.cdMatricula AND FUN.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ATIVO.EventoUId
			    WHERE FUN.cdMatricula = @Matricula
			      AND FUN.sqContrato = @Contrato
				AND DORVOLIX_EVENTOFUNCIONARIO_ATIVO.TipoMovimentoFuncionario = 1
				  AND EVT.Data < CURRENT_TIMESTAMP
			ORDER BY EVT.Data DESC

			IF @IdSituacaoUltimoRegistroEnviado <> 6
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP
				WHERE UId = @IdUltimoRegistroEnviado

				return;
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
				10,
				@UG,
				'A',
				1);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ATIVO(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario)
			VALUES(
				@EventoUId,
				@Matricula,
				@Contrato,
				@DtAdmissao,
				1)
		END

		/* ESTATUTARIO */
		IF @TpRegimeVinculoEmpregaticioAtual = 'E'
		BEGIN
			/* Se existe uma inclusão ou alteração não enviada, não faz nada */
			IF EXISTS(SELECT TOP 1 1
					  FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO
						INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.cdMatricula AND FUN.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.sqContrato
						INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.EventoUId
					  WHERE FUN.cdMatricula = @Matricula
			            AND FUN.sqContrato = @Contrato
						AND EVT.JaEnviado = 0
						AND EVT.Data < CURRENT_TIMESTAMP)
				return;

			/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
			SELECT TOP 1
			  @IdUltimoRegistroEnviado = EVT.UId,
			  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO			    
				INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.cdMatricula AND FUN.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO.EventoUId
			WHERE FUN.cdMatricula = @Matricula
			  AND FUN.sqContrato = @Contrato
		      AND EVT.JaEnviado = 1
			ORDER BY EVT.Data DESC
		
			IF @IdSituacaoUltimoRegistroEnviado <> 6
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP
				WHERE UId = @IdUltimoRegistroEnviado

				return;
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
				7,
				@Ug,
				'A',
				1);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@Matricula,
				@Contrato)
		END
		/* CELETISTA */
		if @TpRegimeVinculoEmpregaticioAtual = 'C'
		BEGIN
			/* Se existe uma inclusão ou alteração não enviada, não faz nada */
			IF EXISTS(SELECT TOP 1 1
					  FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO
						INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.cdMatricula AND FUN.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.sqContrato
						INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.EventoUId
					  WHERE FUN.cdMatricula = @Matricula
			            AND FUN.sqContrato = @Contrato
						AND EVT.JaEnviado = 0
						AND EVT.Data < CURRENT_TIMESTAMP)
				return;

			/* Se a última ocorrência enviada retornou com erro pelo TCE, atualiza */
			SELECT TOP 1
			  @IdUltimoRegistroEnviado = EVT.UId,
			  @IdSituacaoUltimoRegistroEnviado = SituacaoUId
			FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO			    
				INNER JOIN FUNCIONARIO FUN ON FUN.cdMatricula = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.cdMatricula AND FUN.SqContrato = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.sqContrato
				INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = DORVOLIX_EVENTOFUNCIONARIO_INGRESSO.EventoUId
			WHERE FUN.cdMatricula = @Matricula
			  AND FUN.sqContrato = @Contrato
			  AND EVT.JaEnviado = 1
			ORDER BY EVT.Data DESC
		
			IF @IdSituacaoUltimoRegistroEnviado <> 6
			BEGIN
				UPDATE DORVOLIX_EVENTOS SET
					Hash = NULL,
					Data = CURRENT_TIMESTAMP
				WHERE UId = @IdUltimoRegistroEnviado

				return;
			END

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
				8,
				@Ug,
				'E',
				1, 
				@IdUltimoRegistroEnviado);

			SET @EventoUId = NEWID();
			INSERT INTO DORVOLIX_EVENTOS(
				UId,
				TipoEventoUId,
				UnidadeGestora,
				Operacao,
				SituacaoUId)
			VALUES(
				@EventoUId,
				8,
				@Ug,
				'I',
				1);

			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INGRESSO(
				EventoUId,
				cdMatricula,
				sqContrato)
			VALUES(
				@EventoUId,
				@Matricula,
				@Contrato)
END", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Rebuilds DORVOLIX_RetornarUGFuncionario, a scalar function that returns the same UG as the
    ''' procedure, so the lookup can be used inside expressions and queries.
    ''' </summary>
    Public Sub CriarFuncaoDeBancoBuscarUnidadeGestoraFuncionario()
        ' Checking both 'FN' and 'TF' drops an existing object with this name whether it was built
        ' as a scalar function or as a table-valued function.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type in ('FN', 'TF') AND name = 'DORVOLIX_RetornarUGFuncionario')
	DROP FUNCTION DORVOLIX_RetornarUGFuncionario", 512, glbDatabaseEmpresaODBC)

        ' Here the lookup text sits between DECLARE @UG and RETURN @UG, so the text must assign
        ' the local @UG. The lookup also has to be valid inside a function body. In this function
        ' @Contrato is INT, while the procedure declares it SMALLINT.
        funExecutaSQLEx(String.Format("
CREATE FUNCTION DORVOLIX_RetornarUGFuncionario(
	@Matricula INT, 
	@Contrato INT) RETURNS VARCHAR(5)
AS
BEGIN
	DECLARE @UG AS VARCHAR(5);
	{0}
	RETURN @UG;
END", SqlRetornarUGFuncionario), 512, glbDatabaseEmpresaODBC)
    End Sub
End Class
