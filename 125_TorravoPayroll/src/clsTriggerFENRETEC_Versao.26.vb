' Adds movement date and movement type columns to the event tables for inactive employees and
' pensioners, fills them from existing data, and installs the SQL that writes new movements into
' them. It also creates a license type table. Every step sends its SQL through funExecutaSQLEx
' against glbDatabaseEmpresaODBC. The column steps are guarded by AuditaBaseDados, so a second run
' skips them. The stored procedure and the termination step read and write the new columns, so the
' column steps must run before them.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Works in three stages: add the columns as nullable, fill them, then make them NOT NULL.
    ''' Existing rows have no value when the columns are added, so adding them as NOT NULL at once
    ''' would fail on a table that already has rows.
    ''' </summary>
    Private Sub DadosInativosCamposDataTipo()
        Dim SqlInativos As String

        ' Runs only when AuditaBaseDados returns false for DataMovimentoFuncionario on this table,
        ' so the whole block runs once per database.
        If Not AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_INATIVO", "DataMovimentoFuncionario", " ", 0) Then

            SqlInativos = "
ALTER TABLE DORVOLIX_EVENTOFUNCIONARIO_INATIVO
	ADD DataMovimentoFuncionario DATE,
	  	TipoMovimentoFuncionario INT
"
            funExecutaSQLEx(SqlInativos, 512, glbDatabaseEmpresaODBC)


            ' Rows with no matching DORVOLIX_EVENTOS entry are left untouched by the INNER JOIN, so
            ' their date stays NULL and the NOT NULL change below would then fail. A missing
            ' contract or specification gives type 0 through COALESCE, never NULL.
            SqlInativos = "
UPDATE DORVOLIX_EVENTOFUNCIONARIO_INATIVO SET
  DataMovimentoFuncionario = B.Data,
  TipoMovimentoFuncionario = COALESCE(D.Codigo,0)
FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO A
INNER JOIN DORVOLIX_EVENTOS B     ON B.UId = A.EventoUId
LEFT JOIN DORVOLIX_FUNCIONARIO C ON C.cdMatricula = A.cdMatricula AND C.sqContrato = A.sqContrato
LEFT JOIN DORVOLIXEspecificacaoVinculoInativo D ON D.Id = C.nrEspecificacaoInativo
"


            funExecutaSQLEx(SqlInativos, 512, glbDatabaseEmpresaODBC)

            ' Both NOT NULL changes come only after the update, because each one fails if any row
            ' still holds NULL.
            SqlInativos = "
ALTER TABLE DORVOLIX_EVENTOFUNCIONARIO_INATIVO
	ALTER COLUMN DataMovimentoFuncionario DATE NOT NULL"
            funExecutaSQLEx(SqlInativos, 512, glbDatabaseEmpresaODBC)

            SqlInativos = "
ALTER TABLE DORVOLIX_EVENTOFUNCIONARIO_INATIVO
	ALTER COLUMN TipoMovimentoFuncionario INT NOT NULL"

            funExecutaSQLEx(SqlInativos, 512, glbDatabaseEmpresaODBC)


        End If

    End Sub

    ''' <summary>
    ''' Does the same as the inactive migration for the pensioner table, but takes the movement type
    ''' from the pensioner specification, linked through IdEspecificacaoVinculoPensionista.
    ''' </summary>
    Private Sub DadosPensionistasCamposDataTipo()
        Dim SqlPensionistas As String

        If Not AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA", "DataMovimentoFuncionario", " ", 0) Then


            SqlPensionistas = "
ALTER TABLE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
	ADD DataMovimentoFuncionario DATE,
	  	TipoMovimentoFuncionario INT
"
            funExecutaSQLEx(SqlPensionistas, 512, glbDatabaseEmpresaODBC)


            ' As in the inactive update, only rows with a matching DORVOLIX_EVENTOS entry get a
            ' date, and COALESCE turns a missing specification into type 0.
            SqlPensionistas = "
UPDATE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA SET
  DataMovimentoFuncionario = B.Data,
  TipoMovimentoFuncionario = COALESCE(D.Codigo,0)
FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA A
INNER JOIN DORVOLIX_EVENTOS B     ON B.UId = A.EventoUId
LEFT JOIN DORVOLIX_FUNCIONARIO C ON C.cdMatricula = A.cdMatricula AND C.sqContrato = A.sqContrato
LEFT JOIN DORVOLIXEspecificacaoVinculoPensionista D ON D.Id = C.IdEspecificacaoVinculoPensionista
"


            funExecutaSQLEx(SqlPensionistas, 512, glbDatabaseEmpresaODBC)

            SqlPensionistas = "
ALTER TABLE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
	ALTER COLUMN DataMovimentoFuncionario DATE NOT NULL"
            funExecutaSQLEx(SqlPensionistas, 512, glbDatabaseEmpresaODBC)

            SqlPensionistas = "
ALTER TABLE DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA
	ALTER COLUMN TipoMovimentoFuncionario INT NOT NULL"

            funExecutaSQLEx(SqlPensionistas, 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    ''' <summary>
    ''' Drops and then recreates the procedure, so running this again replaces its body instead of
    ''' failing on CREATE.
    ''' </summary>
    Private Sub CriarProcedureEventoFuncionarioInativoPensionista()
        Dim Sql As String


        Sql = "
		IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'P' AND name = 'DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA')
				DROP PROCEDURE DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA"
        funExecutaSQLEx(Sql, 512, glbDatabaseEmpresaODBC)

        ' When no cdMatricula is passed, it takes the person's contract in situation 2 or 3 with
        ' the latest termination date; a NULL date counts as now, so an open contract ranks first.
        ' Situation 2 maps to event type 11 and the inactive table, and any other value maps to
        ' type 12 and the pensioner table. A new 'A' event is written only when the latest earlier
        ' event for that contract has SituacaoUId 6. For example, a latest row with type 90 gives
        ' a new row of type 90 with the current timestamp.
        Sql = "
CREATE PROCEDURE DORVOLIX_GRAVA_EVENTO_INATIVO_PENSIONISTA
	@cdPessoa int = null,
	@cdMatricula int = null,
	@sqContrato	 int = null
AS
BEGIN
	SET NOCOUNT ON;

	if @cdMatricula is null
	begin
		select 
			@cdMatricula=cdMatricula, 
			@sqContrato=sqContrato
		from 
		(
			select top 1 cdmatricula, sqContrato
			FROM PESSOA with(Nolock)
			INNER JOIN FUNCIONARIO with(Nolock) ON PESSOA.CdPessoa = FUNCIONARIO.cdPessoa
			WHERE PESSOA.cdPessoa = @cdPessoa
			  AND FUNCIONARIO.inSituacaoFuncional IN (2, 3)
			order by isnull(FUNCIONARIO.dtRescisao, getdate()) desc
		) as x

		IF COALESCE(@cdMatricula,0) = 0 
		  RETURN;
	end

	DECLARE @UgFuncionario AS VARCHAR(5);

	EXEC DORVOLIX_ObterUGFuncionario @Matricula = @cdMatricula, @Contrato = @sqContrato, @UG = @UgFuncionario OUTPUT;

	DECLARE @INATIVOENVIADO INTEGER = 0;
	DECLARE @TIPOMOVIMENTO INTEGER;
	DECLARE @TIPOEVENTO INTEGER;

	SELECT TOP 1 @TIPOEVENTO     = CASE WHEN FUN.inSituacaoFuncional = 2 THEN 11 ELSE 12 END 
	FROM FUNCIONARIO FUN  with(nolock) 
	WHERE FUN.cdMatricula = @cdMatricula
	  AND FUN.sqContrato = @sqContrato
	  AND FUN.inSituacaoFuncional IN (2, 3);

	IF COALESCE(@TIPOEVENTO,0) = 0 
		RETURN;

	IF @TIPOEVENTO = 11
	BEGIN
		SELECT TOP 1 
					@INATIVOENVIADO = evt.SituacaoUId,
					@TIPOMOVIMENTO  = TEF.TipoMovimentoFuncionario
		FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO TEF with(nolock)
		INNER JOIN DORVOLIX_EVENTOS EVT with(nolock) ON EVT.UId = TEF.EventoUId
		WHERE TEF.cdMatricula = @cdMatricula
		AND TEF.sqContrato = @sqContrato
		AND EVT.Data < CURRENT_TIMESTAMP
		ORDER BY EVT.Data DESC
	END
	ELSE
	BEGIN
		SELECT TOP 1 
					@INATIVOENVIADO = evt.SituacaoUId,
					@TIPOMOVIMENTO  = TEF.TipoMovimentoFuncionario
		FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA TEF with(nolock)
		INNER JOIN DORVOLIX_EVENTOS EVT with(nolock) ON EVT.UId = TEF.EventoUId
		WHERE TEF.cdMatricula = @cdMatricula
		AND TEF.sqContrato = @sqContrato
		AND EVT.Data < CURRENT_TIMESTAMP
		ORDER BY EVT.Data DESC
	END


	if COALESCE(@inativoEnviado,0) = 6
	begin
		DECLARE @EventoUId UNIQUEIDENTIFIER = NEWID();

		INSERT INTO DORVOLIX_EVENTOS (
			UId,
			TipoEventoUId,
			Operacao,
			UnidadeGestora,
			SituacaoUId
			)
		VALUES (
			@EventoUId,
			@TIPOEVENTO,
			'A',
			@UgFuncionario, 1
			);


		IF @TIPOEVENTO = 11 
		BEGIN
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO (
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario
				)
			VALUES (
				@EventoUId,
				@cdMatricula,
				@sqContrato,
				CURRENT_TIMESTAMP,
				@TIPOMOVIMENTO
			);
		END
		ELSE
		BEGIN
			INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
				EventoUId,
				cdMatricula,
				sqContrato,
				DataMovimentoFuncionario,
				TipoMovimentoFuncionario
				)
			VALUES (
				@EventoUId,
				@cdMatricula,
				@sqContrato,
				CURRENT_TIMESTAMP,
				@TIPOMOVIMENTO
			);
		END
	end
END
"
        ' A failed CREATE after the drop leaves no procedure behind, because the two statements
        ' are sent separately.
        funExecutaSQLEx(Sql, 512, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Walks every contract in situation 2 or 3 that has a termination record from a fixed cutoff
    ''' date onward. For each one it may write an 'I' event with movement type 90, dated with the
    ''' termination date.
    ''' </summary>
    Private Sub GeraExtincaoInativoPensionista()
        Dim Sql As String

        ' Inside the loop, each insert pairs one DORVOLIX_EVENTOS row with one detail row through
        ' the same NEWID value. The event type and the detail table both follow
        ' inSituacaoFuncional: 2 gives type 11 and the inactive table, and any other value gives
        ' type 12 and the pensioner table. The cursor is closed and deallocated at the end, so the
        ' cursor name is free for the next batch on the connection.
        Sql = "
DECLARE _cursor CURSOR FOR   

select  f.cdMatricula, f.sqContrato, h.DtRescisao, f.inSituacaoFuncional
from FUNCIONARIO f
inner join HISTORICORESCISAO h with(nolock) on f.cdMatricula=h.cdMatricula and f.SqContrato=h.SqContrato
WHERE inSituacaoFuncional in (2, 3)
and h.DtRescisao >= '2021-09-01'

declare      @cdMatricula int = null,
             @sqContrato   int = null,
             @DataRescisaoAnterior DATE = NULL,
			 @inSituacaoFuncional INT = NULL;
  
OPEN _cursor  

  
FETCH NEXT FROM _cursor   
INTO @cdMatricula, @sqContrato, @DataRescisaoAnterior, @InSituacaoFuncional
  
WHILE @@FETCH_STATUS = 0  
BEGIN  
       DECLARE @UgFuncionario AS VARCHAR(5);
       EXEC DORVOLIX_ObterUGFuncionario @Matricula = @cdMatricula, @Contrato =@sqContrato, @UG = @UgFuncionario OUTPUT;
	   
	   declare @qtd int = 0;

	   if @inSituacaoFuncional = 2 
	   begin
		SET @qtd =( select top 1 1
                            from DORVOLIX_EVENTOFUNCIONARIO_INATIVO i with(nolock) 
                            INNER JOIN DORVOLIX_EVENTOS EVT with(nolock) ON EVT.UId = i.EventoUId
                            WHERE i.TipoMovimentoFuncionario = 90
                           )
	   END
	   ELSE
	   BEGIN
		SET @qtd =( select top 1 1
                            from DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA i with(nolock) 
                            INNER JOIN DORVOLIX_EVENTOS EVT with(nolock) ON EVT.UId = i.EventoUId
                            WHERE i.TipoMovimentoFuncionario = 90
                           )
	   END
       if @qtd=0
       begin
             DECLARE @EventoUId AS UNIQUEIDENTIFIER = NEWID();

			INSERT INTO DORVOLIX_EVENTOS(
				    UId,
					TipoEventoUId,
					UnidadeGestora,
					Operacao,
					SituacaoUId,
					UIdCancelar)
			VALUES(
				    @EventoUId,
					CASE WHEN  @inSituacaoFuncional = 2  THEN 11 ELSE 12 END,
					@UgFuncionario,
	                'I',
		            1,
			        null);

			IF @inSituacaoFuncional = 2
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_INATIVO(
					           EventoUId,
						       cdMatricula,
							   sqContrato,
								DataMovimentoFuncionario,
								TipoMovimentoFuncionario)
	             VALUES(
		                       @EventoUId,
			                   @cdMatricula,
				               @sqContrato,
					           @DataRescisaoAnterior,
						       90
				
				)
			END
			ELSE
			BEGIN
				INSERT INTO DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA(
					           EventoUId,
						       cdMatricula,
							   sqContrato,
								DataMovimentoFuncionario,
								TipoMovimentoFuncionario)
	             VALUES(
		                       @EventoUId,
			                   @cdMatricula,
				               @sqContrato,
					           @DataRescisaoAnterior,
						       90
				
				)
			END
       end

    FETCH NEXT FROM _cursor   
    INTO @cdMatricula, @sqContrato, @DataRescisaoAnterior, @InSituacaoFuncional
END   
CLOSE _cursor;  
DEALLOCATE _cursor;  
"
        funExecutaSQLEx(Sql, 512, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub ApagaRegAlteracoes5220100001()

    End Sub

    ''' <summary>
    ''' Creates the license type table only when AuditaBaseDados returns 0 for the table name it is
    ''' given.
    ''' </summary>
    Private Sub CriarTabelaTipoLicenca()
        Dim Sql As String

        If AuditaBaseDados("GP", "TCSCTIPOLICENCA", "", " ", 0) = 0 Then
            ' The primary key on cdLicenca rejects duplicate license codes, while dsLicenca may be
            ' left NULL.
            Sql = "
CREATE TABLE DORVOLIXTipoLicenca(
	cdLicenca smallint NOT NULL,
	dsLicenca varchar (50) NULL,
 CONSTRAINT PK_DORVOLIXTipoLicenca PRIMARY KEY (cdLicenca)
)
"
            funExecutaSQLEx(Sql, 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
