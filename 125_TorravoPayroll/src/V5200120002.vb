' Creates two tables, FUNC_LOCAL_ADICIONAL and then its dated history HIST_FUNC_LOCAL_ADICIONAL,
' in the company database. Each gets an identity Id column, and a separate ALTER makes that column
' the primary key.
Imports VBLibrary
Imports VBLibrary.modDatabase
Public Class V5200120002
	Inherits clsVersaoBase

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Sub AtualizarBaseEmpresa()
		Call Criar_FuncLocalAdicional()
		Call Criar_HistFuncLocalAdicional()
	End Sub

	Public Sub Criar_HistFuncLocalAdicional()

		funExecutaSQLEx("
        CREATE TABLE HIST_FUNC_LOCAL_ADICIONAL (
            Id int not null IDENTITY(1,1),
            CdMatricula int not null,
            SqContrato smallint not null,
            CdLocal int not null,
            DtInicio datetime not null,
            DtFim datetime, 
        )", CType(128, TipoExecucao), glbDatabaseEmpresaODBC)

		' The primary key is added in its own statement after CREATE TABLE, so it depends on the
		' table already existing.
		funExecutaSQLEx("ALTER TABLE HIST_FUNC_LOCAL_ADICIONAL ADD CONSTRAINT PK_HIST_FUNC_LOCAL_ADICIONAL PRIMARY KEY (Id)", CType(128, TipoExecucao), glbDatabaseEmpresaODBC)
	End Sub

	Public Sub Criar_FuncLocalAdicional()

		funExecutaSQLEx("
CREATE TABLE FUNC_LOCAL_ADICIONAL (
    Id int not null IDENTITY(1,1),
    CdMatricula int not null,
    SqContrato smallint not null,
    CdLocal int not null,
)", CType(128, TipoExecucao), glbDatabaseEmpresaODBC)

		funExecutaSQLEx("ALTER TABLE FUNC_LOCAL_ADICIONAL ADD CONSTRAINT PK_FUNC_LOCAL_ADICIONAL PRIMARY KEY (Id)", CType(128, TipoExecucao), glbDatabaseEmpresaODBC)
	End Sub

	Public Overrides Sub AtualizarGPG()

	End Sub
End Class
