' Checks the validation rules of the legal-basis domain entities directly, without a database.
' Each test builds an entity or validator, calls EhValido or a validation method, and compares
' both the Boolean result and the Erros text with the expected message; an empty expected message
' means the object must be valid. The Fundamento factory fixes every FundamentoLegal argument
' except type, ementa, credit type, publication date and the other-units flag, so each case
' changes only the field its rule inspects. The final test covers the standard-history lookups
' chosen by accounting event and by credit type.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports Xunit

Namespace Testes.FinanceiraPLDominio

    Public Class FinanceiraPLDominioTestes

        Private Shared Function Fundamento(tipo As TipoFundamentoLegalEnum, ementa As Ementa, tipoCredito As Short, dtPublicacao As Date?,
                                           Optional utilizaEmOutrasUG As Boolean = False) As FundamentoLegal
            Return New FundamentoLegal(1, tipo, "12/2024", ementa, "Abre crédito suplementar", 100, "", tipoCredito, 0, 1000D, 1000D, 3,
                                       #3/1/2024#, dtPublicacao, #3/2/2024#, False, utilizaEmOutrasUG, Nothing, Nothing, Nothing, New DateTime(), 0, "")
        End Function

        <Fact>
        Public Sub Ementa_SemInicioDeVigencia_Recusa()
            ' The same ementa with both dates set is valid, so in the next case the missing start
            ' date is the only change.
            Assert.True(New Ementa(11, "Suplementação por superávit", #1/1/2024#, #12/31/2024#, "ES") With {.Id = 1}.EhValido())

            ' The start date is passed as Nothing, and the rule must reject this with its
            ' start-of-validity message.
            Dim semInicio As New Ementa(11, "Suplementação por superávit", Nothing, #12/31/2024#, "ES") With {.Id = 1}
            Assert.False(semInicio.EhValido())
            Assert.Equal("A data de início da vigência deve ser informada.", semInicio.Erros)
        End Sub

        ''' <summary>
        ''' Each row pairs a state code with an ementa code and a credit operation. In BA, code 20
        ''' with a special credit passes, while code 67 with an extraordinary credit is refused. In
        ''' PR, code 15 is answered with the allowed range of 7 to 12 rather than an operation
        ''' message.
        ''' </summary>
        <Theory>
        <InlineData("BA", 20, TipoCreditoEnum.Especial, "")>
        <InlineData("BA", 67, TipoCreditoEnum.Extraordinario, "Esta Operação não é permitida para esta Ementa.")>
        <InlineData("SC", 99, TipoCreditoEnum.Especial, "Esta Operação não é permitida para esta Ementa.")>
        <InlineData("PR", 15, TipoCreditoEnum.Especial, "Fundamento legal deve possuir código de ementa 7 a 12. ")>
        Public Sub ValidacaoEmenta_ValidaOperacaoEmenta_PelaRegraDaUF(uf As String, cdEmenta As Integer, operacao As TipoCreditoEnum, mensagem As String)
            Dim retorno As String = ""

            ' retorno is filled by reference. The Boolean result must be True exactly when retorno
            ' stays empty.
            Assert.Equal(mensagem = "", New ValidacaoEmenta().ValidaOperacaoEmenta(cdEmenta, uf, False, operacao, retorno))
            Assert.Equal(mensagem, retorno)
        End Sub

        ''' <summary>
        ''' A plain decree needs an ementa, a credit type and a publication date, and each missing
        ''' one on its own produces its own message. The budget-decree row lacks all three and is
        ''' still valid, so these requirements depend on the type.
        ''' </summary>
        <Theory>
        <InlineData(TipoFundamentoLegalEnum.Decreto, True, 1S, True, "")>
        <InlineData(TipoFundamentoLegalEnum.DecretoOrçamentario, False, 0S, False, "")>
        <InlineData(TipoFundamentoLegalEnum.Decreto, False, 1S, True, "A ementa deve ser informada.")>
        <InlineData(TipoFundamentoLegalEnum.Decreto, True, 0S, True, "O tipo de crédito deve ser informado.")>
        <InlineData(TipoFundamentoLegalEnum.Decreto, True, 1S, False, "A data de publicação deve ser informada.")>
        Public Sub FundamentoLegal_ExigenciasConformeOTipo(tipo As TipoFundamentoLegalEnum, comEmenta As Boolean, tipoCredito As Short, publicado As Boolean, mensagem As String)
            Dim ementa = If(comEmenta, New Ementa(11, "Suplementação", #1/1/2024#, #12/31/2024#, "ES"), Nothing)
            ' CType(Nothing, Date?) types the If expression as a nullable date. An unpublished
            ' case therefore passes a null publication date instead of the default Date value.
            Dim fundamento = FinanceiraPLDominioTestes.Fundamento(tipo, ementa, tipoCredito, If(publicado, #3/2/2024#, CType(Nothing, Date?)))

            Assert.Equal(mensagem = "", fundamento.EhValido())
            Assert.Equal(mensagem, fundamento.Erros)
        End Sub

        <Fact>
        Public Sub FundamentoLegal_ParaOutrasUGsSemLista_e_ScOrcamentoSemFundamento_Recusa()
            ' The flag for use in other units is True, but no list of units is set.
            Dim semLista = Fundamento(TipoFundamentoLegalEnum.Decreto, New Ementa(11, "Suplementação", #1/1/2024#, #12/31/2024#, "ES"), 1, #3/2/2024#, True)
            Assert.False(semLista.EhValido())
            Dim mensagem = "Você deve informar a(s) Unidade(s) Gestora(s)."
            ' The same message comes back twice, joined by a newline, for the single missing unit
            ' list.
            Assert.Equal(mensagem & Environment.NewLine & mensagem, semLista.Erros)

            ' Setting IdFundamentoLegal is enough for validity. A new instance left at its
            ' defaults fails on that field alone.
            Assert.True(New ScOrcamentoTce With {.IdFundamentoLegal = 7}.EhValido())
            Dim orcamento As New ScOrcamentoTce
            Assert.False(orcamento.EhValido())
            Assert.Equal("O id do fundamento legal deve ser informado.", orcamento.Erros)
        End Sub

        <Fact>
        Public Sub TextoJuridico_Arquivo_e_Publicidade_SemDadosObrigatorios_Recusa()
            Assert.True(New TextoJuridico With {.IdFundamentoLegal = 7, .Tipo = TipoTextoJuridicoEnum.Lei, .Natureza = NaturezaTextoJuridicoEnum.LOA,
                                                .ControleInterno = "CI-1", .IndicadorTextoOriginal = "S"}.EhValido())
            ' This matches the valid text above except that Natureza is left unset.
            Dim texto As New TextoJuridico With {.IdFundamentoLegal = 7, .Tipo = TipoTextoJuridicoEnum.Lei, .ControleInterno = "CI-1", .IndicadorTextoOriginal = "S"}
            Assert.False(texto.EhValido())
            Assert.Equal("A Natureza deve ser informada.", texto.Erros)

            Assert.True(New TextoJuridicoArquivo With {.idTextoJuridico = 1, .Nome = "lei.pdf", .Natureza = NaturezaTextoJuridicoArquivoEnum.LeiAutorizativa, .idArquivoAnexado = 2}.EhValido())
            ' The name has 101 characters, one more than the 100 allowed by the message.
            Dim arquivo As New TextoJuridicoArquivo With {.idTextoJuridico = 1, .Nome = New String("a"c, 101), .Natureza = NaturezaTextoJuridicoArquivoEnum.LeiAutorizativa, .idArquivoAnexado = 2}
            Assert.False(arquivo.EhValido())
            Assert.Equal("O 'Nome do Arquivo' precisa ter entre 1 e 100 caracteres.", arquivo.Erros)

            Assert.True(New TextoJuridicoPublicidade With {.idTextoJuridico = 1, .NumeroSequencial = 1, .DataPublicacao = #3/2/2024#,
                                                           .TipoMeioComunicacao = TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Internet, .NomeVeiculoComunicacao = "Portal"}.EhValido())
            ' DataPublicacao is omitted, and every other field matches the valid instance above.
            Dim publicidade As New TextoJuridicoPublicidade With {.idTextoJuridico = 1, .NumeroSequencial = 1,
                                                                  .TipoMeioComunicacao = TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Internet, .NomeVeiculoComunicacao = "Portal"}
            Assert.False(publicidade.EhValido())
            Assert.Equal("A data de publicação é obrigatória.", publicidade.Erros)
        End Sub

        <Fact>
        Public Sub NaturezaReceita_e_Restricao_ForaDasRegras_Recusa()
            Assert.True(New NaturezaReceita With {.Codigo = "1.1.1.2.50.0.1", .Descricao = "IPTU"}.EhValido())
            Dim natureza As New NaturezaReceita With {.Descricao = "IPTU"}
            Assert.False(natureza.EhValido())
            Assert.Equal("O código da natureza de receita é obrigatório.", natureza.Erros)

            ' Equal start and end dates are accepted. The next case moves the start one day past
            ' the end, so only a start later than the end is refused.
            Assert.True(New NaturezaReceitaRestricaoFonteRecurso With {.CodigoFonteRecurso = 100, .DataInicio = #1/1/2024#, .DataFim = #1/1/2024#}.EhValido())
            Dim restricao As New NaturezaReceitaRestricaoFonteRecurso With {.CodigoFonteRecurso = 100, .DataInicio = #1/2/2024#, .DataFim = #1/1/2024#}
            Assert.False(restricao.EhValido())
            Assert.Equal("A data de início precisa ser menor que a data fim", restricao.Erros)
        End Sub

        <Fact>
        Public Sub ValidacaoHistoricoPadrao_EscolheOHistoricoPeloFatoEPeloCredito()
            Dim historicos As New ValidacaoHistoricoPadrao

            ' The optional Boolean arguments change which history is returned for the same
            ' accounting event.
            Assert.Equal(enumHistoricoPadrao.ESTORNO_PAGAMENTO_ORDINARIO_NAO_PROCESSADO_441A460, historicos.ObterHistoricoPadraoPorFatoContabil(enumEngrenagem.Pagamento_Estimativa, True))
            Assert.Equal(enumHistoricoPadrao.REDUCAO_REESTIMATICA_810_900, historicos.ObterHistoricoPadraoPorFatoContabil(enumEngrenagem.Reestimativa_Aumento, False, True))
            ' For the surplus credit type, a first argument of 0 yields 403, while 150 comes back
            ' unchanged as 150. A nonzero first argument therefore takes precedence over the
            ' type's default.
            Assert.Equal(403S, historicos.ObterHistoricoPadraoPorTipoCredito(0, TipoCreditoEnum.Suplementacao_por_Superavit))
            Assert.Equal(150S, historicos.ObterHistoricoPadraoPorTipoCredito(150, TipoCreditoEnum.Suplementacao_por_Superavit))
            ' For reestimation, 600 with True maps to 765.
            Assert.Equal(765, historicos.ObterHistoricoSistemaReestimativa(600, True))
        End Sub

    End Class

End Namespace
