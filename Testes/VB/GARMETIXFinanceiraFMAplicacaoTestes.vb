' Runs the FM application services against a database the constructor opens. Each test drops and
' recreates the tables it needs, saves through a service, and reads back through the same service.
' The constructor also fills the global system parameters (state SC) and the logged-in user, which
' the services read; user code 4 set there is what a payment block records as its blocking user.
' Because this state and the connection are process-wide, the class joins the xUnit collection
' named after the global database, so its tests do not run in parallel with the others in that
' collection. xUnit runs the constructor before each test and Dispose after it.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports Xunit

Namespace Testes.FinanceiraFMAplicacao

    ''' <summary>The FM application services as the accounting program (CP) calls them, over the FM data
    ''' layer (040) on the PPA and movement databases through the DSN CP (the SQL Server stand-in,
    ''' stubs/SqlServer), on tables that the test creates.</summary>
    <Collection("SULibrary.glbDataBaseODBC")>
    Public Class ServicosFMTestes
        Implements IDisposable

        ''' <summary>
        ''' Opened by the constructor and closed in Dispose. Tests pass it to the services, twice
        ''' where a service takes two database arguments.
        ''' </summary>
        Private ReadOnly _banco As VBLibrary.DAODatabase

        Public Sub New()
            ' supAbreBancoDadosODBC reads its settings from a file, so they are written to a
            ' temporary INI, which is deleted once the connection is open. The assertion fails the
            ' test if opening fails.
            Dim ini = IO.Path.GetTempFileName()
            IO.File.WriteAllText(ini, "[ODBC]" & vbCrLf & "DSN=CP" & vbCrLf & "Database=FINC_FMAPL" & vbCrLf & "UID=sa")
            Assert.True(supAbreBancoDadosODBC(ini, "ODBC", _banco))
            IO.File.Delete(ini)
            ' Sets the process-wide parameters the services consult, with state SC.
            ' DescricaoDoTipoDeContaDoTCEPorEstado switches them to RJ, and this call restores SC
            ' before the next test.
            ParametrosSistema.PreenchePropriedades("SC", True, "", "", 2024, 1, "1", "1", "CP", enuTipoBaseDados.enuBaseCentralizada, False, False, 0, enuidAplicacao.enuNaoUtiliza, "", "", "", "", ControleOCP.NAO_UTILIZA, Nothing)
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 4, .cdUsuarioSistema = 4}
        End Sub

        ''' <summary>
        ''' The logged-in user is cleared before the connection closes, so the next test starts with
        ''' only what its own constructor sets.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            UsuarioLogadoSistema.Usuario = Nothing
            _banco.Close()
        End Sub

        ''' <summary>
        ''' Dropping first means each test starts from an empty table, whatever a previous run left
        ''' behind. The table name and column list are concatenated straight into the SQL.
        ''' </summary>
        Private Sub Cria(parTabela As String, parColunas As String)
            _banco.Execute("DROP TABLE IF EXISTS " & parTabela & "; CREATE TABLE " & parTabela & " (" & parColunas & ")")
        End Sub

        ''' <summary>A movement product saved by the product screen, read back by its code, and one with a
        ''' future opening date refused by the domain.</summary>
        <Fact>
        Public Sub ProdutoFinanceiroGravadoLidoERecusadoPelaDataDeAbertura()
            ' All three tables start empty. The product points at bank account 5, which has no row
            ' in CONTA_BANCARIA, and is still saved.
            Cria("PRODUTO_FINANCEIRO", "ID INT IDENTITY(1,1), CODIGO INT, DESCRICAO VARCHAR(250), TIPO SMALLINT, DT_ABERTURA DATETIME, DT_ENCERRAMENTO DATETIME NULL, TIPO_CONTA_CORRENTE SMALLINT, ID_TIPO_COMPLEMENTO_BANCARIO INT, ID_TIPO_APLICACAO_FINANCEIRA INT, CD_FUNDO_INVESTIMENTO INT, ID_CONTA_BANCARIA INT NULL, ID_PPATIPOCONTATCE INT, CD_TIPOCONTATC INT, SALDO_EXTRATO_APLICADO CHAR(1)")
            Cria("PPAPlanoContaOcorrencia", "cdContaContabil INT, ID_PRODUTO_FINANCEIRO INT")
            Cria("CONTA_BANCARIA", "ID INT IDENTITY(1,1), ID_BANCO INT, ID_AGENCIA INT, CONTA_CORRENTE VARCHAR(20), CONTA_CORRENTE_DIGITO VARCHAR(2), AGENCIA_TC VARCHAR(10), CONTA_CORRENTE_TC VARCHAR(20), ID_FORMULARIO_CHEQUE INT NULL, CODIGO_SEQUENCIA_CHEQUE SMALLINT, PROXIMO_CHEQUE INT, CONTA_CONVENIO CHAR(1), NUMERO_CONVENIO VARCHAR(20), CONTA_RECURSO_FEDERAL CHAR(1)")
            Dim servico As New ProdutoFinanceiroServico()
            Dim produto As New ProdutoFinanceiroViewModel With {.Descricao = "Conta movimento d'Oeste", .Tipo = TipoProdutoFinanceiro.ContaMovimento, .DataAbertura = #1/2/2024#, .IdContaBancaria = 5}
            Assert.True(servico.Adicionar(produto, "SC", 2024, "1", _banco, _banco))

            ' Read back by the Codigo the view model holds after Adicionar. The apostrophe in the
            ' description must come back unchanged.
            Dim lido = servico.ObterPorCodigo(produto.Codigo, _banco)
            Assert.Equal("Conta movimento d'Oeste", lido.Descricao)
            Assert.Equal(TipoProdutoFinanceiro.ContaMovimento, lido.Tipo)
            Assert.Equal(5, lido.IdContaBancaria)
            Assert.Equal(#1/2/2024#, lido.DataAbertura)

            Dim futuro As New ProdutoFinanceiroViewModel With {.Descricao = "Conta futura", .Tipo = TipoProdutoFinanceiro.ContaMovimento, .DataAbertura = Date.Today.AddDays(2), .IdContaBancaria = 6}
            ' A future opening date makes Adicionar throw ValidacaoException rather than return
            ' False. The row count staying at 1 shows nothing was written.
            Dim erro = Assert.Throws(Of ValidacaoException)(Function() servico.Adicionar(futuro, "SC", 2024, "1", _banco, _banco))
            Assert.Contains("A 'Data de Abertura' deve ser igual ou menor a data de hoje.", erro.Message)
            Assert.Equal(1, CInt(_banco.OpenRecordset("SELECT COUNT(*) AS N FROM PRODUTO_FINANCEIRO")("N").Value))
        End Sub

        ''' <summary>The ledger account's groups give the product type the chart of accounts screen
        ''' links, and the type gives back its group.</summary>
        <Fact>
        Public Sub TipoDoProdutoPeloGrupoDaContaContabil()
            Dim servico As New ProdutoFinanceiroServico()
            ' The ledger account's groups are given as a comma-separated list, and the product
            ' type is found from the groups in it.
            Assert.Equal(TipoProdutoFinanceiro.Poupanca, servico.ObterTipoProdutoFinanceiroContaContabil("6," & CInt(enuCodigoGruposAssuntoPlano.enuCGA_ProdutoFinanceiroPoupanca)))
            ' With the same groups, the Boolean argument alone turns the result from True to
            ' False.
            Assert.True(servico.Utilizar("6,13", True))
            Assert.False(servico.Utilizar("6,13", False))
            Dim grupo As enuCodigoGruposAssuntoPlano
            ' The group comes back through the ByRef argument, and the return value is the success
            ' flag.
            Assert.True(servico.ObterNivelContabilTipoProdutoFinanceiro(TipoProdutoFinanceiro.CertificadoDepositoBancario, grupo))
            Assert.Equal(enuCodigoGruposAssuntoPlano.enuCGA_ProdutoFinanceiroCDB, grupo)
        End Sub

        ''' <summary>A settlement's payment blocked, seen by the payment screen, unblocked once and not
        ''' twice.</summary>
        <Fact>
        Public Sub PagamentoBloqueadoEDesbloqueado()
            Cria("BLOQUEIO_PAGAMENTO_EMPENHO", "ID INT IDENTITY(1,1), CD_UNIDADE_GESTORA SMALLINT, ANO_EMISSAO SMALLINT, NR_EMPENHO VARCHAR(6), NR_SEQUENCIA_LIQUIDACAO INT, Status SMALLINT, DESCRICAO_BLOQUEIO VARCHAR(200), DESCRICAO_DESBLOQUEIO VARCHAR(200), CD_USUARIO_BLOQUEIO SMALLINT, CD_USUARIO_DESBLOQUEIO SMALLINT, DT_BLOQUEIO DATETIME, DT_DESBLOQUEIO DATETIME")
            Dim servico As New BloqueioPagamentoEmpenhoServico()
            ' Neither Status nor the blocking user is set here. Adicionar fills both, taking the
            ' user code 4 from the logged-in user set in the constructor.
            Dim bloqueio As New BloqueioPagamentoEmpenhoViewModel With {.CodigoUnidadeGestora = 1, .AnoEmissao = 2024, .NumeroEmpenho = "000123", .NumeroSequenciaLiquidacao = 2, .DescricaoBloqueio = "Nota fiscal d'água pendente"}
            Assert.True(servico.Adicionar(bloqueio, _banco))
            Dim lido = servico.ObterTodosPorEmpenhoNumeroLiquidacao(1, 2024, "000123", 2, _banco).Single()
            Assert.Equal(StatusBloqueioPagamento.Bloqueado, lido.Status)
            Assert.Equal(4S, lido.CodigoUsuarioBloqueio)

            bloqueio.DescricaoDesbloqueio = "Nota entregue"
            ' Unblocking updates the same record, as the second Single shows. A second unblock of
            ' an already unblocked payment throws ValidacaoException.
            Assert.True(servico.DesbloquearPagamento(bloqueio, _banco))
            lido = servico.ObterTodosPorEmpenhoNumeroLiquidacao(1, 2024, "000123", 2, _banco).Single()
            Assert.Equal(StatusBloqueioPagamento.Desbloqueado, lido.Status)
            Assert.Equal("Nota entregue", lido.DescricaoDesbloqueio)
            Assert.Throws(Of ValidacaoException)(Function() servico.DesbloquearPagamento(bloqueio, _banco))
        End Sub

        ''' <summary>A chronological order with its criterion and sort field saved by the order screen,
        ''' and once published read by the payment screen by its code, with both.</summary>
        <Fact>
        Public Sub OrdemCronologicaGravadaELidaQuandoPublicada()
            Cria("ORDEM_CRONOLOGICA", "ID INT IDENTITY(1,1), ID_FUNDAMENTO_LEGAL INT, CD_UNIDADE_GESTORA SMALLINT, CD_USUARIO_CRIACAO SMALLINT, CD_USUARIO_ALTERACAO SMALLINT, CD_USUARIO_PUBLICACAO SMALLINT, CD_USUARIO_ARQUIVAMENTO SMALLINT, DT_CRIACAO DATETIME, DT_ALTERACAO DATETIME NULL, DT_PUBLICACAO DATETIME NULL, DT_ARQUIVAMENTO DATETIME NULL, STATUS SMALLINT, CODIGO INT, DESCRICAO VARCHAR(200), ORDEM SMALLINT")
            Cria("ORDEM_CRONOLOGICA_CAMPO_CRITERIO", "ID INT IDENTITY(1,1), ID_ORDEM_CRONOLOGICA INT, CD_CAMPO INT, CONTEUDO VARCHAR(100), DESCRICAO VARCHAR(200)")
            Cria("ORDEM_CRONOLOGICA_CAMPO_ORDENACAO", "ID INT IDENTITY(1,1), ID_ORDEM_CRONOLOGICA INT, CD_CAMPO INT, ORDEM SMALLINT")
            Dim servico As New OrdemCronologicaServico()
            Dim ordem = servico.Adicionar(New OrdemCronologicaViewModel With {.IdFundamentoLegal = 1, .CodigoUnidadeGestora = 1, .Descricao = "Fornecimento de bens",
                .ListaCampoCriterio = New List(Of OrdemCronologicaCampoCriterioViewModel) From {New OrdemCronologicaCampoCriterioViewModel With {.CodigoCampo = enuCamposDoFiltro.TipoDocumento, .Conteudo = "12", .Descricao = "Nota fiscal"}},
                .ListaCampoOrdenacao = New List(Of OrdemCronologicaCampoOrdenacaoViewModel) From {New OrdemCronologicaCampoOrdenacaoViewModel With {.CodigoCampo = enuCamposDoFiltro.DTA_APAGVENC_ORDCPAGT_OPBCA, .Ordem = 1}}}, _banco, _banco)
            ' A newly added order is not returned by the published lookup. Setting STATUS to 2
            ' directly in the table makes the same lookup return it, along with its criterion and
            ' sort field.
            Assert.Null(servico.ObterPublicadaPorCodigo("(1)", ordem.Codigo, _banco))
            _banco.Execute("UPDATE ORDEM_CRONOLOGICA SET STATUS = 2")
            Dim publicada = servico.ObterPublicadaPorCodigo("(1)", ordem.Codigo, _banco)
            Assert.Equal("Fornecimento de bens", publicada.Descricao)
            Assert.Equal("12", publicada.ListaCampoCriterio.Single().Conteudo)
            Assert.Equal(enuCamposDoFiltro.enuCamposDoFiltro_DataVencimento, publicada.ListaCampoOrdenacao.Single().CodigoCampo)
        End Sub

        ''' <summary>A day of a product's reconciliation blocked: reconciling on that day is refused, on
        ''' the next it is allowed.</summary>
        <Fact>
        Public Sub DiaDeConciliacaoBloqueado()
            Cria("CONCILIACAO_BANCARIA_BLOQUEIO", "DATA_BLOQUEIO DATETIME, DIA_BLOQUEIO SMALLINT, MES_BLOQUEIO SMALLINT, ID_PRODUTO_FINANCEIRO INT")
            Dim servico As New ConciliacaoBancariaBloqueioServico()
            Assert.True(servico.Adicionar(#3/15/2024#, 15, 3, 9, _banco))
            ' The block covers day 15, month 3 and product 9. Reconciliation is refused only when
            ' both the date and the product match: the next day and product 10 are allowed.
            Assert.False(servico.ValidarDataBloqueio(#3/15/2024#, 9, #12/31/2024#, _banco))
            Assert.True(servico.ValidarDataBloqueio(#3/16/2024#, 9, #12/31/2024#, _banco))
            Assert.True(servico.ValidarDataBloqueio(#3/15/2024#, 10, #12/31/2024#, _banco))
        End Sub

        ''' <summary>The justification of a chronological-order break saved with the payment and read
        ''' back by it; one with no text is refused.</summary>
        <Fact>
        Public Sub JustificativaDeQuebraGravadaELida()
            Cria("ORDEM_CRONOLOGICA_JUSTIFICATIVA", "ID INT IDENTITY(1,1), CD_UNIDADE_GESTORA SMALLINT, NR_SEQUENCIA_PAGAMENTO INT, DS_JUSTIFICATIVA VARCHAR(1000), NR_ANO_PROCESSO_ADMINISTRATIVO SMALLINT, NR_PROCESSO_ADMINISTRATIVO VARCHAR(20), CD_USUARIO SMALLINT, DT_CRIACAO DATETIME, DT_ALTERACAO DATETIME NULL, ID_ORDEM_CRONOLOGICA INT")
            Dim servico As New OrdemCronologicaJustificativaServico(False)
            Dim justificativa As New OrdemCronologicaJustificativaViewModel With {.CodigoUnidadeGestora = 1, .NumeroSequenciaPagamento = 77, .DescricaoJustificativa = "Serviço essencial de saúde",
                                                                                  .CodigoUsuarioJustificativa = 4, .DataCriacaoJustificativa = #3/1/2024 10:00:00 AM#, .NumeroProcessoAdministrativo = "", .Id_OrdemCronologicaPagamento = 3}
            ' Validar returns a Boolean and keeps its messages on the service, read through
            ' ObterMensagens, instead of throwing. An empty process number with the year left
            ' unset is accepted.
            Assert.True(servico.Validar(justificativa))
            Assert.True(servico.Adicionar(justificativa, _banco))
            Dim lida = servico.ObterPorNumeroSequenciaPagamento(1, 77, _banco)
            Assert.Equal("Serviço essencial de saúde", lida.DescricaoJustificativa)
            Assert.Equal(3, lida.Id_OrdemCronologicaPagamento)

            justificativa.DescricaoJustificativa = ""
            Assert.False(servico.Validar(justificativa))
            Assert.Contains("A 'Descrição' da Justificativa deve ser informada.", servico.ObterMensagens())
        End Sub

        ''' <summary>The filter field that the report filter takes from the factory writes its SQL
        ''' condition: one value an equality, a second one a list.</summary>
        <Fact>
        Public Sub FiltroDoTipoDeDocumentoMontaACondicao()
            Dim campo = CampoFiltroFactory.Obter(enuCamposDoFiltro.TipoDocumento, Nothing, Nothing, Nothing)
            ' MontarCondicaoSQL writes into this container, which must already have the idCampo
            ' and dsSQL fields defined.
            Dim sql As New clsContainer
            sql.AddField("idCampo", enuContainerDataType.Long)
            sql.AddField("dsSQL", enuContainerDataType.String)
            ' The value "0012" becomes the number 12, with its leading zeros dropped, and the
            ' condition is an equality prefixed with AND on the OP alias.
            campo.MontarCondicaoSQL(TipoConsultaFiltro.Consulta, "OP", "0012", sql)
            Assert.Equal(" AND OP.idTipoDocumento = 12", sql.FieldByName("dsSQL").AsString)
            ' A second value for the same field rewrites the existing condition as an IN list
            ' holding both values. MoveFirst returns to the first record before it is read, and
            ' the spacing is compared exactly.
            campo.MontarCondicaoSQL(TipoConsultaFiltro.Consulta, "OP", "15", sql)
            sql.MoveFirst()
            Assert.Equal(" AND OP.idTipoDocumento IN ( 12, 15)", sql.FieldByName("dsSQL").AsString)
        End Sub

        ''' <summary>The account type of the audit court, as the chart of accounts and the notes print it,
        ''' by the state's table.</summary>
        <Fact>
        Public Sub DescricaoDoTipoDeContaDoTCEPorEstado()
            ' The same instance gives different descriptions after the state changes, so the state
            ' is read at each call rather than when the service is built.
            Dim servico As ITipoContaTCEServico = New TipoContaTCEServico()
            Assert.Equal("9-Não Bancária", servico.ObterDescricao(9))
            ParametrosSistema.PreenchePropriedades("RJ", True, "", "", 2024, 1, "1", "1", "CP", enuTipoBaseDados.enuBaseCentralizada, False, False, 0, enuidAplicacao.enuNaoUtiliza, "", "", "", "", ControleOCP.NAO_UTILIZA, Nothing)
            Assert.Equal("2-Conta de Despesa", servico.ObterDescricao(2))
            ' A code absent from the state's table gives an empty string.
            Assert.Equal("", servico.ObterDescricao(5))
        End Sub

    End Class

End Namespace
