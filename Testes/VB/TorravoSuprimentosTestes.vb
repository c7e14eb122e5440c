' Runs the Suprimentos service against a throwaway SQLite database held in memory. The constructor
' creates and seeds the tables, then publishes the database through the shared global
' modSUSQL.glbDataBaseODBC, and Dispose clears that global again. xUnit builds a new instance for
' each test, so every test starts on a fresh database. The Collection attribute keeps the tests in
' this collection from running in parallel, since they all share that one global. Some tests go
' through clsIntegrador and others call the service's command object directly.
Imports Mono.Data.Sqlite
Imports SULibrary
Imports SULibrary.JalbeniaInfra
Imports VBLibrary
Imports [AS].Comum
Imports TorravoSuprimentos
Imports Xunit

Namespace Testes.Suprimentos

    ''' <summary>The Suprimentos integration service as another module reaches it: through the
    ''' framework's integrator, on a database of the module (SQLite in memory).</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class ServicoSuprimentos
        Implements IDisposable

        ''' <summary>
        ''' Kept for the instance's whole life because a ":memory:" SQLite database exists only as
        ''' long as its connection, so the seeded tables would be gone if this were closed early.
        ''' </summary>
        Private ReadOnly _banco As DAODatabase

        Public Sub New()
            _banco = New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            _banco.Execute("CREATE TABLE Versao (nrVersao INT)")
            _banco.Execute("INSERT INTO Versao VALUES (5150508)")
            _banco.Execute("CREATE TABLE Parametros (nmPrefeitura VARCHAR(60), nrSerie VARCHAR(20))")
            _banco.Execute("INSERT INTO Parametros VALUES ('Prefeitura de Teste', '123')")
            _banco.Execute("CREATE TABLE ParametrosGerais (dsChave VARCHAR(30), dsValor VARCHAR(60))")
            _banco.Execute("INSERT INTO ParametrosGerais VALUES ('UF', 'SC')")
            ' Assigned only after every table is in place.
            modSUSQL.glbDataBaseODBC = _banco
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Cleared before Close so the global never refers to a closed database between tests.
            modSUSQL.glbDataBaseODBC = Nothing
            _banco.Close()
        End Sub

        ''' <summary>
        ''' Builds a one-row request whose Comando field names the service command to run; Insert
        ''' supplies the row that Fields writes into.
        ''' </summary>
        Private Shared Function Pedido(comando As String) As clsContainer
            Dim c As New clsContainer
            c.Insert()
            c.Fields("Comando").AsString = comando
            Return c
        End Function

        <Fact>
        Public Sub IntegradorConectaEExecutaComandoDoServico()
            Dim integrador As New clsIntegrador
            integrador.Registra(Of SuprimentosServico)()
            ' DescricaoErro is passed as the assertion message, so a failed connection reports its
            ' reason.
            Assert.True(integrador.Conecta("Suprimentos", "SUPRIMENTOS.INI"), integrador.DescricaoErro)
            Try
                Dim resposta As New clsContainer
                resposta.Insert()
                ' An unknown command makes Executa2 return False and puts the error text in the
                ' response's Retorno field; the Finally block disconnects even when an assertion
                ' fails.
                Assert.False(integrador.Executa2("Suprimentos", Pedido("LC_Inexistente"), resposta))
                Assert.Equal("Comando LC_Inexistente não encontrado.", resposta.FieldByName("Retorno").AsString)
            Finally
                integrador.Desconecta()
            End Try
        End Sub

        <Fact>
        Public Sub ComandoSemNomeDevolveAviso()
            ' Bypasses the integrator: CriaComando("Suprimentos") gives the command object, and
            ' any other name gives Nothing, as the last assertion checks.
            Dim comando = CType(CType(New SuprimentosServico, IServico).CriaComando("Suprimentos"), IComando2)
            Dim resposta As New clsContainer
            ' A Comando made only of spaces counts as missing. The response had no row before the
            ' call and has one after it, so the command adds the row it fills.
            Assert.False(comando.Executa(Pedido("  "), resposta))
            Assert.Equal(1, resposta.Count)
            Assert.Equal("Não foi informado o Serviço da DLL a ser executado.", resposta.FieldByName("Retorno").AsString)
            Assert.Null(CType(New SuprimentosServico, IServico).CriaComando("Outro"))
        End Sub

        <Fact>
        Public Sub ComandoLCDevolveNumeroDoEditalEsfinge()
            ' These tables exist only in this test. Process 7 has an edital number, so "ED-07"
            ' comes back as stored. Process 8's number is NULL, so the answer falls back to
            ' number/year, "8/2024".
            _banco.Execute("CREATE TABLE PROCESSOLICITATORIO (PKID INT, dtAnoProcesso INT, nrProcesso INT)")
            _banco.Execute("CREATE TABLE PROCESSOLICITATORIO_COMPLEMENTO (FK_PROCESSOLICITATORIO INT, NUMERO_EDITAL_ESFINGE VARCHAR(20))")
            _banco.Execute("INSERT INTO PROCESSOLICITATORIO VALUES (1, 2024, 7), (2, 2024, 8)")
            _banco.Execute("INSERT INTO PROCESSOLICITATORIO_COMPLEMENTO VALUES (1, 'ED-07'), (2, NULL)")
            Dim comando = CType(CType(New SuprimentosServico, IServico).CriaComando("Suprimentos"), IComando2)
            For Each caso In {(7, "ED-07"), (8, "8/2024")}
                Dim dados = Pedido("LCRetornaNumeroEditalEsfinge")
                dados.Fields("ANO_PROCESSO").AsInteger = 2024
                dados.Fields("NUMERO_PROCESSO").AsInteger = caso.Item1
                Dim resposta As New clsContainer
                Assert.True(comando.Executa(dados, resposta))
                Assert.Equal(caso.Item2, resposta.FieldByName("NUMERO_EDITAL_ESFINGE").AsString)
            Next
            ' Process 9 has no row, so the lookup returns False and Retorno names the process as
            ' "9/2024".
            Dim busca = Pedido("LC_BuscaDadosProcessoAdm1Doc")
            busca.Fields("dtAnoExercicio").AsShort = 2024
            busca.Fields("dtAnoProcesso").AsShort = 2024
            busca.Fields("nrProcesso").AsInteger = 9
            Dim recusa As New clsContainer
            recusa.Insert()
            Assert.False(comando.Executa(busca, recusa))
            Assert.Contains("processo licitatório 9/2024", recusa.FieldByName("Retorno").AsString)
        End Sub

        <Fact>
        Public Sub AmbienteServeOsQuatroBancosAteFinalizar()
            Dim ambiente As IAmbiente = New SuprimentosAmbiente
            ambiente.Inicializa("SUPRIMENTOS.INI")
            Try
                ' Indexes 1 to 4 each give a BancoDadosDao; 0 and 5, outside that range, give
                ' Nothing, and after Finaliza index 1 gives Nothing too.
                For i As Short = 1 To 4
                    Assert.IsType(Of BancoDadosDao)(ambiente(i))
                Next
                Assert.Null(ambiente(0))
                Assert.Null(ambiente(5))
            Finally
                ambiente.Finaliza()
            End Try
            Assert.Null(ambiente(1))
        End Sub

        <Fact>
        Public Sub CampoAusenteInterrompeComMensagemPorParte()
            Dim resposta As New clsContainer
            ' The request has no cdUnidadeGestora, so ValidaCampo writes the message using the
            ' label "UG" and then throws SilentAbortException.
            Assert.Throws(Of SilentAbortException)(Sub() clsASComponenteService.ValidaCampo(Pedido("X"), resposta, "cdUnidadeGestora", "UG"))
            Assert.Equal("Campo UG não enviado ao serviço", resposta.FieldByName("Retorno").AsString)
            ' The response already holds one row, and "a;b" raises the count to 3, so each
            ' ;-separated part gets its own row; the current row is then the last part, "b".
            clsASComponenteService.InsereMensagem(resposta, "Retorno", "a;b")
            Assert.Equal(3, resposta.Count)
            Assert.Equal("b", resposta.FieldByName("Retorno").AsString)
        End Sub

    End Class

End Namespace
