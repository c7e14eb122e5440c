' Creates and maintains schema objects in the database held in glbDatabaseEmpresaODBC, sending
' every statement through funExecutaSQLEx. DORVOLIX_MovimentacaoFuncionario is a table-valued
' function that gathers admissions, rescissions, reintegrations, leaves, cessions and function
' movements into one event list. It returns the events of one contract that match a given type and
' date. Leaves whose start and end match a HISTORICOCEDENCIA row are left out of the leave
' branches. Cessions are reported instead by the branches with Tipo 8 and 9, where the onus type
' and entity code from DORVOLIX_FUNCIONARIO win over those stored with the cession. Unlike the
' function, tables and the CONC_CONCURSO column are created only when AuditaBaseDados returns 0,
' so an existing object keeps its definition and data.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Each call drops and recreates DORVOLIX_MovimentacaoFuncionario, so a change to the SQL below
    ''' reaches an existing database the next time this runs.
    ''' </summary>
    Private Sub CriarFuncaoDeBancoObterHistoricoFuncionario()

        ' CREATE FUNCTION fails when the name is already taken, so any old definition is removed
        ' first. The check covers scalar ('FN') and multi-statement table ('TF') functions, and
        ' the function created below is of the second kind.
        funExecutaSQLEx("
IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type in ('FN', 'TF') AND name = 'DORVOLIX_MovimentacaoFuncionario')
	DROP FUNCTION DORVOLIX_MovimentacaoFuncionario", 512, glbDatabaseEmpresaODBC)

        ' Each UNION ALL branch turns one history table into events tagged by Tipo: 1 admission, 2
        ' rescission, 3 reintegration, 4/5 leave start/end, 6/7 function movement start/end, 8/9
        ' cession start/end. The outer WHERE keeps only rows whose @Matricula, @Contrato, Tipo and
        ' date equal the arguments, so (100, 1, 4, '2020-03-10') returns leave starts of matricula
        ' 100, contract 1, dated exactly that day. End events derive their code from the start
        ' code through a fixed CASE, e.g. 6 gives 11; an unlisted start code yields NULL code and
        ' description. A NULL @Data becomes 2500-12-31, matching only rows of that date.
        funExecutaSQLEx("
CREATE FUNCTION DORVOLIX_MovimentacaoFuncionario(
	@Matricula INT, 
	@Contrato INT,
	@TipoMovimento INT,
	@Data DATE)
RETURNS @retorno TABLE
(
	TipoMovimento INT NOT NULL,
	ClasseMovimentacao INT NOT NULL,
	CodigoTipoMovimentacao INT,
	DescricaoMovimentacao VARCHAR(255),
	TipoOnus INTEGER,
	CodigoEnteDestinoOrigem INTEGER,
	TipoUnidadeGestoraDestinoOrigem INTEGER
)
AS
BEGIN
	DECLARE @AteData DATE = @Data

	IF @AteData IS NULL
		SET @AteData = CONVERT(DATE, '2500-12-31')

	INSERT INTO @retorno
	SELECT
		Tipo,
		ClasseMovimentacao,
		CodigoTipoMovimentacao,
		DescricaoMovimentacao,
		TipoOnus,
		CodigoEnteDestinoOrigem,
		TipoUnidadeGestoraDestinoOrigem
	FROM
	(
		/* Admissão */
		SELECT
			FUNC.cdMatricula,
			FUNC.SqContrato,
			1 AS Tipo,
			FUNC.DtAdmissao AS Data,
			1 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			CASE WHEN TM.Codigo = 5 THEN /* Recebimento de Agente Público/Servidor à disposição/cedido de outro órgão/instituição. */
				CASE WHEN TFC.idTipoOnus IS NOT NULL THEN
					TFC.idTipoOnus
				ELSE TPO.Codigo 
				END
			ELSE NULL
			END AS TipoOnus,
			CASE WHEN TM.Codigo = 5 THEN
				CASE WHEN TFC.CodigoEnte IS NOT NULL THEN
					CONVERT(INTEGER, TFC.CodigoEnte)
				ELSE CONVERT(INTEGER, SC.CodigoEnte) 
				END
			ELSE NULL
			END AS CodigoEnteDestinoOrigem,
			CASE WHEN TM.Codigo = 5
				THEN CONVERT(INTEGER, SC.TipoUnidadeGestora)
				ELSE NULL
			END AS TipoUnidadeGestoraDestinoOrigem
		FROM FUNCIONARIO FUNC
			LEFT JOIN DORVOLIX_Tipo_Movimento_Admissao_DePara DePara ON DePara.CdTipoAdmissaoGP = FUNC.CdAdmissao
			LEFT JOIN DORVOLIXTipoMovimentacaoAdmissao TM ON TM.Codigo = DePara.CdTipoAdmissaoDORVOLIX
			LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = FUNC.cdMatricula 
			                              AND HC.sqContrato = FUNC.SqContrato
										  AND HC.dtInicio = FUNC.DtAdmissao
			LEFT JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                          AND SC.SqContrato = HC.sqContrato
													  AND SC.DtInicioAfastamento = HC.dtInicio
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TMC ON TMC.Id = SC.idTipoMovimento
			LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
			LEFT JOIN DORVOLIX_FUNCIONARIO TFC ON TFC.CdMatricula = FUNC.cdMatricula
			                              AND TFC.SqContrato  = FUNC.sqContrato
		WHERE @AteData >= FUNC.DtAdmissao

		UNION ALL

		/* Reintegração */
		SELECT
			HR.cdMatricula,
			HR.sqContrato,
			3 AS Tipo,
			HR.dtReintegracao AS Data,
			1 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			NULL AS TipoOnus,
			NULL AS CodigoEnteDestinoOrigem,
			NULL AS TipoUnidadeGestoraDestinoOrigem
		FROM HISTORICO_REINTEGRACAO HR
			LEFT JOIN DORVOLIXTipoMovimentacaoAdmissao TM ON TM.Codigo = 2
		WHERE @AteData >= HR.dtReintegracao

		UNION ALL

		/* Rescisão */
		SELECT
			HR.CdMatricula,
			HR.SqContrato,
			2 AS Tipo,
			HR.DtRescisao AS Data,
			3 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			CASE WHEN TM.Codigo = 5 THEN /* Recebimento de Agente Público/Servidor à disposição/cedido de outro órgão/instituição. */
				CASE WHEN TFC.idTipoOnus IS NOT NULL THEN
					TFC.idTipoOnus
				ELSE TPO.Codigo 
				END
			ELSE NULL
			END AS TipoOnus,
			CASE WHEN TM.Codigo = 5 THEN
				CASE WHEN TFC.CodigoEnte IS NOT NULL THEN
					CONVERT(INTEGER, TFC.CodigoEnte)
				ELSE CONVERT(INTEGER, SC.CodigoEnte) 
				END
			ELSE NULL
			END AS CodigoEnteDestinoOrigem,
			CASE WHEN TMA.Codigo = 5
				THEN CONVERT(INTEGER, SC.TipoUnidadeGestora)
				ELSE NULL
			END AS TipoUnidadeGestoraDestinoOrigem
		FROM HISTORICORESCISAO HR
			INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = HR.CdMatricula AND FUNC.SqContrato = HR.SqContrato
			LEFT JOIN DORVOLIX_Tipo_Movimento_Desligamento_DePara DePara ON Depara.CdTipoDesligamentoGP = HR.CdDesligamento
			LEFT JOIN DORVOLIXTipoMovimentacaoDesligamento TM ON TM.Codigo = Depara.CdTipoDesligamentoDORVOLIX
			LEFT JOIN DORVOLIX_Tipo_Movimento_Admissao_DePara DeParaAdmissao ON DeParaAdmissao.CdTipoAdmissaoGP = FUNC.CdAdmissao
			LEFT JOIN DORVOLIXTipoMovimentacaoAdmissao TMA ON TMA.Id = DeParaAdmissao.CdTipoAdmissaoDORVOLIX
			LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = FUNC.cdMatricula 
			                              AND HC.sqContrato = FUNC.SqContrato
										  AND HC.dtInicio = FUNC.DtAdmissao
			LEFT JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                          AND SC.SqContrato = HC.sqContrato
													  AND SC.DtInicioAfastamento = HC.dtInicio
			LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
			LEFT JOIN DORVOLIX_FUNCIONARIO TFC ON TFC.CdMatricula = FUNC.cdMatricula
			                              AND TFC.SqContrato  = FUNC.sqContrato
		WHERE @AteData >=  HR.DtRescisao

		UNION ALL

		/* Início Afastamento */
		SELECT
			HA.CdMatricula,
			HA.SqContrato,
			4 AS Tipo,
			HA.DtInicioAfastamento AS Data,
			2 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			NULL AS TipoOnus,
			NULL AS CodigoEnteDestinoOrigem,
			NULL AS TipoUnidadeGestoraDestinoOrigem
		FROM HISTORICOAFASTAMENTO HA
			LEFT JOIN DORVOLIXLicenca LIC ON LIC.cdAfastamento = HA.CdMotivoAfastamento
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = LIC.idTipoMovimentoAfastamento
			LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = HA.CdMatricula
										  AND HC.SqContrato = HA.SqContrato
										  AND HC.dtInicio = HA.DtInicioAfastamento
										  AND HC.dtFim = HA.DtFimAfastamento
		WHERE HC.cdMatricula IS NULL
		  AND @AteData >= HA.DtInicioAfastamento

		UNION ALL

		/* Término Afastamento */
		SELECT
			HA.CdMatricula,
			HA.SqContrato,
			5 AS Tipo,
			HA.DtFimAfastamento AS Data,
			2 AS ClasseMovimentacao,
			/* Código tipo movimentação de retorno.
				Ex: Se o início foi com código 6, o retorno é obrigatóriamente o código 11 do TCE
				6 = Início da Licença sem remuneração (licença sem vencimentos/Interesse particular)
				11 = Fim da Licença sem remuneração (licença sem vencimentos/Interesse particular) 
			*/
			CASE TM.Codigo
				WHEN 6 THEN 11 /* Fim da Licença sem remuneração (licença sem vencimentos/Interesse particular) */
				WHEN 7 THEN 12 /* Fim da Licença com remuneração (saúde, capacitação, etc) */
				WHEN 8 THEN 13 /* Fim da Licença para o exercício de mandato eletivo */				
				WHEN 16 THEN 17 /* Exoneração em Cargo Comissão com Vínculo */
				WHEN 18 THEN 19 /* Fim de Mandato Eletivo */
			END AS CodigoTipoMovimentacao,
		
			CASE TM.Codigo
				WHEN 6 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 11)
				WHEN 7 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 12)
				WHEN 8 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 13)				
				WHEN 16 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 17)
				WHEN 18 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 19)
			END AS DescricaoMovimentacao,
			NULL AS TipoOnus,
			NULL AS CodigoEnteDestinoOrigem,
			NULL AS TipoUnidadeGestoraDestinoOrigem
		FROM HISTORICOAFASTAMENTO HA
			LEFT JOIN DORVOLIXLicenca LIC ON LIC.cdAfastamento = HA.CdMotivoAfastamento
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = LIC.idTipoMovimentoAfastamento
			LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = HA.CdMatricula
										  AND HC.SqContrato = HA.SqContrato
										  AND HC.dtInicio = HA.DtInicioAfastamento
										  AND HC.dtFim = HA.DtFimAfastamento
		WHERE HC.cdMatricula IS NULL
		  AND @AteData >= HA.DtFimAfastamento

		UNION ALL 
		
		/* Início de Cessão - Somente Cedido*/
		SELECT
			HC.cdMatricula,
			HC.sqContrato,
			8 AS Tipo,
			HC.dtInicio AS Data,
			2 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			CASE WHEN TFC.idTipoOnus IS NOT NULL THEN
				TFC.idTipoOnus
			ELSE TPO.Codigo 
			END AS TipoOnus,
			CASE WHEN TFC.CodigoEnte IS NOT NULL THEN
				CONVERT(INTEGER, TFC.CodigoEnte)
			ELSE CONVERT(INTEGER, SC.CodigoEnte) 
			END AS CodigoEnteDestinoOrigem,
			CONVERT(INTEGER, SC.TipoUnidadeGestora) AS TipoUnidadeGestoraDestinoOrigem
		FROM HISTORICOCEDENCIA HC
			INNER JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                          AND SC.SqContrato = HC.sqContrato
													  AND SC.DtInicioAfastamento = HC.dtInicio
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = SC.idTipoMovimento
			LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
			LEFT JOIN DORVOLIX_FUNCIONARIO TFC ON TFC.CdMatricula = SC.cdMatricula
			                              AND TFC.SqContrato  = SC.sqContrato
		WHERE @AteData >= HC.dtInicio

		UNION ALL

		/* Término de Cessão - Somente Cedido*/
		SELECT
			HC.cdMatricula,
			HC.sqContrato,
			9 AS Tipo,
			HC.dtFim AS Data,
			2 AS ClasseMovimentacao,
			CASE TM.Codigo
				WHEN 9 THEN 14 /* Fim da Cessão/Disposição */ 
				WHEN 10 THEN 15 /* Fim da Disponibilidade (art. 41, CF/88) */ 
				WHEN 26 THEN 27 /* Fim da Cessão/Disposição para entidade privada (mediante lei autorizativa) */
			END AS CodigoTipoMovimentacao,
			CASE TM.Codigo			
				WHEN 9 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 14)
				WHEN 10 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 15)
				WHEN 26 THEN (SELECT X.Descricao FROM DORVOLIXTipoMovimentacaoAfastamento X WHERE X.Codigo = 27)
			END AS DescricaoMovimentacao,
			CASE WHEN TFC.idTipoOnus IS NOT NULL THEN
				TFC.idTipoOnus
			ELSE TPO.Codigo 
			END AS TipoOnus,
			CASE WHEN TFC.CodigoEnte IS NOT NULL THEN
				CONVERT(INTEGER, TFC.CodigoEnte)
			ELSE CONVERT(INTEGER, SC.CodigoEnte) 
			END AS CodigoEnteDestinoOrigem,
			CONVERT(INTEGER, SC.TipoUnidadeGestora) AS TipoUnidadeGestoraDestinoOrigem
		FROM HISTORICOCEDENCIA HC
			INNER JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO SC ON SC.CdMatricula = HC.cdMatricula 
			                                          AND SC.SqContrato = HC.sqContrato
													  AND SC.DtInicioAfastamento = HC.dtInicio
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Id = SC.idTipoMovimento
			LEFT JOIN DORVOLIXTipoOnus TPO ON TPO.Id = SC.idTipoOnus
			LEFT JOIN DORVOLIX_FUNCIONARIO TFC ON TFC.CdMatricula = SC.cdMatricula
			                              AND TFC.SqContrato  = SC.sqContrato
		WHERE @AteData >= HC.dtFim

		UNION ALL

		/* Início Movto. Contrato */
		SELECT
			MF.CdMatricula,
			MF.SqContrato,
			6 AS Tipo,
			MF.DtInicio AS Data,
			2 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			NULL AS TipoOnus,
			NULL AS CodigoEnteDestinoOrigem,
			NULL AS TipoUnidadeGestoraDestinoOrigem
		FROM MOVIMENTOFUNCAO MF
			INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = MF.cdSituacaoContrato
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Codigo = 16
		WHERE SC.inSubstitui = 0 
          AND @AteData >= MF.DtInicio

		UNION ALL

		/* Fim Movto. Contrato */
		SELECT
			MF.CdMatricula,
			MF.SqContrato,
			7 AS Tipo,
			MF.DtFim AS Data,
			2 AS ClasseMovimentacao,
			TM.Codigo AS CodigoTipoMovimentacao,
			TM.Descricao AS DescricaoMovimentacao,
			NULL AS TipoOnus,
			NULL AS CodigoEnteDestinoOrigem,
			NULL AS TipoUnidadeGestoraDestinoOrigem
		FROM MOVIMENTOFUNCAO MF
			INNER JOIN SITUACAOCONTRATO SC ON SC.cdSituacaoContrato = MF.cdSituacaoContrato
			LEFT JOIN DORVOLIXTipoMovimentacaoAfastamento TM ON TM.Codigo = 17
		WHERE SC.inSubstitui = 0 
          AND @AteData >= MF.DtFim
	) HISTORICO
	WHERE HISTORICO.cdMatricula = @Matricula
	  AND HISTORICO.SqContrato = @Contrato
	  AND HISTORICO.Data = @AteData
	  AND HISTORICO.Tipo = @TipoMovimento
	ORDER BY HISTORICO.cdMatricula, HISTORICO.SqContrato, HISTORICO.Data

	RETURN
END
", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Adds per-cargo data alongside CONC_CARGO. Only Id is unique, so one CONC_CARGO row may gain
    ''' several rows here. CadReserva and Escolaridade are NOT NULL with no default, so every insert
    ''' must supply them, while nrVagasIndios and TipoDistribuicaoVaga fall back to 0.
    ''' </summary>
    Private Sub CriarTabelaTCSCCONC_Cargo()
        Dim bRetorno As Long

        ' The column argument is empty here, whereas CriarCampoAtoLegalProrrogacaoConcursoPublico
        ' passes a column name to the same call, so this asks about the table itself.
        bRetorno = AuditaBaseDados("GP", "TCSCCONC_Cargo", "", " ", 0)

        ' Only a 0 result leads to the CREATE; any other value leaves the database as it is, so
        ' repeated runs do not try to create the table again.
        If bRetorno = 0 Then
            ' The foreign key needs CONC_CARGO to exist with an Id column, otherwise the CREATE
            ' fails and the table is attempted again on the next run.
            funExecutaSQLEx(" CREATE TABLE TCSCCONC_Cargo (
                      Id int IDENTITY(1,1) not null,
                      IdCONC_Cargo int not null,
                      nrVagasIndios INTEGER NOT NULL DEFAULT 0,
                      TipoDistribuicaoVaga INTEGER NOT NULL DEFAULT 0,
                      LocalDistribuicaoVaga VARCHAR(255),
                      CadReserva BIT NOT NULL,
                      IdadeMaxima INTEGER,
                      NotaCorteAprovacao FLOAT,
                      Escolaridade INTEGER NOT NULL,
                      Constraint PK_TCSCCONC_Cargo PRIMARY KEY (Id),
                      FOREIGN KEY (IdCONC_Cargo) REFERENCES CONC_CARGO(Id)
                    );", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' The key is the pair, so one GP schooling level may map to several DORVOLIX values and the
    ''' reverse. Only an identical pair is rejected.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIX_EscolaridadeDePara()
        Dim bRetorno As Long

        ' Same table-level check as for TCSCCONC_Cargo; a 0 result is the only case that creates
        ' the mapping table.
        bRetorno = AuditaBaseDados("GP", "DORVOLIX_EscolaridadeDePara", "", " ", 0)
        If bRetorno = 0 Then
            ' Neither column has a foreign key, so the stored GP and DORVOLIX values are not
            ' checked against any other table.
            funExecutaSQLEx(" CREATE TABLE DORVOLIX_EscolaridadeDePara(
                     IdEscolaridadeGP INTEGER NOT NULL,
                     IdEscolaridadeDORVOLIX INTEGER NOT NULL,
                     Constraint PK_DORVOLIX_EscolaridadeDePara PRIMARY KEY (IdEscolaridadeGP, IdEscolaridadeDORVOLIX)
                     );", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the neighbouring methods, this one adds a single column to an existing table rather
    ''' than creating a table.
    ''' </summary>
    Private Sub CriarCampoAtoLegalProrrogacaoConcursoPublico()
        Dim bRetorno As Long

        ' The third argument names the column, so the check is per column on CONC_CONCURSO, which
        ' must already exist for the ALTER to succeed.
        bRetorno = AuditaBaseDados("GP", "CONC_CONCURSO", "ID_MOV_ATO_LEGAL_PRORROGACAO", " ", 0)
        If bRetorno = 0 Then
            ' The column is nullable with no default, so every existing concurso row gets NULL
            ' until a prorrogação act is linked; no foreign key ties it to another table.
            funExecutaSQLEx(" ALTER TABLE CONC_CONCURSO ADD ID_MOV_ATO_LEGAL_PRORROGACAO INT", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' The seed rows are inserted only inside the creation branch. A database where this table
    ''' already exists is never re-seeded, so codes added to
    ''' PopularTabelaDORVOLIXNaturezaArquivoTexto later reach only newly created tables.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXNaturezaArquivoTexto()
        Dim bRetorno As Long

        bRetorno = AuditaBaseDados("GP", "DORVOLIXNaturezaArquivoTexto", "", " ", 0)
        If bRetorno = 0 Then
            funExecutaSQLEx(" CREATE TABLE DORVOLIXNaturezaArquivoTexto(
                     Id INT IDENTITY(1,1) NOT NULL,
                     Codigo INT NOT NULL,
                     Descricao VARCHAR(100) NOT NULL,
                     Constraint PK_DORVOLIXNaturezaArquivoTexto PRIMARY KEY (Id),
                     CONSTRAINT UK_DORVOLIXNaturezaArquivoTexto_Codigo UNIQUE (Codigo),
                     CONSTRAINT UK_DORVOLIXNaturezaArquivoTexto_Descricao UNIQUE (Descricao))", 512, glbDatabaseEmpresaODBC)

            ' Seeding must follow the CREATE because the insert targets the new table;
            ' DORVOLIX_DocumentoLegal depends on these rows for valid foreign key values.
            PopularTabelaDORVOLIXNaturezaArquivoTexto()
        End If
    End Sub

    ''' <summary>
    ''' Loads 21 fixed natures in one multi-row INSERT. Codigo and Descricao are both unique, so
    ''' running this against a seeded table fails on the first duplicate, and since it is a single
    ''' statement none of the rows are added.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXNaturezaArquivoTexto()
        ' Leading zeros such as 07 are plain integer literals, so Codigo is stored as 7; Id comes
        ' from IDENTITY and is not the same number as Codigo.
        funExecutaSQLEx(" INSERT INTO DORVOLIXNaturezaArquivoTexto (Codigo, Descricao) VALUES
                     (07, 'Ata de Registro de Preços'),
 					 (08, 'Texto de Edital, Convite, Dispensa ou Inexigibilidade de Licitação'),
					 (09, 'Texto de Contrato ou Aditivo ao Contrato'),
					 (10, 'Texto de Convênio ou Aditivo ao Convênio'),
					 (14, 'Ata de julgamento da Proposta Técnica'),
					 (16, 'Ata de julgamento da Habilitação/Proposta de Preços'),
					 (17, 'Plano de Trabalho de Convênio'),
					 (18, 'ART'),
					 (19, 'Avaliação prévia'),
					 (20, 'Documentos e planilhas desenvolvidos para avaliação econômico-financeira'),
					 (21, 'Elementos de projeto básico'),
					 (22, 'Especificação, normas e como critério de medição'),
					 (23, 'Especificações complementares e as normas'),
					 (24, 'Estudos e licenças ambientais'),
					 (25, 'Lei autorizativa'),
					 (26, 'Orçamento estimado'),
					 (27, 'Parâmetro ou indicador da aferição do equilíbrio econômico-financeiro'),
					 (28, 'Projeto básico e/ou executivo'),
					 (29, 'Tratamento de riscos'),
					 (30, 'Licença ambiental prévia ou diretriz para o licenciamento ambiental'),
					 (99, 'Outros')", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Must run after CriarTabelaDORVOLIXNaturezaArquivoTexto, because the foreign key points at
    ''' DORVOLIXNaturezaArquivoTexto.Id. A document is identified by type, year and number together,
    ''' so the same number may repeat under another type or year. The number holds at most 20
    ''' characters.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIX_DocumentoLegal()
        Dim bRetorno As Long

        ' Same table-level existence check as the other creators; only a 0 result leads to the
        ' CREATE below.
        bRetorno = AuditaBaseDados("GP", "DORVOLIX_DocumentoLegal", "", "", 0)
        If bRetorno = 0 Then
            ' The foreign key targets DORVOLIXNaturezaArquivoTexto.Id, not Codigo, so a caller
            ' holding a code such as 99 must first look up its Id. A nature row that is still
            ' referenced here cannot be deleted.
            funExecutaSQLEx(" CREATE TABLE DORVOLIX_DocumentoLegal(
                     Id INT IDENTITY(1,1) NOT NULL,
                     CdTipoDocumentoLegal INT NOT NULL,
                     DtAnoDocumentoLegal INT NOT NULL,
                     nrDocumentoLegal VARCHAR(20) NOT NULL,
                     NaturezaArquivoTexto INT NOT NULL,
                     CONSTRAINT PK_DORVOLIX_DocumentoLegal PRIMARY KEY (Id),
                     CONSTRAINT UK_DORVOLIX_DocumentoLegal UNIQUE (CdTipoDocumentoLegal, DtAnoDocumentoLegal, nrDocumentoLegal),
                     CONSTRAINT FK_DORVOLIX_DocumentoLegal_NaturezaArquivoTexto FOREIGN KEY (NaturezaArquivoTexto) REFERENCES DORVOLIXNaturezaArquivoTexto (Id))", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
