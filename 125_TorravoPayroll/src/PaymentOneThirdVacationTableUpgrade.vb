''' <summary>
''' Creates PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS in the company database in three statements:
''' the table with an identity Id, then a primary key on Id, then a unique constraint. Both
''' constraints need the table to exist, so the three calls must stay in this order.
''' </summary>
Public Class PaymentOneThirdVacationTableUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        criarTabelaParametrizacaoPagamentoUmTersoFerias()
    End Sub

    Public Sub criarTabelaParametrizacaoPagamentoUmTersoFerias()
        Dim sqlCriacaoTabela As String = "
CREATE TABLE PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS (
    Id int not null IDENTITY(1,1),
    CdMatricula int not null,
    SqContrato smallint not null,
    NrPeriodo smallint not null,
    DtInicioPeriodo datetime not null,
    DtInicioConcessao datetime not null,
    DtPagamento datetime not null
)"
        funExecutaSQLEx(sqlCriacaoTabela, 128, glbDatabaseEmpresaODBC)

        Dim sqlCriarPrimaryKey As String = "ALTER TABLE PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS ADD CONSTRAINT PK_PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS PRIMARY KEY (Id)"
        funExecutaSQLEx(sqlCriarPrimaryKey, 128, glbDatabaseEmpresaODBC)

        ' The unique key covers CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo and
        ' DtInicioConcessao but not DtPagamento. So each such combination can hold only one
        ' payment date.
        Dim sqlCriarUniqueKey As String = "ALTER TABLE PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS ADD CONSTRAINT UC_PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS UNIQUE (CdMatricula, SqContrato, NrPeriodo, DtInicioPeriodo, DtInicioConcessao)"
        funExecutaSQLEx(sqlCriarUniqueKey, 128, glbDatabaseEmpresaODBC)
    End Sub

End Class
