' Adds a fixed set of columns to FuncionarioPadrao in the company database, each through
' AdicionaColuna, so the step can run again without error. After the columns are added, the
' company step disables and then re-enables the three DORVOLIX_HISTORICORESCISAO triggers on
' HISTORICORESCISAO, in that order. AdicionaColuna is Shared, and
' EmployeeDefaultLegalProcessColumnUpdate also calls it.
Imports SULibrary.SUBase
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Public Class EmployeeDefaultTableColumnsUpdate
    Inherits clsVersaoBase

    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizaEstruturaTabelaFuncionarioPadrao()

        Call DisableTrgFENRETEC()
        Call EnableTrgFENRETEC()
    End Sub

    ''' <summary>
    ''' Each DISABLE is guarded by IF EXISTS on the trigger name in SYSOBJECTS. A database that
    ''' lacks one of the triggers skips that statement instead of failing the batch.
    ''' </summary>
    Private Sub DisableTrgFENRETEC()
        Dim SQL As String

        SQL = "
IF EXISTS (SELECT 1 FROM SYSOBJECTS WHERE NAME = 'DORVOLIX_HISTORICORESCISAO_AD')
DISABLE TRIGGER dbo.DORVOLIX_HISTORICORESCISAO_AD ON dbo.HISTORICORESCISAO;
IF EXISTS (SELECT 1 FROM SYSOBJECTS WHERE NAME = 'DORVOLIX_HISTORICORESCISAO_AI')
DISABLE TRIGGER dbo.DORVOLIX_HISTORICORESCISAO_AI ON dbo.HISTORICORESCISAO;
IF EXISTS (SELECT 1 FROM SYSOBJECTS WHERE NAME = 'DORVOLIX_HISTORICORESCISAO_AU')
DISABLE TRIGGER dbo.DORVOLIX_HISTORICORESCISAO_AU ON dbo.HISTORICORESCISAO;"

        Call modRotinasComExcessao.funExecutaSQLEx(SQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' This mirrors DisableTrgFENRETEC statement for statement. It has the same SYSOBJECTS guards,
    ''' so the triggers that exist end up enabled.
    ''' </summary>
    Private Sub EnableTrgFENRETEC()
        Dim SQL As String

        SQL = "
IF EXISTS (SELECT 1 FROM SYSOBJECTS WHERE NAME = 'DORVOLIX_HISTORICORESCISAO_AD')
ENABLE TRIGGER dbo.DORVOLIX_HISTORICORESCISAO_AD ON dbo.HISTORICORESCISAO;
IF EXISTS (SELECT 1 FROM SYSOBJECTS WHERE NAME = 'DORVOLIX_HISTORICORESCISAO_AI')
ENABLE TRIGGER dbo.DORVOLIX_HISTORICORESCISAO_AI ON dbo.HISTORICORESCISAO;
IF EXISTS (SELECT 1 FROM SYSOBJECTS WHERE NAME = 'DORVOLIX_HISTORICORESCISAO_AU')
ENABLE TRIGGER dbo.DORVOLIX_HISTORICORESCISAO_AU ON dbo.HISTORICORESCISAO;"

        Call modRotinasComExcessao.funExecutaSQLEx(SQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Every column declared NOT NULL carries a DEFAULT, which lets the ALTER succeed on a table
    ''' that already has rows. The other columns are nullable.
    ''' </summary>
    Public Sub AtualizaEstruturaTabelaFuncionarioPadrao()
        Call AdicionaColuna("FuncionarioPadrao", "CD_MATRICULA_ESOCIAL", "varchar(30) NOT NULL DEFAULT ''")
        Call AdicionaColuna("FuncionarioPadrao", "cdMatriculaSub", "int NULL")
        Call AdicionaColuna("FuncionarioPadrao", "cdMatriculaSupl", "int NULL")
        Call AdicionaColuna("FuncionarioPadrao", "dtCopiaContrato", "datetime NULL")
        Call AdicionaColuna("FuncionarioPadrao", "dtFimMovtoSupl", "datetime NULL")
        Call AdicionaColuna("FuncionarioPadrao", "dtincFisMen", "date NULL")
        Call AdicionaColuna("FuncionarioPadrao", "dtIniAbono", "datetime NULL")
        Call AdicionaColuna("FuncionarioPadrao", "incFisMen", "char(1) NULL")
        Call AdicionaColuna("FuncionarioPadrao", "indAbonoPerm", "smallint NOT NULL DEFAULT 0")
        Call AdicionaColuna("FuncionarioPadrao", "indRemunCargo", "smallint NULL")
        Call AdicionaColuna("FuncionarioPadrao", "nrProcessoJudicialAdmissao", "int NOT NULL DEFAULT 0")
        Call AdicionaColuna("FuncionarioPadrao", "sqContratoSub", "smallint NULL")
        Call AdicionaColuna("FuncionarioPadrao", "sqContratoSupl", "smallint NULL")
    End Sub

    ''' <summary>
    ''' tabela and coluna go into the SQL as written, and only the added column name is bracketed,
    ''' so both must be plain identifiers. definicao is appended unchanged and must be a valid
    ''' column definition.
    ''' </summary>
    Public shared Sub AdicionaColuna(ByVal tabela As string, ByVal coluna As string, ByVal definicao As string)
        ' Example: ("FuncionarioPadrao", "cdMatriculaSub", "int NULL") produces IF
        ' COL_LENGTH('FuncionarioPadrao', 'cdMatriculaSub') IS NULL followed by ALTER TABLE
        ' FuncionarioPadrao ADD [cdMatriculaSub] int NULL. On a second run COL_LENGTH returns a
        ' length, so nothing happens.
        Dim sql As string = String.Format("
IF COL_LENGTH('{0}', '{1}') IS NULL
BEGIN
    ALTER TABLE {2}
    ADD [{3}] {4}
END", tabela, coluna, tabela, coluna, definicao)

        Call funExecutaSQLEx(sql, , glbDatabaseEmpresaODBC)
    End Sub

End Class
