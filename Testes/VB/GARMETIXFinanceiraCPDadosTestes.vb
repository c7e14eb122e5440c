' Exercises the CP DAOs directly against an in-memory SQLite database that is created per test
' instance and closed in Dispose. Each test creates the table its DAO uses and seeds rows. It then
' checks that updates, reads by key and deletes touch only the rows of the given key, with a
' second unit or a second commitment present to show it. Text containing apostrophes checks that
' values reach SQL intact.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports Mono.Data.Sqlite
Imports VBLibrary
Imports Xunit

Namespace Testes.FinanceiraCPDados

    ''' <summary>The CP DAOs as the CP services call them, on the PPA and movement databases (SQLite in memory).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class DaosCP
        Implements IDisposable

        Private ReadOnly _banco As DAODatabase

        Public Sub New()
            _banco = New DAODatabase(New SqliteConnection("Data Source=:memory:"))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _banco.Close()
        End Sub

        <Fact>
        Public Sub ContratoAlteradoEhLidoPelaChaveEPeloIdERemovido()
            _banco.Execute("CREATE TABLE PPAContratoInicial (ID INTEGER PRIMARY KEY, cdUnidadeGestora INT, dtAnoContratoInicial INT, nrContratoInicial VARCHAR(20), cdTipoContratacao INT, cdFornecedor INT, dtAnoProcesso INT, nrProcesso VARCHAR(20), dsObjeto VARCHAR(200), vlGarantia DECIMAL(15,2), dtAssinatura DATETIME, dtTermino DATETIME, idOperacao VARCHAR(1), vlContratoInicial DECIMAL(15,2), dtInicioVigencia DATETIME, dtRescisao DATETIME, dtAnoProcessoAdministrativo INT, nrProcessoAdministrativo VARCHAR(20), dtPublicacao DATETIME, cdFonteRecurso INT, cdAplicacao INT, VINCULA_ARRECADACAO VARCHAR(1), SISTEMA_ORIGEM INT)")
            ' Both contracts are year 2024, number '15', but units 1 and 2 differ, so a lookup by
            ' key must include the unit.
            _banco.Execute("INSERT INTO PPAContratoInicial (ID, cdUnidadeGestora, dtAnoContratoInicial, nrContratoInicial, cdFornecedor, dsObjeto, idOperacao, SISTEMA_ORIGEM) VALUES (7, 1, 2024, '15', 3, 'Limpeza', 'I', 1), (8, 2, 2024, '15', 4, 'Outra UG', 'I', 1)")
            Dim dao As New ContratoDAO

            Dim contrato = dao.Obter(1, 2024, "15", _banco)
            Assert.Equal(7, contrato.Id)
            contrato.DescricaoObjeto = "Limpeza d'água"
            contrato.vlContratoInicial = 1234.5D
            contrato.SistemaOrigem = enumSistemaOrigem.STAFE
            ' Updates the row read above, Id 7.
            dao.Atualizar(contrato, _banco)

            Dim lido = dao.Obter(7, _banco)
            Assert.Equal("Limpeza d'água", lido.DescricaoObjeto)
            Assert.Equal(1234.5D, lido.vlContratoInicial)
            ' STAFE is written, and the test expects enuSistemaTerceiro back when the row is read.
            Assert.Equal(enumSistemaOrigem.enuSistemaTerceiro, lido.SistemaOrigem)
            Assert.Equal("Outra UG", dao.Obter(2, 2024, "15", _banco).DescricaoObjeto)

            ' Removing unit 1, 2024, '15' deletes row 7; row 8 of unit 2 stays, as the last
            ' assertion shows.
            Assert.True(dao.Remover(1, 2024, "15", _banco))
            Assert.Null(dao.Obter(1, 2024, "15", _banco))
            Assert.NotNull(dao.Obter(8, _banco))
        End Sub

        <Fact>
        Public Sub JustificativasSaoGravadasAlteradasELidasPorEmpenho()
            ' A commitment's justifications are told apart by unit, year, number and INDICADOR.
            _banco.Execute("CREATE TABLE JUSTIFICATIVA_EMPENHO (CDUNIDADEGESTORA INT, DTANOEMISSAO INT, NREMPENHO VARCHAR(6), INDICADOR INT, ID_TIPO_JUSTIFICATIVA_EMPENHO INT, JUSTIFICATIVA VARCHAR(500))")
            Dim dao As New JustificativaEmpenhoDao
            dao.Adicionar(New JustificativaEmpenho(1, 2024, "000123", 1, 7, "Dispensa d'obra"), _banco)
            dao.Adicionar(New JustificativaEmpenho(1, 2024, "000123", 2, 8, "Outra"), _banco)
            dao.Adicionar(New JustificativaEmpenho(1, 2024, "000124", 1, 7, "Outro empenho"), _banco)
            ' Matches indicator 2 of commitment 000123 and replaces its type and text: 8 and
            ' 'Outra' become 3 and 'Revista'.
            dao.Atualizar(New JustificativaEmpenho(1, 2024, "000123", 2, 3, "Revista"), _banco)

            ' Sorted by indicator so the assertions do not depend on the DAO's row order.
            Dim lidas = dao.ObterDadosJustificativaEmpenho(1, 2024, "000123", _banco).OrderBy(Function(j) j.Indicador).ToList()
            Assert.Equal({"Dispensa d'obra", "Revista"}, lidas.Select(Function(j) j.Justificativa))
            Assert.Equal({7, 3}, lidas.Select(Function(j) j.IdTipoJustificativa))

            ' Only unit, year and number matter here: indicator 0 still removes both rows of
            ' 000123, while 000124 is untouched.
            dao.Remover(New JustificativaEmpenho(1, 2024, "000123", 0, 0, ""), _banco)
            Assert.Empty(dao.ObterDadosJustificativaEmpenho(1, 2024, "000123", _banco))
            Assert.Single(dao.ObterDadosJustificativaEmpenho(1, 2024, "000124", _banco))
        End Sub

    End Class

End Namespace
