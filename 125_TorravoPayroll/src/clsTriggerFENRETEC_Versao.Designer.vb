Imports GP
Imports FrameWork.BusinessLayerServer.Database
Imports GP.DAO

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    Private Sub CriarTriggerEspelhamentoFolhaPagto()

        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_HABILITACAOCALCULO_AU')
	DROP TRIGGER DORVOLIX_HABILITACAOCALCULO_AU", 512, modComum.glbDatabaseEmpresaODBC)

        funExecutaSQLEx("
	CREATE TRIGGER DORVOLIX_HABILITACAOCALCULO_AU ON HABILITACAOCALCULO
	AFTER UPDATE AS 
BEGIN
	SET NOCOUNT ON;

	DECLARE @HabilitacaoCalculoUId AS UNIQUEIDENTIFIER;
	DECLARE @inOpcaoFiltragemAtual AS VARCHAR(1);
	DECLARE @inSituacaoAtual AS VARCHAR(1);
	DECLARE @tpCalculoIns AS INTEGER;
	DECLARE @SeqCalculo AS INTEGER;

	SELECT TOP 1
		@HabilitacaoCalculoUId = INS.UId,
		@inOpcaoFiltragemAtual = INS.inOpcaoFiltragem,
		@inSituacaoAtual = INS.inSituacao,
		@tpCalculoIns = INS.tpCalculo,
		@SeqCalculo = INS.sqHabilitacao
	FROM INSERTED INS
		INNER JOIN DELETED DEL ON DEL.UId = INS.UId
	WHERE INS.tpCalculo IN (9,10)
	  AND ((INS.inSituacao <> DEL.inSituacao) OR 
		   (INS.inSituacao IS NULL AND NOT DEL.inSituacao IS NULL) OR 
		   (NOT INS.inSituacao IS NULL AND DEL.inSituacao IS NULL)) 
		OR ((INS.inOpcaoFiltragem <> DEL.inOpcaoFiltragem) OR 
			(INS.inOpcaoFiltragem IS NULL AND NOT DEL.inOpcaoFiltragem IS NULL) OR 
			(NOT INS.inOpcaoFiltragem IS NULL AND DEL.inOpcaoFiltragem IS NULL))

	IF @HabilitacaoCalculoUId IS NULL
	   RETURN;

	DECLARE @FechouCalculo AS BIT = 0; -- False

	IF (@tpCalculoIns = 9 AND @inSituacaoAtual IN ('C', 'E') AND @inOpcaoFiltragemAtual = 'T') OR
	   (@tpCalculoIns = 10 AND @inSituacaoAtual = 'E')
		SET @FechouCalculo = 1; -- True

    DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();		
	DECLARE @cursorIns CURSOR;		
    DECLARE @Ug VARCHAR(5);
	DECLARE @TPCALCULO AS INTEGER;
	DECLARE @DTFOLHA AS DATETIME;
	DECLARE @INSITUACAOFUNCIONAL AS INTEGER;
    DECLARE @SQHABILITACAO AS INTEGER;
	DECLARE @TPCALCULOTCE AS INTEGER;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;
	DECLARE @SituacaoEvento AS INTEGER;
	DECLARE @dtCompetencia DATETIME;
    DECLARE @IdEvFolha UNIQUEIDENTIFIER;		

	SET @CursorIns = CURSOR FOR
	SELECT DISTINCT DTFOLHA, 9, FF.sqHabilitacao, F.inSituacaoFuncional
	FROM FICHAFINANCEIRA FF
		INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
		INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
	WHERE (FF.TPCALCULO = 9 OR (F.inSituacaoFuncional <> 1 AND FF.TPCALCULO IN (1, 2)))
	  AND sqHabilitacao > 0
	  AND E.DTFOLHA = FF.DTCOMPETENCIA
	  AND 1 = CASE WHEN @tpCalculoIns = 9 
				THEN 1
				ELSE 0
			  END

	UNION 
	
	SELECT DISTINCT DTFOLHA, FF.tpCalculo, 1 AS sqHabilitacao, F.inSituacaoFuncional
	FROM FICHAFINANCEIRA FF
		INNER JOIN EMPRESA E ON E.cdEmpresa > 0     
		INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
	WHERE FF.TPCALCULO = 3
	  AND sqHabilitacao > 0
	  AND MONTH(DTCOMPETENCIA) = MONTH(DTFOLHA)
      AND YEAR(DTCOMPETENCIA) = YEAR(DTFOLHA)
	  AND 1 = CASE WHEN @tpCalculoIns = 9 
				THEN 1
				ELSE 0
			  END

    UNION 
	
	SELECT DISTINCT DTFOLHA,  FF.tpCalculo, FF.sqHabilitacao, F.inSituacaoFuncional
	FROM FICHAFINANCEIRA FF
		INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
		INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
	WHERE FF.TPCALCULO = 10
	  AND sqHabilitacao > 0
	  AND MONTH(DTPAGAMENTO) = MONTH(DTFOLHA)
	  AND YEAR(DTPAGAMENTO) = YEAR(DTFOLHA)
	  AND FF.sqHabilitacao = @SeqCalculo
	  AND 1 = CASE WHEN @tpCalculoIns = 10 
				THEN 1
				ELSE 0
			  END

    UNION 
	
	SELECT DISTINCT DTFOLHA, 6, FF.sqHabilitacao,  F.inSituacaoFuncional
	FROM FICHAFINANCEIRA FF
		INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
		INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
	WHERE FF.TPCALCULO IN (5, 6, 7)
	  AND sqHabilitacao > 0
	  AND MONTH(FF.DTCOMPETENCIA) = MONTH(DTFOLHA)
	  AND YEAR(FF.DTCOMPETENCIA) = YEAR(DTFOLHA)
	  AND 1 = CASE WHEN @tpCalculoIns = 9 
				THEN 1
				ELSE 0
			  END

	UNION 
	
	SELECT DISTINCT DTFOLHA, 1, FF.sqHabilitacao,  F.inSituacaoFuncional
	FROM FICHAFINANCEIRA FF
		INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
		INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
	WHERE FF.TPCALCULO IN (1, 2)
      AND F.inSituacaoFuncional = 1
	  AND sqHabilitacao > 0
	  AND MONTH(FF.DTCOMPETENCIA) = MONTH(DTFOLHA)
	  AND YEAR(FF.DTCOMPETENCIA) = YEAR(DTFOLHA)
	  AND 1 = CASE WHEN @tpCalculoIns = 9 
				THEN 1
				ELSE 0
			  END
	

	OPEN @CursorIns
	FETCH NEXT FROM @CursorIns 
	INTO @DTFOLHA, @TPCALCULO, @SQHABILITACAO, @INSITUACAOFUNCIONAL;


	WHILE @@FETCH_STATUS = 0
	BEGIN
		SET @TPCALCULOTCE =
			CASE 
				WHEN @INSITUACAOFUNCIONAL = 1 THEN
					CASE WHEN @TPCALCULO =   9 THEN 1 
					     WHEN @TPCALCULO =   3 THEN 3
						 WHEN @TPCALCULO =   6 THEN 2
						 WHEN @TPCALCULO =  10 THEN 4
						 WHEN @TPCALCULO =   1 THEN 5
					END		 

				WHEN @INSITUACAOFUNCIONAL = 2 THEN
					CASE WHEN @TPCALCULO =  9 THEN 11 
						 WHEN @TPCALCULO =  6 THEN 12
						 WHEN @TPCALCULO = 10 THEN 14
					END		 

				WHEN @INSITUACAOFUNCIONAL = 3 THEN
					CASE WHEN @TPCALCULO =   9 THEN 21 
						 WHEN @TPCALCULO =   6 THEN 22
						 WHEN @TPCALCULO =  10 THEN 14
					END		 
			END;

		DECLARE @cursorUgs CURSOR;
		SET @cursorUgs = CURSOR FOR
		SELECT DISTINCT
			PUG.CD_UNIDADE_GESTORA
		FROM LOTACAO LOT
			INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
			INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
		WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL;

		OPEN @cursorUgs 
		FETCH NEXT FROM @cursorUgs 
		INTO @Ug;

		WHILE @@FETCH_STATUS = 0
		BEGIN
			IF EXISTS(SELECT top 1 1 FROM FICHAFINANCEIRA FF
						    INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
							INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula 
							                         AND F.SqContrato = FF.sqContrato
							INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = E.CdOrganograma
							INNER JOIN LOTACAO LOT ON LOT.cdOrganograma = ORG.cdOrganograma AND LOT.cdLocal = F.cdLocal
							INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL UGN ON UGN.CD_ORGANOGRAMA = LOT.cdOrganograma
							INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG ON PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
																	  AND PUG.CD_PARAMETRIZACAO_UG_NIVEL = UGN.ID
																	  AND PUG.CD_LOTACAO = SUBSTRING(LOT.cdlotacao,1,len(PUG.CD_LOTACAO))
								
					where (MONTH(DTFOLHA) = CASE WHEN @TPCALCULO <> 10 THEN
				                                 MONTH(FF.DTCOMPETENCIA) 
										    ELSE MONTH(DTPAGAMENTO)
										    END

					AND YEAR(DTFOLHA) = CASE WHEN @TPCALCULO <> 10 THEN
					                         YEAR(FF.DTCOMPETENCIA) 
										 ELSE YEAR(DTPAGAMENTO)
										 END
					and FF.TPCALCULO = @TPCALCULO
					AND sqHabilitacao > 0 
					AND FF.cdVerba = 1013)
                    AND PUG.CD_UNIDADE_GESTORA = @Ug
                    AND F.inSituacaoFuncional = @INSITUACAOFUNCIONAL
					) 
			BEGIN
				SET @IdEvento = NULL;
				SET @IdEvFolha = NULL;
				SELECT TOP 1 
					@IdEvento = EVT.UId,
					@SituacaoEvento = EVT.SituacaoUId,
					@IdEvFolha = EVFP.UId
				FROM DORVOLIX_EVENTOFOLHAPAGTO EVFP
					INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVFP.EventoUId
				WHERE EVFP.TipoCalculoGP = @TPCALCULO
				  AND EVFP.SituacaoFuncional = @INSITUACAOFUNCIONAL
				  AND EVFP.SequenciaCalculo = @SQHABILITACAO
				  AND EVT.UnidadeGestora = @Ug
				  AND EVFP.Competencia = @DTFOLHA
				  AND EVT.UIdCancelar IS NULL
				  AND EVT.Operacao <> 'E'
				  AND NOT EXISTS(SELECT TOP 1 1 
								 FROM DORVOLIX_EVENTOS X
								 WHERE X.UIdCancelar = EVT.UId) 

				IF @FechouCalculo = 0 --False
				BEGIN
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
								14,
								@Ug,
								'E',
								1,
								@IdEvento)

							INSERT INTO DORVOLIX_EVENTOFOLHAPAGTO(
								EventoUId,
								Competencia,
								TipodeCalculoTCE,
								TipoCalculoGP,
								SequenciaCalculo,
								SituacaoFuncional)
							VALUES (
								@EventoUId,
								@DTFOLHA,
								@TPCALCULOTCE,
								@TPCALCULO,
								@SQHABILITACAO,
								@INSITUACAOFUNCIONAL)					
						END
						ELSE
						BEGIN
							EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @IdEvento;
						END
					END
				END
				ELSE
				BEGIN
					IF NOT @IdEvento IS NULL 
					BEGIN
						IF @SituacaoEvento <> 6 -- Processado com Sucesso
						BEGIN
							UPDATE DORVOLIX_EVENTOS SET
								Hash = NULL,
								Data = CURRENT_TIMESTAMP 
							WHERE UId = @IdEvento
						END
					END
					ELSE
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
							14,
							@Ug,
							'I',
							1)

						INSERT INTO DORVOLIX_EVENTOFOLHAPAGTO(
							EventoUId,
							Competencia,
							TipodeCalculoTCE,
							TipoCalculoGP,
							SequenciaCalculo,
							SituacaoFuncional)
						VALUES (
							@EventoUId,
							@DTFOLHA,
    						@TPCALCULOTCE,
							@TPCALCULO,
							@SQHABILITACAO,
							@INSITUACAOFUNCIONAL)					
					END
				END
			END
			FETCH NEXT FROM @cursorUgs 
			INTO @Ug;
		END;

		CLOSE @cursorUgs;
		DEALLOCATE @cursorUgs; 

		FETCH NEXT FROM @CursorIns
		INTO @DTFOLHA, @TPCALCULO, @SQHABILITACAO, @INSITUACAOFUNCIONAL;
	END;
	CLOSE @cursorIns;
	DEALLOCATE @cursorIns; 
END
", 512, modComum.glbDatabaseEmpresaODBC)
    End Sub

End Class
