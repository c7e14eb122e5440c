' Regenerates and corrects payroll-related event records by sending T-SQL batches to the company
' database through modRotinasComExcessao, and adds or renames rows in code lookup tables. Each
' batch method builds a whole script as one string and runs it with funExecutaSQLEx, so every
' cursor, loop and decision runs on the server in a single call. The insert helpers first query
' for the code with funConsultaSQLEx and insert only when the recordset comes back empty, so
' repeat calls with the same code add nothing. Descriptions go into the SQL text with their single
' quotes doubled.
Partial Public Class clsTriggerFENRETEC_Versao
	Implements clsTriggerTCE_DB

	Private Sub GeracaoEventosFolhasEventos() 

	  ' The inner cursor UNIONs five branches, each switched by its 1 = CASE test on
	  ' @tpCalculoIns. Type 9 enables every branch but the third, and type 10 enables only the
	  ' third, which also needs FF.sqHabilitacao equal to the record's sequence and matches by
	  ' payment month. The first branch reports type 9 rows, and type 1 and 2 rows outside
	  ' situation 1, as 9. Types 5, 6 and 7 report as 6, and type 3 reports sequence 1.
	  ' @TPCALCULOTCE then maps situation and type: situation 2 with type 6 gives 12, and an
	  ' unlisted pair such as situation 2 with type 3 gives NULL.
	  Dim strSql As String = "
	DECLARE @HabilitacaoCalculoUId AS UNIQUEIDENTIFIER;
	DECLARE @inOpcaoFiltragemAtual AS VARCHAR(1);
	DECLARE @inSituacaoAtual AS VARCHAR(1);
	DECLARE @tpCalculoIns AS INTEGER;
	DECLARE @SeqCalculo AS INTEGER;
	DECLARE @cursorFolha AS CURSOR;
	DECLARE @dtProcesso AS DATETIME;


	IF NOT EXISTS(SELECT DISTINCT 1 FROM EMPRESA
				   	WHERE YEAR(DTFOLHA) = 2021 OR (YEAR(DTFOLHA) = 2022 AND MONTH(DTFOLHA) = 01))
		RETURN

	DELETE FROM DORVOLIX_EVENTOS 
		WHERE UId IN (SELECT EventoUId FROM DORVOLIX_EVENTOFOLHAPAGTO 
					  WHERE  YEAR(COMPETENCIA)  = 2021
					    AND MONTH(COMPETENCIA) IN (9,10, 11, 12))
		  AND SITUACAOUID <> 6;

	SET @cursorFolha = CURSOR FOR
	SELECT INS.UId,
		   INS.inOpcaoFiltragem,
		   INS.inSituacao,
		   INS.tpCalculo,
		   INS.sqHabilitacao,
		   CASE WHEN INS.TPCALCULO =  9 THEN
				INS.dtCompetencia
		  ELSE
				INS.dtCalculo
		 END AS dtCompetencia
	FROM HABILITACAOCALCULO INS
	WHERE INS.tpCalculo IN (9,10)
	  AND  ((INS.TPCALCULO =  9 AND YEAR(INS.dtCompetencia) = 2021 AND (INS.TPCALCULO =  9 AND MONTH(INS.dtCompetencia) IN (9,10, 11, 12))) OR
	      (INS.TPCALCULO = 10 AND YEAR(INS.dtCalculo) = 2021 AND MONTH(INS.dtCalculo) IN (9,10, 11, 12))) 
	ORDER BY INS.dtCompetencia;
	OPEN @CursorFolha
	FETCH NEXT FROM @CursorFolha 
	INTO @HabilitacaoCalculoUId, @inOpcaoFiltragemAtual, @inSituacaoAtual, @tpCalculoIns, @SeqCalculo, @dtProcesso;

	WHILE @@FETCH_STATUS = 0
	BEGIN
		IF @HabilitacaoCalculoUId IS NOT NULL
		BEGIN
			DECLARE @FechouCalculo AS BIT = 0; -- False

			IF (@tpCalculoIns = 9 AND @inSituacaoAtual IN ('C', 'E') AND @inOpcaoFiltragemAtual = 'T') OR
				(@tpCalculoIns = 10 AND @inSituacaoAtual = 'E')
			SET @FechouCalculo = 1; -- True

			DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();		
			DECLARE @cursorIns CURSOR;		
			DECLARE @Ug VARCHAR(5);
			DECLARE @TPCALCULO AS INTEGER;
			DECLARE @INSITUACAOFUNCIONAL AS INTEGER;
			DECLARE @SQHABILITACAO AS INTEGER;
			DECLARE @TPCALCULOTCE AS INTEGER;
			DECLARE @IdEvento AS UNIQUEIDENTIFIER;
			DECLARE @SituacaoEvento AS INTEGER;
			DECLARE @dtCompetencia DATETIME;
			DECLARE @IdEvFolha UNIQUEIDENTIFIER;
			DECLARE @Processa VARCHAR(1);

			SET @CursorIns = CURSOR FOR
			SELECT DISTINCT 9, FF.sqHabilitacao, F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE (FF.TPCALCULO = 9 OR (F.inSituacaoFuncional <> 1 AND FF.TPCALCULO IN (1,2)))
			AND sqHabilitacao > 0
			AND @dtProcesso = FF.DTCOMPETENCIA
			AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
						ELSE 0
					END

			UNION 
	
			SELECT DISTINCT FF.tpCalculo, 1 AS sqHabilitacao, F.inSituacaoFuncional
				FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO = 3
			AND sqHabilitacao > 0
			AND MONTH(FF.DTCOMPETENCIA) = MONTH(@dtProcesso)
			AND YEAR(FF.DTCOMPETENCIA) = YEAR(@dtProcesso)
			AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
					ELSE 0
					END

			UNION 
	
			SELECT DISTINCT FF.tpCalculo, FF.sqHabilitacao, F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO = 10
			AND sqHabilitacao > 0
			AND MONTH(DTPAGAMENTO) = MONTH(@dtProcesso)
			AND YEAR(DTPAGAMENTO) = YEAR(@dtProcesso)
			AND FF.sqHabilitacao = @SeqCalculo
			AND 1 = CASE WHEN @tpCalculoIns = 10 
						THEN 1
						ELSE 0
					END

			UNION 
	
			SELECT DISTINCT  6, FF.sqHabilitacao,  F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO IN (5, 6, 7)
			  AND sqHabilitacao > 0
			  AND MONTH(FF.DTCOMPETENCIA) = MONTH(@dtProcesso)
			  AND YEAR(FF.DTCOMPETENCIA) = YEAR(@dtProcesso)
			  AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
					  ELSE 0
					  END

			UNION 
	
			SELECT DISTINCT 1,FF.sqHabilitacao,  F.inSituacaoFuncional
			FROM FICHAFINANCEIRA FF
				INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
			WHERE FF.TPCALCULO IN (1, 2)
			  AND F.inSituacaoFuncional = 1
			  AND sqHabilitacao > 0
			  AND MONTH(FF.DTCOMPETENCIA) = MONTH(@dtProcesso)
			  AND YEAR(FF.DTCOMPETENCIA) = YEAR(@dtProcesso)
			  AND 1 = CASE WHEN @tpCalculoIns = 9 
						THEN 1
					  ELSE 0
					  END
	

			OPEN @CursorIns
			FETCH NEXT FROM @CursorIns 
			INTO  @TPCALCULO, @SQHABILITACAO, @INSITUACAOFUNCIONAL;


			WHILE @@FETCH_STATUS = 0
			BEGIN
				SET @TPCALCULOTCE =
					CASE 
						WHEN @INSITUACAOFUNCIONAL = 1 THEN
							CASE WHEN @TPCALCULO =  9 THEN 1 
							     WHEN @TPCALCULO =  3 THEN 3
								 WHEN @TPCALCULO =  6 THEN 2
								 WHEN @TPCALCULO = 10 THEN 4
								 WHEN @TPCALCULO =  1 THEN 5
							END		 

						WHEN @INSITUACAOFUNCIONAL = 2 THEN
							CASE WHEN @TPCALCULO =  9 THEN 11 
								 WHEN @TPCALCULO =  6 THEN 12
								 WHEN @TPCALCULO = 10 THEN 14
							END		 

						WHEN @INSITUACAOFUNCIONAL = 3 THEN
							CASE WHEN @TPCALCULO =  9 THEN 21 
								 WHEN @TPCALCULO =  6 THEN 22
								 WHEN @TPCALCULO = 10 THEN 24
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
					IF EXISTS(SELECT DISTINCT 1	FROM FICHAFINANCEIRA FF
									LEFT JOIN FichaFinanceiraHeader FH ON FH.cdMatricula = FF.cdMatricula
																	AND FH.SqContrato = FF.sqContrato 
																	AND FF.DTCOMPETENCIA = FH.DTCOMPETENCIA 
								    INNER JOIN EMPRESA E ON E.cdEmpresa > 0             
									INNER JOIN FUNCIONARIO F ON F.cdMatricula = FF.cdMatricula AND F.SqContrato = FF.sqContrato
									INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = E.CdOrganograma
									INNER JOIN LOTACAO LOT ON LOT.cdOrganograma = ORG.cdOrganograma AND LOT.cdLocal =
																CASE WHEN FH.cdLocalTrabalho IS NOT NULL THEN
																	 FH.cdLocalTrabalho
																ELSE F.cdLocal
																END
									INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL UGN ON UGN.CD_ORGANOGRAMA = LOT.cdOrganograma
									INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG ON PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
																		  AND PUG.CD_PARAMETRIZACAO_UG_NIVEL = UGN.ID
																		  AND PUG.CD_LOTACAO = SUBSTRING(LOT.cdlotacao,1,len(PUG.CD_LOTACAO))
								  WHERE FF.TPCALCULO = @TPCALCULO
									AND sqHabilitacao > 0
									AND F.inSituacaoFuncional = @INSITUACAOFUNCIONAL
									AND MONTH(@dtProcesso) = CASE WHEN @TPCALCULO <> 10 THEN
									                           MONTH(FF.DTCOMPETENCIA) 
															 ELSE MONTH(DTPAGAMENTO)
															 END

									AND YEAR(@dtProcesso) = CASE WHEN @TPCALCULO <> 10 THEN
									                           YEAR(FF.DTCOMPETENCIA) 
															 ELSE YEAR(DTPAGAMENTO)
															 END
									AND PUG.CD_UNIDADE_GESTORA = @Ug)  AND
						NOT EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOFOLHAPAGTO EVF
									INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.Uid = EVF.EventoUId
									WHERE EVT.SituacaoUId = 6
									  AND EVF.TipoCalculoGP = @TPCALCULO
									  AND EVF.SituacaoFuncional = @INSITUACAOFUNCIONAL
									  AND EVF.SequenciaCalculo = SequenciaCalculo
									  AND EVT.UnidadeGestora = @Ug
									  AND EVF.Competencia = @dtCompetencia
									  AND EVT.UIdCancelar IS NULL
									  AND EVT.Operacao <> 'E'
									  AND NOT EXISTS(SELECT TOP 1 1 
										   FROM DORVOLIX_EVENTOS X
										   WHERE X.UIdCancelar = EVT.UId) 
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
						  AND EVFP.SequenciaCalculo = SequenciaCalculo
						  AND EVT.UnidadeGestora = @Ug
						  AND EVFP.Competencia = @dtCompetencia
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
										@dtCompetencia,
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
									@dtProcesso,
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
				INTO @TPCALCULO, @SQHABILITACAO, @INSITUACAOFUNCIONAL;
			END;
			CLOSE @cursorIns;
			DEALLOCATE @cursorIns; 
		END

		FETCH NEXT FROM @CursorFolha 
		INTO @HabilitacaoCalculoUId, @inOpcaoFiltragemAtual, @inSituacaoAtual, @tpCalculoIns, @SeqCalculo, @dtProcesso;
	END
	CLOSE @cursorFolha;
	DEALLOCATE @cursorFolha 
"

	  modRotinasComExcessao.funExecutaSQLEx(strSql, 512, glbDatabaseEmpresaODBC)

	End Sub

	''' <summary>
	''' Removes, one at a time, the events of movement type 2 dated before the hard-coded cutoff
	''' whose situation is not 6. For each event the employee-active row is deleted first, then
	''' DORVOLIX_EXCLUIREVENTOSFUNCIONARIO runs for the same event UId, and situation 6 events are
	''' left untouched.
	''' </summary>
	Private Sub CorrecaoEventosRescisaoGeradosIndevidamente() 

	  Dim strSql As String = "
	DECLARE @curRescisoes CURSOR;
	DECLARE @IdEvento AS UNIQUEIDENTIFIER;

	SET @curRescisoes = CURSOR FOR
	SELECT EVT.UId  FROM  DORVOLIX_EVENTOFUNCIONARIO_ATIVO EVA
	INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVA.EventoUId
	WHERE EVA.TipoMovimentoFuncionario = 2 
	  AND EVA.DataMovimentoFuncionario < '2021-09-01'
	  AND EVT.SituacaoUId <> 6
	
	OPEN @curRescisoes;  
	FETCH NEXT FROM @curRescisoes 
	INTO @IdEvento;
	
	WHILE @@FETCH_STATUS = 0  
	BEGIN
		DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO WHERE EventoUId = @IdEvento;
		EXEC DORVOLIX_EXCLUIREVENTOSFUNCIONARIO @EventoUId	= @IdEvento;

		FETCH NEXT FROM @curRescisoes 
		INTO @IdEvento;
	END

	CLOSE @curRescisoes;
	DEALLOCATE @curRescisoes
"

	  ' Runs the cursor script as one batch; when no event matches, the loop body never runs and
	  ' nothing is deleted.
	  modRotinasComExcessao.funExecutaSQLEx(strSql, 512, glbDatabaseEmpresaODBC)

	End Sub

	''' <summary>
	''' Renames an existing admission movement type; a code with no row changes nothing, since only
	''' an UPDATE is issued.
	''' </summary>
	Private Sub UpdateTipoMovimentacaoAdmissao(codigo As Integer, descricao As String) 

		' Single quotes in the description are doubled so the text stays one SQL string literal,
		' e.g. it's becomes 'it''s'; the integer code is interpolated as is.
		modRotinasComExcessao.funExecutaSQLEx($"
					UPDATE DORVOLIXTipoMovimentacaoAdmissao SET
						Descricao = '{Replace(descricao, "'", "''")}'
					WHERE Codigo  = {codigo}", 512, glbDatabaseEmpresaODBC)
	End Sub

	''' <summary>
	''' Adds a dismissal movement type only when its code is absent, handing the insert to
	''' InserirTipoMovimentacaoDesligamento.
	''' </summary>
	Private Sub InserirDesligamentoReformaAdministrativa(codigo As Integer, descricao As String)  
		Dim rs As VBLibrary.DAORecordset = Nothing

		' rs is read right after this call, so the query call is what supplies the recordset;
		' DISTINCT 1 yields at most one row.
		modRotinasComExcessao.funConsultaSQLEx($"
SELECT DISTINCT 1 FROM  DORVOLIXTipoMovimentacaoDesligamento WHERE Codigo = {codigo}
", 512, glbDatabaseEmpresaODBC, rs)

		' EOF on the fresh recordset means no row has this code; an existing code skips the
		' insert.
		If rs.EOF Then
			InserirTipoMovimentacaoDesligamento(codigo, descricao) 
		End If
		' Reached on both paths, so the recordset is closed whether or not the insert ran.
		rs.Close()
	End Sub

	''' <summary>
	''' Same check-then-insert pattern as the dismissal helper, but the insert into
	''' DORVOLIXTipoTextoJuridico runs inline.
	''' </summary>
	Private Sub InserirTipoTextoJuridico(codigo As Integer, descricao As String)
		Dim rs As VBLibrary.DAORecordset = Nothing

		modRotinasComExcessao.funConsultaSQLEx($"
SELECT DISTINCT 1 FROM DORVOLIXTipoTextoJuridico WHERE cdTpTextoJuridico = {codigo}
", 512, glbDatabaseEmpresaODBC, rs)

		If rs.EOF Then

			' Quotes in the description are doubled as in UpdateTipoMovimentacaoAdmissao; this
			' call passes 128 where the other calls pass 512.
			modRotinasComExcessao.funExecutaSQLEx($"
INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico, DsTpTextoJuridico) values ({codigo}, '{Replace(descricao, "'", "''")}')
", 128, glbDatabaseEmpresaODBC)

		End If
		rs.Close()
	End Sub

End Class
