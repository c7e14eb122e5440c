' Checks the supplier service against two in-memory SQLite databases built in the constructor. One
' holds the supplier and extra-address tables the service writes to; the other holds a single
' parameters row the service reads. xUnit makes a new instance per test, so each test gets fresh
' databases, which Dispose closes. The Collection attribute puts this class in the same xUnit
' collection as the other classes that use the global ODBC database, so none of them run in
' parallel.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports Mono.Data.Sqlite
Imports VBLibrary
Imports Xunit

Namespace Testes.FinanceiraAplicacao

    ''' <summary>The common application services as the accounting screens call them, over the
    ''' common data layer (044) on the PPA and CPE databases (SQLite in memory).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class FornecedorServicoTestes
        Implements IDisposable

        Private ReadOnly _ppa As New DAODatabase(New SqliteConnection("Data Source=:memory:"))
        Private ReadOnly _cpe As New DAODatabase(New SqliteConnection("Data Source=:memory:"))

        Public Sub New()
            ' The table carries every column the service names, even those this test leaves empty,
            ' so that its statements find them.
            _ppa.Execute("CREATE TABLE PPAFornecedor (cdUnidadeGestora INT, cdFornecedor INT, nmFornecedor TEXT, nmFantasia TEXT, idTipoFornecedor INT, nrCgcCpf NUMERIC, cdAtividade INT, cdLogradouro INT, nrSegmento INT, nrLogradouro TEXT, nrTelefone TEXT, nrFaxTelex TEXT, nmContato TEXT, nrInscricaoMunicipal TEXT, nrInscricaoEstadual TEXT, edInternet TEXT, nrPis NUMERIC, cdCI NUMERIC, cdGrupoCboCargo INT, cdCboCargo INT, cdContaContabilCompensado INT, dtAnoCriacao INT, cdNaturezaCredito INT, idTipoFornecimento TEXT, idAptoReceberRecursosAntecipados INT, ID_TIPO_INSTITUICAO_CREDORA INT, DT_INCLUSAO TEXT, DT_ALTERACAO TEXT, idOperacao TEXT)")
            _ppa.Execute("CREATE TABLE PPALocalExtra (cdUnidadeGestora INT, cdFornecedor INT, nmLogradouro TEXT, nmBairro TEXT, nmCidade TEXT, cdCEP INT, sgUF TEXT)")
            _cpe.Execute("CREATE TABLE ParametrosMovimento (IdLiberacaoCotas INT, IdCotasTrimestrais INT, IdBloqueiaSaldoCota INT, idUtilizaMeta INT, idApropriacaoRetencao INT, nrDiasVenctoEmpenho INT, nrSerie TEXT, nrVersaoSistema TEXT, idUtilizaUF INT, idControlaOCP INT, idContratoZerado INT, dtMovimento TEXT, BLOQUEIA_DATA_MOVIMENTO_FUTURO INT, idPlanoContasAudesp INT, idBloqueiaInversaoSaldoContrato INT)")
            ' Only nrSerie and idPlanoContasAudesp are filled; every other parameter stays NULL.
            _cpe.Execute("INSERT INTO ParametrosMovimento (nrSerie, idPlanoContasAudesp) VALUES ('09852033029', 1)")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _ppa.Close()
            _cpe.Close()
        End Sub

        <Fact>
        Public Sub FornecedorGravadoLidoERecusadoPeloCnpjInvalido()
            Dim servico As New FornecedorServico(False)
            ' The apostrophe in the name checks that text reaches SQL without breaking quoting.
            ' The address fields are expected in PPALocalExtra, not in PPAFornecedor.
            Dim fornecedor As New PPAFornecedorViewModel With {.cdUnidadeGestora = 3, .cdFornecedor = 7, .nmFornecedor = "Papelaria d'Oeste",
                                                               .idTipoFornecedor = 2, .nrCgcCpf = 11222333000181D, .nrInscricaoEstadual = "ISENTO", .idAptoReceberRecursosAntecipados = 1,
                                                               .Logradouro = "Rua das Flores", .Bairro = "Centro", .Cidade = "Lages", .CEP = 88500000, .UF = "SC"}
            Assert.True(servico.Adicionar(fornecedor, _ppa, _cpe))

            Dim lido = servico.Obter(3S, 7, _ppa)
            Assert.Equal("Papelaria d'Oeste", lido.nmFornecedor)
            Assert.Equal(11222333000181D, lido.nrCgcCpf)
            Assert.Equal("ISENTO", lido.nrInscricaoEstadual)
            ' The service marks a newly inserted row with operation 'I'.
            Assert.Equal("I", lido.idOperacao)
            Assert.Equal("Rua das Flores", _ppa.OpenRecordset("SELECT nmLogradouro FROM PPALocalExtra WHERE cdFornecedor = 7")("nmLogradouro").Value)

            fornecedor.cdFornecedor = 8
            fornecedor.nrCgcCpf = 11222333000182D
            ' Only the last digit of the document number changes, from 1 to 2, and the service is
            ' expected to refuse it. The following Obter returning Nothing shows no row was
            ' written for supplier 8.
            Assert.Throws(Of FornecedorException)(Function() servico.Adicionar(fornecedor, _ppa, _cpe))
            Assert.Null(servico.Obter(3S, 8, _ppa))
        End Sub

    End Class

End Namespace
