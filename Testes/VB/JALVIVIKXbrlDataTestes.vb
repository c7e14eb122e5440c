' Runs the MSC and PPA repositories of the XBRL data layer against an in-memory SQLite database
' through Dapper. This lets the rows they return and the SQL they build be checked without a
' database server. The constructor registers the FluentMap column maps once per process under a
' lock and opens a fresh connection for each test instance; Dispose closes that connection. Two
' minimal contexts satisfy IMSCContext and IPPAContext. The MSC context wires only the set
' repository to the connection, and the PPA context only supplies the database name that ends up
' in the generated SQL. The cases cover the yearly sets of complementary information, the
' information items, the powers, the complement map and the grouping chosen per current-account
' category.
Imports Dapper
Imports Dapper.FluentMap
Imports JALVIVIK.Xbrl.Data.Mapeamento.CPEMap
Imports JALVIVIK.Xbrl.Data.Mapeamento.MatrizSaldoContabilMap
Imports JALVIVIK.Xbrl.Data.Mapeamento.PPAMap
Imports Mono.Data.Sqlite
Imports Torravo.Financeira.Comum
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Xunit

Namespace Testes.XbrlData

    ''' <summary>
    ''' The MSC catalogues are SQL over literal rows, so an in-memory SQLite connection runs them
    ''' through Dapper and the FluentMap maps as the ODBC connection of the contexts does.
    ''' </summary>
    Public Class JALVIVIKXbrlDataTestes
        Implements IDisposable

        ''' <summary>
        ''' The lock and the flag are Shared because the FluentMapper configuration is process-wide,
        ''' while xUnit creates a new instance for every test. The flag keeps the maps from being
        ''' added more than once.
        ''' </summary>
        Private Shared ReadOnly _Trava As New Object
        Private Shared _MapasRegistrados As Boolean
        Private ReadOnly _Conexao As SqliteConnection

        Public Sub New()
            ' The contexts register their maps once, in their constructors; the same maps here.
            SyncLock _Trava
                If Not _MapasRegistrados Then
                    FluentMapper.Initialize(Sub(parConfig)
                                                parConfig.AddMap(New ConjuntoDeInfComplementaresDbMap())
                                                parConfig.AddMap(New InformacaoComplementarDbMap())
                                                parConfig.AddMap(New PoderDbMap())
                                                parConfig.AddMap(New COMPLEMENTOFONTEdbMap())
                                            End Sub)
                    _MapasRegistrados = True
                End If
            End SyncLock
            ' A ":memory:" database exists only while this connection stays open, so each instance
            ' works on its own empty database.
            _Conexao = New SqliteConnection("Data Source=:memory:")
            _Conexao.Open()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _Conexao.Dispose()
        End Sub

        ''' <summary>
        ''' Only ConjuntoDeInfComplementares is wired to the connection, and the other repositories
        ''' stay Nothing. "main" is the name SQLite gives the connection's primary database.
        ''' </summary>
        Private Class ContextoMSC
            Implements IMSCContext
            Public Sub New(parConexao As IDbConnection)
                ConjuntoDeInfComplementares = New ConjuntoDeInfComplementaresDb(parConexao)
            End Sub
            Public ReadOnly Property ConjuntoDeInfComplementares As IRepositoryConjuntoDeInfComplementares Implements IMSCContext.ConjuntoDeInfComplementares
            Public ReadOnly Property InformacoesComplementares As IRepositoryInformacaoComplementar Implements IMSCContext.InformacoesComplementares
            Public ReadOnly Property Poderes As IRepositoryPoder Implements IMSCContext.Poderes
            Public ReadOnly Property NomeBancoDados As String = "main" Implements IDbContext.NomeBancoDados
        End Class

        ''' <summary>
        ''' Every repository stays Nothing. The tests use only NomeBancoDados, which appears as the
        ''' "PPA2022.dbo." prefix in the generated SQL.
        ''' </summary>
        Private Class ContextoPPA
            Implements IPPAContext
            Public ReadOnly Property NomeBancoDados As String = "PPA2022" Implements IDbContext.NomeBancoDados
            Public ReadOnly Property FONTEDESTINACAO As IRepositoryFONTEDESTINACAO Implements IPPAContext.FONTEDESTINACAO
            Public ReadOnly Property NATUREZA As IRepositoryNATUREZA Implements IPPAContext.NATUREZA
            Public ReadOnly Property PLANO_CONTA As IRepositoryPLANO_CONTA Implements IPPAContext.PLANO_CONTA
            Public ReadOnly Property PLANO_CONTA_RELACIONAMENTO As IRepositoryPLANO_CONTA_RELACIONAMENTO Implements IPPAContext.PLANO_CONTA_RELACIONAMENTO
            Public ReadOnly Property PPACC_TCE As IRepositoryPPACC_TCE Implements IPPAContext.PPACC_TCE
            Public ReadOnly Property PPACC_TCE_Elementos As IRepositoryPPACC_TCE_Elementos Implements IPPAContext.PPACC_TCE_Elementos
            Public ReadOnly Property PPAElementoComum As IRepositoryPPAElementoComum Implements IPPAContext.PPAElementoComum
            Public ReadOnly Property PPAHierarquiaPlanoConta As IRepositoryPPAHierarquiaPlanoConta Implements IPPAContext.PPAHierarquiaPlanoConta
            Public ReadOnly Property PPAPlanoConta As IRepositoryPPAPlanoConta Implements IPPAContext.PPAPlanoConta
            Public ReadOnly Property FUNCAO_DESPESA As IRepositoryFUNCAO_DESPESA Implements IPPAContext.FUNCAO_DESPESA
            Public ReadOnly Property SUBFUNCAO_DESPESA As IRepositorySUBFUNCAO_DESPESA Implements IPPAContext.SUBFUNCAO_DESPESA
            Public ReadOnly Property COMPLEMENTOFONTE As IRepositoryCOMPLEMENTOFONTE Implements IPPAContext.COMPLEMENTOFONTE
        End Class

        ' The sets of complementary information in force each year, read as the XBRL generator reads them.
        <Theory>
        <InlineData(2018, 8, "PO-FP-FR-CF", "PO-FR-CF-FS-ND", Nothing)>
        <InlineData(2019, 9, "PO-FP-FR", "PO-FR-FS-ND-ES", "PO-FR-FS-ND-AI-ES")>
        <InlineData(2021, 9, "PO-FP-FR", "PO-FR-CF-FS-ND-ES", "PO-FR-CF-FS-ND-AI-ES")>
        <InlineData(2022, 9, "PO-FP-FR-CO", "PO-FR-CO-FS-ND", "PO-FR-CO-FS-ND-AI")>
        Public Sub ConjuntosDeInfComplementares_SeguemOExercicio(parExercicio As Integer, parQtde As Integer, parConjunto4 As String, parConjunto7 As String, parConjunto9 As String)
            ' ToDictionary throws on a repeated Codigo, so this line also checks that set codes
            ' are unique within a year.
            Dim locConjuntos = New RepositoryConjuntoDeInfComplementares(New ContextoMSC(_Conexao)).ObterTodosPorExercicio(parExercicio).ToDictionary(Function(c) c.Codigo)

            Assert.Equal(parQtde, locConjuntos.Count)
            Assert.Equal(parConjunto4, locConjuntos(4).CodigosInformacoesComplementares)
            Assert.Equal(parConjunto7, locConjuntos(7).CodigosInformacoesComplementares)
            ' Joining the keys of InformacoesComplementares with "-" must rebuild the set's text
            ' exactly, so the parsed items keep their original order.
            Assert.Equal(parConjunto7, String.Join("-", locConjuntos(7).InformacoesComplementares.Keys))
            ' Set 9 is absent in 2018, where only eight sets exist, and Nothing is expected there.
            Assert.Equal(parConjunto9, If(locConjuntos.ContainsKey(9), locConjuntos(9).CodigosInformacoesComplementares, Nothing))
        End Sub

        ' Each item's number gives back its sigla, and its digit count matches its format.
        <Fact>
        Public Sub InformacoesComplementares_SiglaEDigitosConferem()
            ' Exactly eleven items are expected.
            Dim locItens = New InformacaoComplementarDb(_Conexao).GetAll().ToList()

            Assert.Equal(11, locItens.Count)
            For Each locItem In locItens
                ' Casting Numero to enumIC_MSC and taking its Sigla must give back the item's
                ' Codigo. QtdeDigitos must equal the number of "X" characters in Formato.
                Assert.Equal(CodigoInformacaoComplementar.Sigla(CType(locItem.Numero, enumIC_MSC)), locItem.Codigo)
                Assert.Equal(locItem.Formato.Count(Function(c) c = "X"c), locItem.QtdeDigitos)
            Next
        End Sub

        ' Powers keyed by their code without dots, as the import looks them up.
        <Fact>
        Public Sub Poderes_ChavePeloCodigoSemPontos()
            ' A dotted code such as "10.131" becomes the key "10131", the form the import
            ' dictionaries use.
            Dim locPoderes = New PoderDb(_Conexao).GetAll().ToDictionary(Function(k) k.Codigo.Replace(".", ""))

            Assert.Equal({"10131", "10132", "20231"}, locPoderes.Keys.OrderBy(Function(k) k))
            Assert.Equal(2, locPoderes("20231").Id)
        End Sub

        ' The map reads CD_COMPLEMENTO into CODIGO; a column spelled in another case is not it.
        <Fact>
        Public Sub MapaComplementoFonte_LeColunaPeloNomeExato()
            ' The second query differs only in the alias case and also omits DESCRICAO.
            Dim locLido = _Conexao.Query(Of COMPLEMENTOFONTE)("select 7 as ID, '1001' as CD_COMPLEMENTO, 'Saúde' as DESCRICAO").Single()
            Dim locOutraCaixa = _Conexao.Query(Of COMPLEMENTOFONTE)("select 7 as ID, '1001' as cd_complemento").Single()

            Assert.Equal(7, locLido.ID)
            Assert.Equal("1001", locLido.CODIGO)
            Assert.Equal("Saúde", locLido.DESCRICAO)
            ' The lowercase alias leaves CODIGO Nothing instead of "1001".
            Assert.Null(locOutraCaixa.CODIGO)
        End Sub

        ' The totals of each current-account category are grouped by the details of its year.
        <Theory>
        <InlineData(104, 2021, "M.PODER_ORGAO,M.IdSuperavitFinanceiro,M.ID_FONTEDESTINACAO")>
        <InlineData(104, 2022, "M.PODER_ORGAO,M.IdSuperavitFinanceiro,M.ID_FONTEDESTINACAO,M.ID_COMPLEMENTO_FONTE")>
        <InlineData(107, 2019, "M.PODER_ORGAO,M.ID_FONTEDESTINACAO,M.ID_NATUREZA_DESPESA,M.cdFuncao,M.cdSubfuncao,M.CD_DESPESA_MDE_ASPS")>
        <InlineData(107, 2022, "M.PODER_ORGAO,M.ID_FONTEDESTINACAO,M.ID_NATUREZA_DESPESA,M.cdFuncao,M.cdSubfuncao,M.ID_COMPLEMENTO_FONTE")>
        <InlineData(109, 2018, "M.PODER_ORGAO,M.ID_FONTEDESTINACAO,M.ID_NATUREZA_DESPESA,M.cdFuncao,M.cdSubfuncao,M.ANO_INSCRICAO,M.CD_DESPESA_MDE_ASPS")>
        Public Sub MovimentoCC_AgrupaPelosDetalhesDaCategoria(parCategoria As Integer, parExercicio As Integer, parCampos As String)
            ' Only the category and the year change between cases, and every other argument stays
            ' fixed.
            Dim locSql = New MovimentoCC_TCEdb(_Conexao, New ContextoPPA()).GetSqlAllByDtMesTipoMovimentoCC(5, enuTipoMovimento.SaldoFinal, parCategoria, True, parExercicio, New List(Of Short), 9999)
            ' The expected line includes the leading spaces, the comma and the newline, so the
            ' match depends on the exact layout of the generated SQL.
            Dim locLinha = "         , " & parCampos & Environment.NewLine

            ' Once in the select list and once in the group by.
            Assert.Equal(2, (locSql.Length - locSql.Replace(locLinha, "").Length) \ locLinha.Length)
            ' The category number must also appear in the filter on the current account.
            Assert.Contains(String.Format("cdContaCorrenteTCE = {0}", parCategoria), locSql)
            Assert.Contains("PPA2022.dbo.PLANO_CONTA_RELACIONAMENTO", locSql)
        End Sub

        <Fact>
        Public Sub MovimentoCC_CategoriaDesconhecidaFalha()
            Dim locRepositorio = New MovimentoCC_TCEdb(_Conexao, New ContextoPPA())

            ' Category 110 has no grouping, and asking for it raises KeyNotFoundException instead
            ' of returning SQL.
            Assert.Throws(Of KeyNotFoundException)(Function() locRepositorio.GetSqlAllByDtMesTipoMovimentoCC(5, enuTipoMovimento.SaldoFinal, 110, True, 2022, New List(Of Short), 9999))
        End Sub

    End Class

End Namespace
