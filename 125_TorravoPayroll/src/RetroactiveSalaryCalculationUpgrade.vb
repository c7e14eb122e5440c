' Builds the schema for retroactive salary calculation. AtualizarGPG adds an inSistema flag to
' MotivoEvolucao and inserts motive 9000 marked 'S'. AtualizarBaseEmpresa creates
' CALCULO_RETRO_FUNCIONARIO as the parent table, then the tables that reference it, and then links
' HistoricoSalarial, MOVIMENTOVARIAVEL and FICHAFINANCEIRACALCULO through foreign keys with ON
' DELETE CASCADE.
Imports SULibrary

Public Class RetroactiveSalaryCalculationUpgrade
    Inherits clsVersaoBase


    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()
        InserirMotivoEvolucaoSalarialSistema()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        ' The order is required. CALCULO_RETRO_FUNCIONARIO must exist before the three tables that
        ' reference it. CALCULO_RETRO_FUNCIONARIO_PAGTO must exist before the parcel table and
        ' before the HistoricoSalarial and MOVIMENTOVARIAVEL keys that point at it.
        CriaCalculoRetroFuncionario()
        CriaHistoricoFaixaSalarialFuncionario()
        CriaCalculoRetroFixoFunc()
        CriarTabelaCalculoSalarioRetroativoPagamento()
        CriarTabelaCalculoSalarioRetroativoParcelas()
        CriarCampoCalculoSalarioRetroativo()
        CriarLigacaoComHistoricoSalarial()
        CriarLigacaoFichaFinanceiraCalculoComCalculoRetroFuncionario()
    End Sub

    Private Sub InserirMotivoEvolucaoSalarialSistema()
        ' Adding a nullable column with a DEFAULT leaves existing rows NULL. That is why the
        ' UPDATE below sets 'N' wherever inSistema is still NULL.
        funExecutaSQLEx("ALTER TABLE MotivoEvolucao ADD inSistema CHAR(1) DEFAULT 'N'", PARAMETRO_SEM_CONVERSAO, glbDataBaseODBC)
        ' Motive 9000 gets 'S' in inSistema. Its flag is not NULL, so the UPDATE that follows
        ' leaves it unchanged.
        funExecutaSQLEx("INSERT INTO MotivoEvolucao(CdMotivo, DsMotivo, inAvaliacao, inEnquadramento, inSistema) values(9000, 'Cálc. Sal. Retroat.', 'S', 'N', 'S')", PARAMETRO_SEM_CONVERSAO, glbDataBaseODBC)
        funExecutaSQLEx("
UPDATE MotivoEvolucao SET
	inSistema = 'N'
WHERE inSistema is NULL
", PARAMETRO_SEM_CONVERSAO, glbDataBaseODBC)
    End Sub

    Private Sub CriaCalculoRetroFuncionario()

        ' This is the parent table, with one row per calculation holding competence, employee,
        ' contract and dates. The table and its dtCompetencia index are sent as one batch.
        Dim sqlCriacaoTabela As String = "
CREATE TABLE CALCULO_RETRO_FUNCIONARIO (
    id int IDENTITY (1,1) NOT NULL PRIMARY KEY,
    dtCompetencia date,
    cdMatricula integer,
    sqContrato integer,
    dtOperacao date,
    dtHistoricoInicioFaixa Date,
	tpCalculoRetroativo integer,
    CalculoConfirmado bit
    );
                    
CREATE INDEX ix_dtCompetencia
ON CALCULO_RETRO_FUNCIONARIO(dtCompetencia); "
        funExecutaSQLEx(sqlCriacaoTabela, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaHistoricoFaixaSalarialFuncionario()

        ' Each salary-range history row belongs to one calculation. Deleting that calculation
        ' removes the rows through the cascade.
        Dim sqlCriacaoTabela As String = "
CREATE TABLE HISTORICO_FAIXASAL_FUNCIONARIO (
    id int IDENTITY (1,1) NOT NULL PRIMARY KEY,
    fkIdCalculoRetroFuncionario integer FOREIGN KEY REFERENCES CALCULO_RETRO_FUNCIONARIO(id) ON DELETE CASCADE,
    cdEstrutura integer,
    cdGrupo integer,
    cdFaixa integer,
    dtInicio Date,
    dtFim Date
) "
        funExecutaSQLEx(sqlCriacaoTabela, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaCalculoRetroFixoFunc()

        ' Fixed earning codes are tied to one calculation and are removed with it by the cascade.
        Dim sqlCriacaoTabela As String = "
CREATE TABLE CALC_RETRO_VERBA_FIXO_FUNC (
    id int IDENTITY (1,1) NOT NULL PRIMARY KEY,
    fkIdCalculoRetroFuncionario integer FOREIGN KEY REFERENCES CALCULO_RETRO_FUNCIONARIO(id) ON DELETE CASCADE,
    cdVerba integer,
    dtInicioValidade Date,
    dtInicioMovto Date
)"

        funExecutaSQLEx(sqlCriacaoTabela, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriarLigacaoComHistoricoSalarial()
        ' The link column is nullable, so existing salary-history rows stay unlinked. Once the key
        ' below is added, deleting a payment row also deletes the salary-history rows that point
        ' to it.
        Dim sqlAlteracaoTabela As String = "ALTER TABLE HistoricoSalarial ADD IdCalculoRetroFuncionarioPagto INT  default NULL"
        funExecutaSQLEx(sqlAlteracaoTabela, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

        Dim sqlAlteraTabelaAdicionaChave As String = "
ALTER TABLE HistoricoSalarial
ADD CONSTRAINT FK_HistoricoSalarial_CalculoRetroFuncionarioPagto
FOREIGN KEY (IdCalculoRetroFuncionarioPagto) REFERENCES CALCULO_RETRO_FUNCIONARIO_PAGTO(Id) ON DELETE CASCADE"
        funExecutaSQLEx(sqlAlteraTabelaAdicionaChave, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarCampoCalculoSalarioRetroativo()
        ' Same pattern for MOVIMENTOVARIAVEL: the nullable link column is added first, then the
        ' cascading key to the payment table. Deleting a payment therefore removes its linked
        ' movements.
        funExecutaSQLEx("ALTER TABLE MOVIMENTOVARIAVEL ADD IdCalculoRetroFuncionarioPagto INT default NULL", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        Dim sqlAlteraTabelaAdicionaChave As String = "
ALTER TABLE MOVIMENTOVARIAVEL
ADD CONSTRAINT FK_CalculoRetroFuncionarioPagto
FOREIGN KEY (IdCalculoRetroFuncionarioPagto) REFERENCES CALCULO_RETRO_FUNCIONARIO_PAGTO(Id) ON DELETE CASCADE"

        funExecutaSQLEx(sqlAlteraTabelaAdicionaChave, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarTabelaCalculoSalarioRetroativoPagamento()
        ' The key to CALCULO_RETRO_FUNCIONARIO cascades. Deleting a calculation therefore removes
        ' its payment rows, and through them their parcels and any linked HistoricoSalarial and
        ' MOVIMENTOVARIAVEL rows. Nothing here limits a calculation to a single payment row.
        Dim sqlCriacaoTabela As String = "
CREATE TABLE CALCULO_RETRO_FUNCIONARIO_PAGTO (
    Id INT IDENTITY (1,1) NOT NULL,
    IdCalculoRetroFuncionario INT NOT NULL,
    FormaPagamento CHAR(1) NOT NULL, /* A=Analítico, S=Sintético */
    VerbaTotalizadoraExercicioAnterior INT,
    VerbaTotalizadoraExercicioAtual INT,
    Parcelas INT,
    ValorParcela MONEY,
    CONSTRAINT PK_CALCULO_RETRO_FUNCIONARIO_PAGTO PRIMARY KEY (Id),
    CONSTRAINT FK_CALCULO_RETRO_FUNCIONARIO FOREIGN KEY (IdCalculoRetroFuncionario) REFERENCES CALCULO_RETRO_FUNCIONARIO(Id) ON DELETE CASCADE
)
"
        funExecutaSQLEx(sqlCriacaoTabela, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarTabelaCalculoSalarioRetroativoParcelas()

        ' Every column is NOT NULL, so each parcel row must carry its payment link, parcel number,
        ' competence date and value.
        Dim sqlCriacaoTabela As String = "
CREATE TABLE CALCULO_RETRO_FUNCIONARIO_PARCELAS (
    Id INT IDENTITY (1,1) NOT NULL,
    IdCalculoRetroFuncionarioPagto INT NOT NULL,
    Parcela INT NOT NULL,
    Competencia Date NOT NULL,
    Valor MONEY NOT NULL,
    CONSTRAINT PK_CALCULO_RETRO_FUNCIONARIO_PARCELAS PRIMARY KEY (Id),
    CONSTRAINT FK_CALCULO_RETRO_FUNCIONARIO_PAGTO FOREIGN KEY (IdCalculoRetroFuncionarioPagto) REFERENCES CALCULO_RETRO_FUNCIONARIO_PAGTO(Id) ON DELETE CASCADE
)
"

        funExecutaSQLEx(sqlCriacaoTabela, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarLigacaoFichaFinanceiraCalculoComCalculoRetroFuncionario()
        ' The column allows NULL, so existing FICHAFINANCEIRACALCULO rows keep NULL and are not
        ' checked by the key. This link points straight at CALCULO_RETRO_FUNCIONARIO rather than
        ' at the payment table.
        funExecutaSQLEx("ALTER TABLE FICHAFINANCEIRACALCULO ADD IdCalculoRetroFuncionario INT", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        Dim sqlLigacaoFichaFinanceiraCalculoComCalculoRetroFuncionario As String
        sqlLigacaoFichaFinanceiraCalculoComCalculoRetroFuncionario = "
ALTER TABLE FICHAFINANCEIRACALCULO
ADD CONSTRAINT FK_FICHAFINANCEIRACALCULO_CalculoRetroFuncionario
FOREIGN KEY (IdCalculoRetroFuncionario) REFERENCES CALCULO_RETRO_FUNCIONARIO(Id) ON DELETE CASCADE
"
        funExecutaSQLEx(sqlLigacaoFichaFinanceiraCalculoComCalculoRetroFuncionario, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub


End Class
