' Tests three REINF data-access classes against an in-memory SQLite database: note-to-process
' links, suspension indicator codes and the EFD-REINF parameter row. xUnit creates a new instance
' for each test, so the constructor builds and seeds a fresh database every time and no test sees
' another's changes. Each test passes the open connection to a DAO, then checks either the
' returned values or what the tables hold afterwards.
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio
Imports Mono.Data.Sqlite
Imports SULibrary
Imports VBLibrary
Imports Xunit

Namespace Testes.FinanceiraREINFDados

    ''' <summary>The REINF DAOs as the REINF services call them, on the PPA database (SQLite in memory).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class DaosReinf
        Implements IDisposable

        Private ReadOnly _banco As DAODatabase

        Public Sub New()
            _banco = New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            _banco.Execute("CREATE TABLE NOTA_FISCAL_SERVICO_PROCESSO (ID INTEGER PRIMARY KEY, ID_NOTA_FISCAL_SERVICO INT, ID_PROCESSO_REINF INT)")
            ' Note 10 is linked to processes 1 and 2, and note 11 only to process 1. This lets the
            ' test confirm that removing note 10's links leaves note 11 untouched.
            _banco.Execute("INSERT INTO NOTA_FISCAL_SERVICO_PROCESSO (ID_NOTA_FISCAL_SERVICO, ID_PROCESSO_REINF) VALUES (10, 1), (10, 2), (11, 1)")
            _banco.Execute("CREATE TABLE INDICATIVO_SUSPENSAO_REINF (ID_SUSPENSAO VARCHAR(2), DESCRICAO VARCHAR(60))")
            ' The codes are inserted out of order, so the read test can show that the DAO sorts
            ' them by ID_SUSPENSAO.
            _banco.Execute("INSERT INTO INDICATIVO_SUSPENSAO_REINF VALUES ('92', 'Sentença'), ('01', 'Liminar')")
            _banco.Execute("CREATE TABLE PARAMETRO_EFD_REINF (ID INTEGER PRIMARY KEY, DT_INICIO_OBRIG VARCHAR(10), ID_AMBIENTE INT, DS_URL_PRODUCAO VARCHAR(99), DS_URL_PRODUCAO_RES VARCHAR(99), DS_URL_CONSULTA VARCHAR(99), DS_URL_CONSULTA_RES VARCHAR(99), NR_CNPJ_DESENV VARCHAR(14), NM_RAZAO_SOCIAL VARCHAR(60), NM_CONTATO VARCHAR(60), NR_TELEFONE VARCHAR(20), DS_EMAIL VARCHAR(60))")
            ' The only row has ID 3, and its URL columns are left null.
            _banco.Execute("INSERT INTO PARAMETRO_EFD_REINF (ID, ID_AMBIENTE, NM_CONTATO) VALUES (3, 1, 'Ana')")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Closing the connection discards the in-memory database together with its tables.
            _banco.Close()
        End Sub

        <Fact>
        Public Sub VinculosDaNotaComProcessosSaoConsultadosERemovidosPorNota()
            Dim dao As New NotaFiscalServicoProcessoDAO
            ' The pair (10, 2) exists but (11, 2) does not, so the check must match both the note
            ' and the process.
            Assert.True(dao.ExisteNotaProcesso(10, 2, _banco))
            Assert.False(dao.ExisteNotaProcesso(11, 2, _banco))
            Assert.Equal({1, 2}, dao.ObterLista(10, _banco).Select(Function(v) v.ID_PROCESSO_REINF).OrderBy(Function(i) i))

            ' Remover takes a note id, deletes all of that note's links and reports success as
            ' True.
            Assert.True(dao.Remover(10, _banco))
            Assert.Empty(dao.ObterLista(10, _banco))
            Assert.True(dao.ExisteNotaProcesso(11, 1, _banco))
        End Sub

        <Fact>
        Public Sub TiposDeSuspensaoVemOrdenadosPeloCodigo()
            Dim tipos = New ProcessoReinfTipoSuspensaoDAO().ObterTiposSuspensao(_banco)
            Assert.Equal({"01", "92"}, tipos.Select(Function(t) t.ID_SUSPENSAO))
            Assert.Equal("Liminar", tipos.First().DESCRICAO)
        End Sub

        <Fact>
        Public Sub ParametroAtualizadoEhLidoPelosNomesDasColunas()
            Dim dao As New ParametroEFDReinfDAO
            ' Obter(0) returns the row whose ID is 3, while Obter(4) further down returns Nothing.
            ' An id of 0 therefore reads the existing row, and a nonzero id must match.
            Dim parametro = dao.Obter(0, _banco)
            Assert.Equal("Ana", parametro.Nome_Contato_Desenvovledor)

            parametro.Data_Inicial_Obrigacao = #5/1/2018#
            parametro.Id_Ambiente = 2
            ' The apostrophe checks that the update stores text containing a quote intact.
            parametro.Descricao_Url_Producao = "https://reinf.exemplo/d'água"
            Assert.True(dao.Atualizar(parametro, _banco))

            Dim lido = dao.Obter(3, _banco)
            Assert.Equal(#5/1/2018#, lido.Data_Inicial_Obrigacao)
            Assert.Equal(2, lido.Id_Ambiente)
            Assert.Equal("https://reinf.exemplo/d'água", lido.Descricao_Url_Producao)
            ' A URL column that was never set comes back as a single space rather than Nothing.
            Assert.Equal(" ", lido.Descricao_Url_Consulta)
            Assert.Null(dao.Obter(4, _banco))
        End Sub

    End Class

End Namespace
