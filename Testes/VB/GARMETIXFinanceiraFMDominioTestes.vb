' Checks the field rules of the FM domain entities. Each test pairs an accepted instance with one
' that breaks a single rule, expecting EhValido to return False and Erros to equal the exact
' message. The theories also compare Erros when the expected text is empty, so a valid entity must
' leave Erros as an empty string. Several cases sit one character or one day past a limit, so
' these tests pin the limits themselves.
Imports GARMETIX.Financeira.FM.Dominio
Imports Xunit

Namespace Testes.FinanceiraFMDominio

    Public Class FinanceiraFMDominioTestes

        <Fact>
        Public Sub ContaBancaria_TipoConta_e_Cheque_ForaDosLimites_Recusa()
            ' Twelve characters is the longest account number accepted; thirteen is refused.
            Assert.True(New ContaBancaria With {.IdBanco = 1, .IdAgencia = 2, .ContaCorrente = "123456789012"}.EhValido())
            Dim conta As New ContaBancaria With {.IdBanco = 1, .IdAgencia = 2, .ContaCorrente = "1234567890123"}
            Assert.False(conta.EhValido())
            Assert.Equal("A 'Conta Corrente' precisa ter entre 1 e 12 caracteres.", conta.Erros)

            Assert.True(New TipoContaBancaria With {.Uf = "SP", .cdCodigoTCE = 1, .dsCodigoTCE = "Movimento", .dtVigenciaTCE = #1/1/2024#}.EhValido())
            ' A three-character UF is refused, since the UF must be exactly two characters.
            Dim tipo As New TipoContaBancaria With {.Uf = "SPX", .cdCodigoTCE = 1, .dsCodigoTCE = "Movimento", .dtVigenciaTCE = #1/1/2024#}
            Assert.False(tipo.EhValido())
            Assert.Equal("A 'UF' é formada por 2 caracteres.", tipo.Erros)

            ' New String builds descriptions of exactly 40 and 41 characters: 40 passes and 41 is
            ' refused.
            Assert.True(New Cheque With {.cdFormularioCheque = 1, .dsFormularioCheque = New String("x"c, 40)}.EhValido())
            Dim cheque As New Cheque With {.cdFormularioCheque = 1, .dsFormularioCheque = New String("x"c, 41)}
            Assert.False(cheque.EhValido())
            Assert.Equal("A 'Descrição' precisa ter entre 1 e 40 caracteres.", cheque.Erros)
        End Sub

        ''' <summary>
        ''' Zero days means today and passes, while one day ahead is refused. Type 99 is reported
        ''' with the message for a type not informed.
        ''' </summary>
        <Theory>
        <InlineData(0, TipoProdutoFinanceiro.ContaMovimento, "")>
        <InlineData(1, TipoProdutoFinanceiro.ContaMovimento, "A 'Data de Abertura' deve ser igual ou menor a data de hoje.")>
        <InlineData(0, 99, "O 'Tipo' deve ser informado.")>
        Public Sub ProdutoFinanceiro_AberturaFuturaOuTipoInexistente_Recusa(diasAbertura As Integer, tipo As TipoProdutoFinanceiro, mensagem As String)
            Dim produto As New ProdutoFinanceiro With {.Codigo = 1, .Descricao = "Conta Movimento BB", .Tipo = tipo, .DataAbertura = Date.Today.AddDays(diasAbertura)}

            ' Erros is compared exactly even in the passing row, where it must be empty.
            Assert.Equal(mensagem = "", produto.EhValido())
            Assert.Equal(mensagem, produto.Erros)
        End Sub

        <Fact>
        Public Sub ExtratoBancario_FinalAntesDoInicial_e_MovimentacaoSemTipo_Recusa()
            ' Equal initial and final dates are accepted. CodigoUnidadeGestora is set to 0 here
            ' and left at its default in the refused case, so 0 is accepted.
            Dim extrato As New ExtratoBancario With {.DataInicial = #3/1/2024#, .DataFinal = #3/1/2024#, .DataImportacao = #3/2/2024#,
                                                     .CodigoUsuario = 5, .IdProdutoFinanceiro = 3, .CodigoContaContabil = 11110, .CodigoUnidadeGestora = 0}
            Assert.True(extrato.EhValido())
            Dim invertido As New ExtratoBancario With {.DataInicial = #3/2/2024#, .DataFinal = #3/1/2024#, .DataImportacao = #3/2/2024#,
                                                       .CodigoUsuario = 5, .IdProdutoFinanceiro = 3, .CodigoContaContabil = 11110}
            Assert.False(invertido.EhValido())
            Assert.Equal("'Data Final' menor que 'Data Inicial'.", invertido.Erros)

            Assert.True(New MovimentacaoExtratoBancario With {.Descricao = "TED recebida", .Tipo = "C"c, .DataMovimentacao = #3/1/2024#, .IdExtratoBancario = 1}.EhValido())
            ' Tipo left at its default Char value is reported as not filled in.
            Dim semTipo As New MovimentacaoExtratoBancario With {.Descricao = "TED recebida", .DataMovimentacao = #3/1/2024#, .IdExtratoBancario = 1}
            Assert.False(semTipo.EhValido())
            Assert.Equal("'Tipo' não preenchido.", semTipo.Erros)
        End Sub

        <Fact>
        Public Sub Conciliacao_Bloqueio_Vinculo_e_Painel_ForaDosLimites_Recusa()
            ' Day 31 and month 12 pass even though DataBloqueio falls in another month, so day and
            ' month are not checked against that date. Month 13 is refused.
            Assert.True(New ConciliacaoBancariaBloqueio With {.DataBloqueio = #3/31/2024#, .DiaBloqueio = 31, .MesBloqueio = 12, .CodigoProdutoFinanceiro = 1}.EhValido())
            Dim bloqueio As New ConciliacaoBancariaBloqueio With {.DataBloqueio = #3/31/2024#, .DiaBloqueio = 31, .MesBloqueio = 13, .CodigoProdutoFinanceiro = 1}
            Assert.False(bloqueio.EhValido())
            Assert.Equal("'Mês' de Bloqueio inválido.", bloqueio.Erros)

            Assert.True(New ConciliacaoExtratoBancario With {.DataVinculacao = #3/1/2024#, .CodigoUsuario = 5, .NumeroLancamento = 10, .IdMovimentacaoExtrato = 2}.EhValido())
            ' A negative user code is refused.
            Dim vinculo As New ConciliacaoExtratoBancario With {.DataVinculacao = #3/1/2024#, .CodigoUsuario = -5, .NumeroLancamento = 10, .IdMovimentacaoExtrato = 2}
            Assert.False(vinculo.EhValido())
            Assert.Equal("'Usuário' inválido.", vinculo.Erros)

            Assert.True(New PainelDisponibilidadeFinanceira With {.DataMovimento = #3/1/2024#, .CodigoProdutoFinanceiro = 1, .ContaContabil = 11110, .CodigoBanco = 1}.EhValido())
            ' A missing CodigoBanco fails two rules, and both messages appear in this order,
            ' separated by Environment.NewLine.
            Dim painel As New PainelDisponibilidadeFinanceira With {.DataMovimento = #3/1/2024#, .CodigoProdutoFinanceiro = 1, .ContaContabil = 11110}
            Assert.False(painel.EhValido())
            Assert.Equal("'Codigo Banco' não informada." & Environment.NewLine & "'Codigo Banco' inválido.", painel.Erros)
        End Sub

        <Fact>
        Public Sub OrdemCronologica_e_SeusCampos_SemDadosObrigatorios_Recusa()
            Dim ordem As New OrdemCronologica With {.IdFundamentoLegal = 1, .CodigoUsuarioCriacao = 2, .DataCriacao = #3/1/2024#,
                                                    .Status = StatusOrdemCronologica.EmElaboracao, .Codigo = 1, .Descricao = "Fornecimento de bens", .Ordem = 1}
            Assert.True(ordem.EhValido())
            ' Status left at its default is refused as not informed.
            Dim semStatus As New OrdemCronologica With {.IdFundamentoLegal = 1, .CodigoUsuarioCriacao = 2, .DataCriacao = #3/1/2024#,
                                                        .Codigo = 1, .Descricao = "Fornecimento de bens", .Ordem = 1}
            Assert.False(semStatus.EhValido())
            Assert.Equal("O 'Status' deve ser informado.", semStatus.Erros)

            Assert.True(New OrdemCronologicaCampoCriterio With {.IdOrdemCronologica = 1, .CodigoCampo = 2, .Conteudo = "3.3.90.30", .Descricao = "Material de consumo"}.EhValido())
            ' Content made only of spaces counts as not informed.
            Dim criterio As New OrdemCronologicaCampoCriterio With {.IdOrdemCronologica = 1, .CodigoCampo = 2, .Conteudo = "   ", .Descricao = "Material de consumo"}
            Assert.False(criterio.EhValido())
            Assert.Equal("O 'Conteúdo' deve ser informado.", criterio.Erros)

            Assert.True(New OrdemCronologicaCampoOrdenacao With {.IdOrdemCronologica = 1, .CodigoCampo = 2, .Ordem = 1}.EhValido())
            ' Ordem left at zero is refused.
            Dim ordenacao As New OrdemCronologicaCampoOrdenacao With {.IdOrdemCronologica = 1, .CodigoCampo = 2}
            Assert.False(ordenacao.EhValido())
            Assert.Equal("A 'Ordem' deve ser informada.", ordenacao.Erros)
        End Sub

        ''' <summary>
        ''' The process year and number must be given together. Both absent or both present pass;
        ''' with only one, the message names the missing one.
        ''' </summary>
        <Theory>
        <InlineData(0S, "", "")>
        <InlineData(2024S, "15", "")>
        <InlineData(2024S, "", "O 'Número do processo administrativo' deve ser informado.")>
        <InlineData(0S, "15", "O 'Ano do processo administrativo' deve ser informado.")>
        Public Sub OrdemCronologicaJustificativa_AnoENumeroDoProcessoJuntos(ano As Short, numero As String, mensagem As String)
            Dim justificativa As New OrdemCronologicaJustificativa With {.NumeroSequenciaPagamento = 7, .DescricaoJustificativa = "Pagamento urgente de energia",
                                                                         .AnoProcessoAdministrativo = ano, .NumeroProcessoAdministrativo = numero}

            Assert.Equal(mensagem = "", justificativa.EhValido())
            Assert.Equal(mensagem, justificativa.Erros)
        End Sub

        ''' <summary>
        ''' Date.MinValue stands for no unblocking date. An open block passes with no unblocking
        ''' user and is refused with one, while a finalized block also requires the unblocking date.
        ''' </summary>
        <Theory>
        <InlineData(StatusBloqueioPagamento.EmAberto, 0S, False, "")>
        <InlineData(StatusBloqueioPagamento.Finalizado, 3S, True, "")>
        <InlineData(StatusBloqueioPagamento.EmAberto, 3S, False, "O 'Usuário do Desbloqueio' não deve ser informado para o 'Status' em aberto.")>
        <InlineData(StatusBloqueioPagamento.Finalizado, 3S, False, "A 'Data de Desbloqueio' deve ser informada.")>
        Public Sub BloqueioPagamentoEmpenho_DesbloqueioConformeStatus(status As StatusBloqueioPagamento, usuarioDesbloqueio As Short, comDataDesbloqueio As Boolean, mensagem As String)
            Dim bloqueio As New BloqueioPagamentoEmpenho With {.AnoEmissao = 2024, .NumeroEmpenho = "000123", .NumeroSequenciaLiquidacao = 1, .Status = status,
                                                               .DescricaoBloqueio = "Aguardando certidão", .DescricaoDesbloqueio = "Certidão entregue",
                                                               .CodigoUsuarioBloqueio = 2, .CodigoUsuarioDesbloqueio = usuarioDesbloqueio, .DataBloqueio = #3/1/2024#,
                                                               .DataDesbloqueio = If(comDataDesbloqueio, #3/5/2024#, Date.MinValue)}

            Assert.Equal(mensagem = "", bloqueio.EhValido())
            Assert.Equal(mensagem, bloqueio.Erros)
        End Sub

    End Class

End Namespace
