''' <summary>
''' Company-database upgrade step that creates IndicadorFuncionalFuncionario when dbo lacks it, then
''' seeds it from HistoricoIndicadorFuncional. Only rows with a null dtFim are copied. DISTINCT over
''' the five key columns keeps the copy within the composite primary key. The insert sits inside the
''' existence check with the create, so a rerun leaves an existing table and its data unchanged. The
''' GPG pass is empty.
''' </summary>
Public Class IndicadorFuncionalTableUpgrade
    Inherits clsVersaoBase


    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        RecriaTabelaIndicadorFuncionalFuncionario()


    End Sub
    Sub RecriaTabelaIndicadorFuncionalFuncionario()

        funExecutaSQLEx(
"
IF NOT EXISTS(SELECT * 
			FROM sys.tables 
			WHERE SCHEMA_NAME(schema_id) LIKE 'dbo' AND 
				name LIKE 'IndicadorFuncionalFuncionario')
	BEGIN
		CREATE TABLE INDICADORFUNCIONALFUNCIONARIO(
			[cdMatricula] [int] NOT NULL,
			[SqContrato] [smallint] NOT NULL,
			[CdPessoa] [float] NOT NULL,
			[cdIndicador] [smallint] NOT NULL,
			[nrSequencia] [smallint] NOT NULL,
		 CONSTRAINT [IdxIndFunc_PrimaryKey] PRIMARY KEY 
		(
			[cdMatricula] ASC,
			[SqContrato] ASC,
			[CdPessoa] ASC,
			[cdIndicador] ASC,
			[nrSequencia] ASC
		)
		);

		INSERT INTO INDICADORFUNCIONALFUNCIONARIO
			   ([cdMatricula]
			   ,[SqContrato]
			   ,[CdPessoa]
			   ,[cdIndicador]
			   ,[nrSequencia])
			SELECT DISTINCT [cdMatricula]
			   ,[SqContrato]
			   ,[CdPessoa]
			   ,[cdIndicador]
			   ,[nrSequencia]
			FROM HistoricoIndicadorFuncional
			WHERE dtFim IS NULL;
	END", 512, glbDatabaseEmpresaODBC)

    End Sub
End Class
