' Runs LC data services against tables that each test drops, recreates and fills through Executa.
' The constructor writes LCCETIL.INI beside the LC assembly and then opens the shared ODBC
' connection with funAbreBancoDados. Dispose removes the file and closes and clears the global
' connection objects. Because that connection is global, the Collection attribute puts these tests
' in one xUnit collection with the other classes that use it, so they do not run in parallel and
' open or close it under one another.
Imports SULibrary
Imports Torravo.LC
Imports Xunit

Namespace Testes.TorravoLC

    ''' <summary>LC's jobs behind the licence check, on data entered in the SQL Server stand-in
    ''' (DSN LC of LCCETIL.INI, opened as Main opens it): a requisition's exclusive lot, a
    ''' process's phases and approval route, a contract and its addenda, a supplier refused by the
    ''' disqualification rule.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class TrabalhosTestes
        Implements IDisposable

        ''' <summary>
        ''' Resolved against the folder of the assembly that holds mdiLC, which is where
        ''' funAbreBancoDados looks for the file.
        ''' </summary>
        Private ReadOnly _ini As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(mdiLC).Assembly.Location), "LCCETIL.INI")

        Public Sub New()
            ' The file must exist before funAbreBancoDados runs, because the DSN and database are
            ' read from it.
            IO.File.WriteAllText(_ini, "[ODBC32]" & vbCrLf & "DSN=LC" & vbCrLf & "Database=LCTESTES" & vbCrLf & "UID=sa")
            funAbreBancoDados()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            IO.File.Delete(_ini)
            glbDataBaseODBC.Close()
            ' Both globals are cleared so the next test class in the collection starts from no
            ' connection.
            glbDataBaseODBC = Nothing : glbDatabase = Nothing
        End Sub

        Private Shared Sub Executa(sql As String)
            ' On failure, the connection's last error message becomes the assertion text.
            Assert.True(supExecutaSQL(sql), glbMensagemErroODBC)
        End Sub

        ''' <summary>A requisition's lot split into an exclusive lot (ME/EPP) with its item pairs
        ''' is saved and read back by lot and item numbers; saving an empty split removes it.</summary>
        <Fact>
        Public Sub RequisicaoComLoteExclusivo()
            ' Dropping and recreating each table makes every run start from exactly these rows,
            ' whatever earlier runs left.
            Executa("DROP TABLE IF EXISTS PROCESSOPESQUISA; CREATE TABLE PROCESSOPESQUISA (ID INT, dtAnoPesquisa SMALLINT, nrPesquisa INT)")
            Executa("DROP TABLE IF EXISTS ITEMPESQUISA; CREATE TABLE ITEMPESQUISA (ID INT, dtAnoPesquisa SMALLINT, nrPesquisa INT, Lote INT, nrItem INT)")
            Executa("DROP TABLE IF EXISTS REQUISICAO_LOTE_EXCLUSIVO; CREATE TABLE REQUISICAO_LOTE_EXCLUSIVO (ID INT IDENTITY(1,1), ID_PROCESSOPESQUISA INT, NUMERO_LOTE_ORIGEM INT, NUMERO_LOTE_DESTINO INT)")
            Executa("DROP TABLE IF EXISTS RATEIO_ITEM_EXCLUSIVO_REQUI; CREATE TABLE RATEIO_ITEM_EXCLUSIVO_REQUI (ID INT IDENTITY(1,1), ID_REQUISICAO_LOTE_EXCLUSIVO INT, ID_ITEMPESQUISA_ORIGEM INT, ID_ITEMPESQUISA_DESTINO INT)")
            Executa("DROP TABLE IF EXISTS HASH; CREATE TABLE HASH (ID INT IDENTITY(1,1), NOME_TABELA VARCHAR(60), ID_TABELA INT, DATA_GRAVACAO DATETIME, DATA_EXCLUSAO DATETIME, VERSAO_RELEASE_SISTEMA VARCHAR(20), REGISTRO_CONVERSAO SMALLINT, HASH VARCHAR(MAX))")
            Executa("INSERT INTO PROCESSOPESQUISA VALUES (40, 2024, 7)")
            ' The process has items 1 and 2 in lot 1 (IDs 401 and 402) and item 1 in lot 2 (ID
            ' 403), and the split refers to rows of this table through its ITEMPESQUISA ID
            ' columns.
            Executa("INSERT INTO ITEMPESQUISA VALUES (401, 2024, 7, 1, 1), (402, 2024, 7, 1, 2), (403, 2024, 7, 2, 1)")
            ' Lot 1 is split into exclusive lot 2. Item 2 of the original lot pairs with item 1 of
            ' the exclusive lot, that is, rows 402 and 403.
            Dim rateio As New clsRateioLoteItemExclusivoViewModel(1, 2)
            rateio.Itens.Add(New clsRateioItemExclusivo(2, 1))
            ' The split is saved for process 40, the ID that links REQUISICAO_LOTE_EXCLUSIVO to
            ' PROCESSOPESQUISA.
            clsRateioLoteItemExclusivoRequisicaoService.Grava(New List(Of clsRateioLoteItemExclusivoViewModel) From {rateio}, 40)

            Dim lista As New List(Of clsRateioLoteItemExclusivoViewModel)
            clsRateioLoteItemExclusivoRequisicaoService.Inicializa(lista, 40)
            ' Reading back must turn the stored IDs into lot and item numbers again, and give one
            ' lot with one item pair.
            Assert.Equal({1, 2, 2, 1}, {lista.Single().LoteOriginal, lista(0).LoteExclusivo, lista(0).Itens.Single().NumeroItemOriginal, lista(0).Itens(0).NumeroItemExclusivo})
            clsRateioLoteItemExclusivoRequisicaoService.Grava(New List(Of clsRateioLoteItemExclusivoViewModel), 40)
            ' The same list is passed again, so Inicializa must clear it before loading, or the
            ' earlier entry would survive.
            clsRateioLoteItemExclusivoRequisicaoService.Inicializa(lista, 40)
            Assert.Empty(lista)
        End Sub

        ''' <summary>A process has phases beyond a list only when one of its phases is outside it.</summary>
        <Fact>
        Public Sub FasesDoProcesso()
            Executa("DROP TABLE IF EXISTS FaseProcesso; CREATE TABLE FaseProcesso (dtAnoProcesso SMALLINT, cdTipoProcesso SMALLINT, nrProcesso INT, cdFaseProcesso SMALLINT)")
            ' Process 5 has phases 1, 2 and 7.
            Executa("INSERT INTO FaseProcesso VALUES (2024, 1, 5, 1), (2024, 1, 5, 2), (2024, 1, 5, 7)")
            ' Phase 7 lies outside {"1", "2"}, so the answer is True. The codes are passed as
            ' strings.
            Assert.True(clsFaseProcessoService.existeFaseProcesso(2024, 1, 5, New List(Of String) From {"1", "2"}))
            ' Once 7 is in the list, no phase is left outside it.
            Assert.False(clsFaseProcessoService.existeFaseProcesso(2024, 1, 5, New List(Of String) From {"1", "2", "7"}))
            ' Process 6 has no phases at all, which gives False rather than an error.
            Assert.False(clsFaseProcessoService.existeFaseProcesso(2024, 1, 6, New List(Of String) From {"1"}))
        End Sub

        ''' <summary>A process read as the screens hold it takes its approval route from its
        ''' type, modality, price registry and law, and each step its order on that route.</summary>
        <Fact>
        Public Sub RoteiroDoProcesso()
            Executa("DROP TABLE IF EXISTS PROCESSOLICITATORIO; CREATE TABLE PROCESSOLICITATORIO (nrProcesso INT, cdTipoProcesso SMALLINT, cdTipoModalidade SMALLINT, inRegistroPreco SMALLINT, CODIGO_LEI_LICITACAO SMALLINT)")
            ' The columns are number, type, modality, price registry and law. Rows 2 and 3 differ
            ' only in price registry, and rows 4 and 5 differ only in law.
            Executa("INSERT INTO PROCESSOLICITATORIO VALUES (1, 1, 0, 0, 1), (2, 4, 8, 0, 2), (3, 4, 8, 1, 2), (4, 4, 1, 0, 2), (5, 4, 1, 0, 1)")
            ' Each triple holds route code, order of ReservaRecurso and order of Publicacao for
            ' processes 1 to 5 in turn.
            Dim esperado = {({2, 70, 0}), ({3, 70, 80}), ({4, 0, 70}), ({6, 60, 90}), ({5, 60, 80})}
            For nr = 1 To 5
                Dim dados As New clsContainer
                ' Each process is read as a one-row container, the form in which the screens hold
                ' it.
                dados.LoadFromSQL("SELECT * FROM PROCESSOLICITATORIO WHERE nrProcesso = " & nr, glbDataBaseODBC)
                Dim processo As New clsProcessoLicitatorio
                processo.InicializaPorContainer(dados, New clsContainer, True)
                ' Price registry moves process 3 from route 3 to route 4, with reservation order
                ' 70→0 and publication order 80→70. Law 1 instead of 2 moves process 5 from route
                ' 6 to route 5, with publication order 90→80.
                Assert.Equal(esperado(nr - 1), {CInt(clsTramiteProcessoService.RetornaCodigoRoteiroProcesso(processo)),
                             clsTramiteProcessoService.RetornaNumeroOrdemTramiteProcesso(processo, clsTramiteProcessoService.enuTramiteRoteiro.ReservaRecurso),
                             clsTramiteProcessoService.RetornaNumeroOrdemTramiteProcesso(processo, clsTramiteProcessoService.enuTramiteRoteiro.Publicacao)})
            Next
        End Sub

        ''' <summary>The contract is worth the sum of its lines each rounded to cents; its addenda
        ''' (type 'T' only) are found, and add or subtract by their type and operation.</summary>
        <Fact>
        Public Sub ContratoEAditivos()
            Executa("DROP TABLE IF EXISTS CONTRATO; CREATE TABLE CONTRATO (PKID INT, dtAnoInstrumentoContratual SMALLINT, nrInstrumentoContratual INT, cdUnidadeGestora SMALLINT)")
            Executa("DROP TABLE IF EXISTS CONTRATO_ITEM; CREATE TABLE CONTRATO_ITEM (ID_CONTRATO INT, QT_ITEM DECIMAL(18,4), VL_UNITARIO DECIMAL(18,4))")
            Executa("INSERT INTO CONTRATO VALUES (1, 2024, 10, 1), (2, 2024, 11, 1)")
            ' Contract 1 has lines of 0.004 three times, 2 × 10.5 and 0.336. Contract 2 has no
            ' lines.
            Executa("INSERT INTO CONTRATO_ITEM VALUES (1, 1, 0.004), (1, 1, 0.004), (1, 1, 0.004), (1, 2, 10.5), (1, 1, 0.336)")
            Assert.True(clsContratoService.ContratoPossuiItens(2024, 10, 1))
            ' Contract 11 exists but has no lines. The arguments run year, contract number, UG.
            Assert.False(clsContratoService.ContratoPossuiItens(2024, 11, 1))
            ' Rounded per line, the total is 0.00 + 0.00 + 0.00 + 21.00 + 0.34 = 21.34. The plain
            ' sum is 21.348, which rounds to 21.35, so this value tells the two ways apart.
            Assert.Equal(21.34D, clsContratoService.RetornaValorTotalContrato(2024, 10, 1, 0, 0, 0, 0))

            Executa("DROP TABLE IF EXISTS TermoAditivo; CREATE TABLE TermoAditivo (ID_Contrato INT, dtAnoInstrumentoContratual SMALLINT, nrInstrumentoContratual INT, cdUnidadeGestora SMALLINT, TP_ALTERACAO_CONTRATUAL CHAR(1), nrTermoAditivo INT, dsTermoAditivo VARCHAR(40), dtTermoAditivo DATE, vlTermo DECIMAL(18,2), idTipoAlteracaoValorTCEMG SMALLINT, cdTermoAditivoTCE SMALLINT)")
            ' Contract 1 has three 'T' addenda (1000, 300, 50) and one 'A' addendum (200), with
            ' different idTipoAlteracaoValorTCEMG and cdTermoAditivoTCE values.
            Executa("INSERT INTO TermoAditivo VALUES (1, 2024, 10, 1, 'T', 1, 'Valor', '2024-03-01', 1000, 0, 9), (1, 2024, 10, 1, 'T', 2, 'Acréscimo', '2024-04-01', 300, 1, 5), (1, 2024, 10, 1, 'A', 3, 'Supressão', '2024-05-01', 200, 2, 5), (1, 2024, 10, 1, 'T', 4, 'Prazo', '2024-06-01', 50, 0, 1)")
            ' Here the arguments run year, UG, contract number, addendum number, an order unlike
            ' ContratoPossuiItens. Addendum 2 is type 'T'.
            Assert.True(clsTermoAditivoRepository.ExisteTermoAditivo(2024, 1, 10, 2))
            ' Addendum 3 exists, but with type 'A', so it is not found.
            Assert.False(clsTermoAditivoRepository.ExisteTermoAditivo(2024, 1, 10, 3))
            ' A plain sum of the four values would be 1550. Getting 1100 means the rows are
            ' weighed by their type columns, not simply added.
            Assert.Equal(1100D, clsTermoAditivoService.GetValoresTermosAditivosOfContrato_MG(1))
            ' Contract 2 has no addenda and gives 0, not an error.
            Assert.Equal(0D, clsTermoAditivoService.GetValoresTermosAditivosOfContrato_MG(2))
        End Sub

        ''' <summary>A qualified bidder refused once under disqualification type 1 is out; one
        ''' refused under another type, or without a bid, still counts.</summary>
        <Fact>
        Public Sub FornecedorDesclassificado()
            Executa("DROP TABLE IF EXISTS Proponente; CREATE TABLE Proponente (dtAnoProcesso SMALLINT, cdTipoProcesso SMALLINT, nrProcesso INT, cdFornecedor INT, InHabilitacao CHAR(1))")
            Executa("DROP TABLE IF EXISTS DESCLASSIFICACAO; CREATE TABLE DESCLASSIFICACAO (dtAnoProcesso SMALLINT, cdTipoProcesso SMALLINT, nrProcesso INT, cdFornecedor INT, cdTipoDesclassificacao SMALLINT)")
            Executa("DROP TABLE IF EXISTS PROPOSTA; CREATE TABLE PROPOSTA (dtAnoProcesso SMALLINT, cdTipoProcesso SMALLINT, nrProcesso INT, cdFornecedor INT)")
            ' Suppliers 101 and 102 are qualified ('S') and 103 is not ('N').
            Executa("INSERT INTO Proponente VALUES (2024, 1, 5, 101, 'S'), (2024, 1, 5, 102, 'S'), (2024, 1, 5, 103, 'N')")
            ' 101 is refused under type 1 and 102 under type 2.
            Executa("INSERT INTO DESCLASSIFICACAO VALUES (2024, 1, 5, 101, 1), (2024, 1, 5, 102, 2)")
            Executa("INSERT INTO PROPOSTA VALUES (2024, 1, 5, 101)")
            ' 101 is qualified and refused under type 1.
            Assert.True(clsProponenteService.proponenteHabilitadoEstaDesclassificacaoNaHabilitacao(2024, 1, 5, 101))
            ' A refusal under type 2 does not exclude 102.
            Assert.False(clsProponenteService.proponenteHabilitadoEstaDesclassificacaoNaHabilitacao(2024, 1, 5, 102))
            ' 102 still counts, so not every qualified bidder is out.
            Assert.False(clsProponenteService.todosProponentesHabilitadosForamDesclassificados(2024, 1, 5))
            ' 102 is qualified, has no bid and no type-1 refusal. 103 is ignored because it is not
            ' qualified.
            Assert.True(clsProponenteService.existemProponentesHabilitadosSemPropostaSemDesclassificacao(2024, 1, 5))
            Executa("INSERT INTO PROPOSTA VALUES (2024, 1, 5, 102)")
            ' Once 102 has a bid, no qualified bidder is left without one. 101 has a bid and a
            ' type-1 refusal.
            Assert.False(clsProponenteService.existemProponentesHabilitadosSemPropostaSemDesclassificacao(2024, 1, 5))
            Executa("INSERT INTO DESCLASSIFICACAO VALUES (2024, 1, 5, 102, 1)")
            ' Now both qualified bidders are refused under type 1. 103, which is not qualified,
            ' does not prevent the True.
            Assert.True(clsProponenteService.todosProponentesHabilitadosForamDesclassificados(2024, 1, 5))
        End Sub
    End Class
End Namespace
