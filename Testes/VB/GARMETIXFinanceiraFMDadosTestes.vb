' Exercises the FM data-access objects from the "ado.net" factory directly, without the services
' or their validation. Each test opens its own connection through Abre and recreates the one table
' it uses. It then writes a record, reads it back by its keys, and closes the connection in a
' Finally block, so the connection is closed even when an assertion fails. The class shares the
' xUnit collection of the global database, so it does not run in parallel with the other tests in
' that collection.
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary
Imports Xunit

Namespace Testes.FinanceiraFMDados

    ''' <summary>The FM data layer as the FM services call it (through its ado.net factory), on the PPA and
    ''' movement databases through the DSN CP (the SQL Server stand-in, stubs/SqlServer), on tables that
    ''' the test creates.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class DaosFMTestes

        ''' <summary>
        ''' Writes the ODBC settings to a temporary INI file, opens the connection from it, and
        ''' deletes the file. The caller owns the returned connection and must close it.
        ''' </summary>
        Private Shared Function Abre() As VBLibrary.DAODatabase
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=CP" & vbCrLf & "Database=FINC_FM" & vbCrLf & "UID=sa")
            Dim banco As VBLibrary.DAODatabase = Nothing
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", banco))
            IO.File.Delete(ini)
            Return banco
        End Function

        <Fact>
        Public Sub ContaBancariaGravadaELidaPelaContaCorrente()
            Dim banco = Abre()
            Try
                banco.Execute("DROP TABLE IF EXISTS CONTA_BANCARIA; CREATE TABLE CONTA_BANCARIA (ID INT IDENTITY(1,1), ID_BANCO INT, ID_AGENCIA INT, CONTA_CORRENTE VARCHAR(20), CONTA_CORRENTE_DIGITO VARCHAR(2), AGENCIA_TC VARCHAR(10), CONTA_CORRENTE_TC VARCHAR(20), ID_FORMULARIO_CHEQUE INT NULL, CODIGO_SEQUENCIA_CHEQUE SMALLINT, PROXIMO_CHEQUE INT, CONTA_CONVENIO CHAR(1), NUMERO_CONVENIO VARCHAR(20), CONTA_RECURSO_FEDERAL CHAR(1))")
                Dim dao = DaoFactories.GetFactory("ado.net").ContaBancariaDao
                Assert.True(dao.Adicionar(New ContaBancaria With {.IdBanco = 1, .IdAgencia = 2, .ContaCorrente = "12345", .ContaCorrenteDigito = "6", .AgenciaTC = "", .ContaCorrenteTC = "",
                                                                 .FormularioCheque = 4, .ProximoCheque = 851, .ContaConvenio = True, .NumeroConvenio = "CV-9", .ContaRecursoFederal = False}, banco))
                ' The account number is compared as a number: leading zeros do not matter.
                Dim lida = dao.Obter(1, 2, "0012345", banco)
                Assert.Equal({"6", "CV-9"}, {lida.ContaCorrenteDigito, lida.NumeroConvenio})
                Assert.Equal(851, lida.ProximoCheque)
                ' Both flags, stored in CHAR(1) columns, come back as the Booleans they were saved
                ' as. The cheque form is saved but not checked here.
                Assert.True(lida.ContaConvenio)
                Assert.False(lida.ContaRecursoFederal)
                Assert.Equal("12345", dao.ObterPorId(lida.Id, banco).ContaCorrente)
                ' The same bank and account under agency 3 returns Nothing, so the agency is part
                ' of the lookup key.
                Assert.Null(dao.Obter(1, 3, "12345", banco))
            Finally
                banco.Close()
            End Try
        End Sub

        <Fact>
        Public Sub BloqueioDoPagamentoGravadoEDesbloqueado()
            Dim banco = Abre()
            Try
                banco.Execute("DROP TABLE IF EXISTS BLOQUEIO_PAGAMENTO_EMPENHO; CREATE TABLE BLOQUEIO_PAGAMENTO_EMPENHO (ID INT IDENTITY(1,1), CD_UNIDADE_GESTORA SMALLINT, ANO_EMISSAO SMALLINT, NR_EMPENHO VARCHAR(6), NR_SEQUENCIA_LIQUIDACAO INT, Status SMALLINT, DESCRICAO_BLOQUEIO VARCHAR(200), DESCRICAO_DESBLOQUEIO VARCHAR(200), CD_USUARIO_BLOQUEIO SMALLINT, CD_USUARIO_DESBLOQUEIO SMALLINT, DT_BLOQUEIO DATETIME, DT_DESBLOQUEIO DATETIME)")
                Dim dao = DaoFactories.GetFactory("ado.net").BloqueioPagamentoEmpenhoDao
                Assert.True(dao.Adicionar(New BloqueioPagamentoEmpenho With {.CodigoUnidadeGestora = 1, .AnoEmissao = 2024, .NumeroEmpenho = "000123", .NumeroSequenciaLiquidacao = 1,
                                                                             .Status = StatusBloqueioPagamento.Bloqueado, .DescricaoBloqueio = "Nota fiscal d'água pendente", .CodigoUsuarioBloqueio = 3, .DataBloqueio = #3/1/2024#}, banco))
                Dim bloqueio = dao.ObterTodosPorEmpenhoNumeroLiquidacao(1, 2024, "000123", 1, banco).Single()
                Assert.Equal("Nota fiscal d'água pendente", bloqueio.DescricaoBloqueio)
                ' DataDesbloqueio was never set on insert and reads back as Date.MinValue.
                Assert.Equal(Date.MinValue, bloqueio.DataDesbloqueio)

                bloqueio.Status = StatusBloqueioPagamento.Desbloqueado
                bloqueio.DataDesbloqueio = #3/5/2024#
                ' Atualizar changes the existing row rather than adding one, as the later Single
                ' confirms.
                Assert.True(dao.Atualizar(bloqueio, banco))
                Dim lido = dao.ObterTodosPorEmpenhoNumeroLiquidacao(1, 2024, "000123", 1, banco).Single()
                Assert.Equal(StatusBloqueioPagamento.Desbloqueado, lido.Status)
                Assert.Equal(#3/5/2024#, lido.DataDesbloqueio)
                ' An unknown commitment number gives an empty list, not Nothing.
                Assert.Empty(dao.ObterTodosPorEmpenhoNumeroLiquidacao(1, 2024, "000124", 1, banco))
            Finally
                banco.Close()
            End Try
        End Sub

    End Class

End Namespace
