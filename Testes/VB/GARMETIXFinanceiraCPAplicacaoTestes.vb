' Tests the CP application services on one in-memory SQLite database, passed for both the PPA and
' the movement database where a service takes two. AnoSqlite is registered in the constructor so
' that SQL calling YEAR runs on SQLite. The constructor only creates the empty database, so each
' test creates its own tables, and Dispose closes it. The class shares the xUnit collection of the
' other tests that touch the global database, so they run one at a time.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports Mono.Data.Sqlite
Imports VBLibrary
Imports Xunit

Namespace Testes.FinanceiraCPAplicacao

    ''' <summary>SQL Server's YEAR, which the lookups of the version valid in a year call.</summary>
    <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class AnoSqlite
        Inherits SqliteFunction

        ''' <summary>
        ''' args(0) is the value as SQLite hands it over, such as the text '2020-01-01'. Parsing
        ''' with the invariant culture keeps pt-BR settings from altering it; that example returns
        ''' 2020.
        ''' </summary>
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return Convert.ToDateTime(args(0), Globalization.CultureInfo.InvariantCulture).Year
        End Function
    End Class

    ''' <summary>The CP services as the CP screens and the integration call them, on the PPA and movement databases (SQLite in memory).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class ServicosCP
        Implements IDisposable

        Private ReadOnly _banco As DAODatabase

        Public Sub New()
            ' Registered before the connection is created, so YEAR is available to it.
            SqliteFunction.RegisterFunction(GetType(AnoSqlite))
            _banco = New DAODatabase(New SqliteConnection("Data Source=:memory:"))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _banco.Close()
        End Sub

        <Fact>
        Public Sub FontesDeParaSaoGravadasLidasPelaConsignacaoERemovidasPorExercicio()
            ' Because ID is INTEGER PRIMARY KEY, SQLite assigns it when the service inserts
            ' without one.
            _banco.Execute("CREATE TABLE FONTE_RECURSO_DE_PARA (ID INTEGER PRIMARY KEY, EXERCICIO INT, CD_FONTE_RECURSO_DE INT, CD_FONTE_RECURSO_PARA INT)")
            Dim servico As IFonteRecursoDEPARAServico = New FonteRecursoDEPARAServico(False)
            Assert.True(servico.Adicionar(New FonteRecursoDEPARAViewModel With {.Exercicio = 2024, .cdFonteRecursoDE = 1500, .cdFonteRecursoPARA = 1899}, _banco))
            servico.Adicionar(New FonteRecursoDEPARAViewModel With {.Exercicio = 2024, .cdFonteRecursoDE = 1501, .cdFonteRecursoPARA = 1899}, _banco)
            servico.Adicionar(New FonteRecursoDEPARAViewModel With {.Exercicio = 2023, .cdFonteRecursoDE = 1502, .cdFonteRecursoPARA = 1899}, _banco)

            ' A second service instance reads the rows back, so the result comes from the table
            ' rather than from the writing instance.
            Dim lidas = New FonteRecursoDEPARAServico(False).ObterFonteConsignacao(2024, 1899, "", _banco)
            ' Only the two 2024 rows come back; 1502 belongs to 2023.
            Assert.Equal({1500, 1501}, lidas.Select(Function(f) f.cdFonteRecursoDE).OrderBy(Function(c) c))
            Assert.All(lidas, Sub(f) Assert.Equal(1899, f.cdFonteRecursoPARA))

            ' cdFonteRecursoDE is left at its default, which the validation treats as missing.
            Dim ex = Assert.Throws(Of ValidacaoException)(Function() servico.Adicionar(New FonteRecursoDEPARAViewModel With {.Exercicio = 2024, .cdFonteRecursoPARA = 1899}, _banco))
            Assert.Contains("Fonte de Recursos da Origem é obrigatório", ex.Message)

            ' Removal is by exercise only: the 2024 rows go, and the single 2023 row stays.
            Assert.True(servico.Remover(2024, _banco))
            Assert.Empty(servico.ObterFonteConsignacao(2024, 1899, "", _banco))
            Assert.Single(servico.ObterFonteConsignacao(2023, 1899, "", _banco))
        End Sub

        <Fact>
        Public Sub ContratoSemValorEhRecusadoPelaRegraDoContratoENaoGravado()
            ' Fills the global system parameters the contract rules read, including the state and
            ' the 2024 exercise.
            ParametrosSistema.PreenchePropriedades("MG", True, "", "", 2024, 1, "1", "1", "CP", enuTipoBaseDados.enuBaseCentralizada, False, False, 0, enuidAplicacao.enuNaoUtiliza, "", "", "", "", Nothing, TipoInstituicaoEnum.Prefeitura)
            _banco.Execute("CREATE TABLE UnidadeGestora (cdUnidadeGestora INT, dsUnidadeGestora VARCHAR(60), idFormaContabilizacao INT)")
            _banco.Execute("INSERT INTO UnidadeGestora VALUES (1, 'Prefeitura', 1)")
            _banco.Execute("CREATE TABLE PPAFornecedor (cdUnidadeGestora INT, cdFornecedor INT, nmFornecedor VARCHAR(60), idTipoFornecedor INT)")
            _banco.Execute("INSERT INTO PPAFornecedor VALUES (1, 3, 'Limpa Tudo', 2)")
            _banco.Execute("CREATE TABLE PPATIPOCONTRATACAO (cdTipoContratacao INT, nmTipoContratacao VARCHAR(60), dtVigencia DATETIME, idSituacao INT)")
            _banco.Execute("INSERT INTO PPATIPOCONTRATACAO VALUES (1, 'Concorrência', '2020-01-01', 0)")
            _banco.Execute("CREATE TABLE ParametrosMovimento (IdLiberacaoCotas INT, IdCotasTrimestrais INT, IdBloqueiaSaldoCota INT, idUtilizaMeta INT, idApropriacaoRetencao INT, nrDiasVenctoEmpenho INT, nrSerie VARCHAR(10), nrVersaoSistema VARCHAR(10), idUtilizaUF INT, idControlaOCP INT, idContratoZerado INT, dtMovimento DATETIME, BLOQUEIA_DATA_MOVIMENTO_FUTURO VARCHAR(1), idPlanoContasAudesp INT, idBloqueiaInversaoSaldoContrato INT)")
            ' Only idContratoZerado and dtMovimento are set; the other parameter columns stay
            ' NULL.
            _banco.Execute("INSERT INTO ParametrosMovimento (idContratoZerado, dtMovimento) VALUES (0, '2024-06-30')")
            ' The contract table exists but stays empty, so the final Obter can only find
            ' something if the refused contract had been written.
            _banco.Execute("CREATE TABLE PPAContratoInicial (ID INTEGER PRIMARY KEY, cdUnidadeGestora INT, dtAnoContratoInicial INT, nrContratoInicial VARCHAR(20))")

            Dim servico As IContratoServico = New ContratoServico(False)
            ' Every field except the contract value is filled, so the value rule is the one
            ' expected to fail.
            Dim contrato As New ContratoViewModel With {.CodigoUnidadeGestora = 1, .Ano = 2024, .Numero = "15", .CodigoTipoContratacao = 1, .CodigoFornecedor = 3,
                .DescricaoObjeto = "Limpeza", .DataAssinatura = #3/1/2024#, .DataPublicacao = #3/2/2024#, .DataInicioVigencia = #3/1/2024#, .DataTermino = #2/28/2025#,
                .SistemaOrigem = enumSistemaOrigem.SIAFI}

            ' The same database goes in both database arguments.
            Dim ex = Assert.Throws(Of ContratoException)(Function() servico.Adicionar(contrato, _banco, _banco))
            Assert.Contains("Valor do Contrato é obrigatório.", ex.Message)
            Assert.Null(servico.Obter(1, 2024, "15", _banco, _banco))
        End Sub

    End Class

End Namespace
