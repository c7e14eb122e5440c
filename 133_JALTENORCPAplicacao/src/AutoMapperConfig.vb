' Registers AutoMapper type maps for plan alterations, financial applications, bank
' reconciliations, bank accounts, accounting entries and bank balances. Each initializer adds a
' two-way map between a DTO and its view model, then a one-way map from the view model to a
' JSON-side type whose members are filled by explicit formatting rules: zero-padded codes,
' truncated texts, ISO dates and fixed-width money strings. The maps go into AutoMapper's static
' Mapper configuration, so the matching initializer has to run before any Mapper.Map call between
' those types. No initializer reads or needs anything set up by another.
Imports AutoMapper
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dados

''' <summary>
''' Holds only Shared initializers and no state of its own; everything they set up lives in
''' AutoMapper's global Mapper configuration.
''' </summary>
Public Class AutoMapperConfig

    ''' <summary>
    ''' Builds the maps for action alterations; the DTO and view model maps carry no member rules,
    ''' so they fill only members AutoMapper can match by name.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAlteracaoAcaoPPA()
        AutoMapper.Mapper.CreateMap(Of AlteracaoAcaoPPADTO, AlteracaoAcaoPPAViewModel)()
        AutoMapper.Mapper.CreateMap(Of AlteracaoAcaoPPAViewModel, AlteracaoAcaoPPADTO)()

        ' Codes are zero-padded to a fixed width: a CODIGO_ACAO of 42 becomes "000042", a
        ' CODIGO_PROGRAMA of 7 becomes "0007", and a value with more digits than the pattern keeps
        ' all of them. Descriptions are cut to 255 characters with Left. An empty global value
        ' becomes "", otherwise it is padded to 13 digits and ".00" is appended, so 1500 becomes
        ' "0000000001500.00".
        Mapper.CreateMap(Of AlteracaoAcaoPPAViewModel, AlteracaoAcaoPlanoPluriAnualJson)() _
        .ForMember(Function(json) json.codigoAcao, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_ACAO.ToString("000000"))) _
        .ForMember(Function(json) json.codigoPrograma, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_PROGRAMA.ToString("0000"))) _
        .ForMember(Function(json) json.descricaoAcao, Sub(map) map.MapFrom(Function(vm) Left(vm.DESCRICAO_ACAO, 255))) _
        .ForMember(Function(json) json.funcao, Sub(map) map.MapFrom(Function(vm) vm.FUNCAO)) _
        .ForMember(Function(json) json.subFuncao, Sub(map) map.MapFrom(Function(vm) vm.SUB_FUNCAO)) _
        .ForMember(Function(json) json.tipoAcao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_ACAO.ToString("00"))) _
        .ForMember(Function(json) json.tipoAtualizacao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_ATUALIZACAO.ToString("00"))) _
        .ForMember(Function(json) json.valorGlobalAcao, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_GLOBAL_ACAO), "", vm.VALOR_GLOBAL_ACAO.ToString("0000000000000") & ".00")))
    End Sub

    ''' <summary>
    ''' Builds the maps for changes to an action's physical target, following the same DTO, view
    ''' model and JSON pattern as the action map.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAlteracaoMetaFisicaAcaoPPA()
        AutoMapper.Mapper.CreateMap(Of AlteracaoMetaFisicaAcaoPPADTO, AlteracaoMetaFisicaAcaoPPAViewModel)()
        AutoMapper.Mapper.CreateMap(Of AlteracaoMetaFisicaAcaoPPAViewModel, AlteracaoMetaFisicaAcaoPPADTO)()

        ' Reuses the action rules for the code and the two-digit types, so a TIPO_ACAO of 3
        ' becomes "03". The unit description is limited to 100 characters. An empty quantity
        ' yields "" rather than "0.00", and any other quantity gets the 13-digit padding plus
        ' ".00".
        Mapper.CreateMap(Of AlteracaoMetaFisicaAcaoPPAViewModel, AlteracaoMetaFisicaAcaoPlanoPluriAnualJson)() _
        .ForMember(Function(json) json.codigoAcao, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_ACAO.ToString("000000"))) _
        .ForMember(Function(json) json.descricaoUnidadeMedida, Sub(map) map.MapFrom(Function(vm) Left(vm.DESCRICAO_UNIDADE_MEDIDA, 100))) _
        .ForMember(Function(json) json.quantidadeUnidadeMedida, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.QUANTIDADE_UNIDADE_MEDIDA), "", vm.QUANTIDADE_UNIDADE_MEDIDA.ToString("0000000000000") & ".00"))) _
        .ForMember(Function(json) json.tipoAcao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_ACAO.ToString("00"))) _
        .ForMember(Function(json) json.tipoAtualizacao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_ATUALIZACAO.ToString("00")))

    End Sub

    ''' <summary>
    ''' Builds the maps for program alterations.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAlteracaoProgramaPPA()
        AutoMapper.Mapper.CreateMap(Of AlteracaoProgramaPPADTO, AlteracaoProgramaPPAViewModel)()
        AutoMapper.Mapper.CreateMap(Of AlteracaoProgramaPPAViewModel, AlteracaoProgramaPPADTO)()

        ' The program code is padded to four digits and both the objective and program
        ' descriptions are cut to 255 characters. The financing indicators are copied unchanged.
        ' Unlike the action map, an empty global value becomes "0.00" instead of "", while 250
        ' becomes "0000000000250.00".
        Mapper.CreateMap(Of AlteracaoProgramaPPAViewModel, AlteracaoProgramaPlanoPluriAnualJson)() _
        .ForMember(Function(json) json.codigoPrograma, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_PROGRAMA.ToString("0000"))) _
        .ForMember(Function(json) json.descricaoObjetivo, Sub(map) map.MapFrom(Function(vm) Left(vm.DESCRICAO_OBJETIVO, 255))) _
        .ForMember(Function(json) json.descricaoPrograma, Sub(map) map.MapFrom(Function(vm) Left(vm.DESCRICAO_PROGRAMA, 255))) _
        .ForMember(Function(json) json.indicativoFonteFinanciamentoFiscal, Sub(map) map.MapFrom(Function(vm) vm.FONTE_FINANCIAMENTO_FISCAL)) _
        .ForMember(Function(json) json.indicativoFonteFinanciamentoSeguridadeSocial, Sub(map) map.MapFrom(Function(vm) vm.FONTE_FINANCIAMENTO_SEGURIDADE_SOCIAL)) _
        .ForMember(Function(json) json.indicativoFonteFinanciamentoSeguridadeSocial, Sub(map) map.MapFrom(Function(vm) vm.FONTE_FINANCIAMENTO_SEGURIDADE_SOCIAL)) _
        .ForMember(Function(json) json.tipoAtualizacao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_ATUALIZACAO.ToString("00"))) _
        .ForMember(Function(json) json.valorGlobalPrograma, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_GLOBAL_PROGRAMA), "0.00", vm.VALOR_GLOBAL_PROGRAMA.ToString("0000000000000") & ".00")))

    End Sub

    ''' <summary>
    ''' Builds the maps for the publication records of plan alterations.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAlteracaoPublicidadePPA()
        AutoMapper.Mapper.CreateMap(Of AlteracaoPublicidadePPADTO, AlteracaoPublicidadePPAViewModel)()
        AutoMapper.Mapper.CreateMap(Of AlteracaoPublicidadePPAViewModel, AlteracaoPublicidadePPADTO)()

        ' DateTime.MinValue is treated as "no date" and turns into "". Any other date is written
        ' as yyyy-MM-dd, so the fifth of March of a given year comes out as that year followed by
        ' "-03-05". The vehicle name is cut to 100 characters, the medium type is padded to two
        ' digits, and URL is renamed to urlPublicidade.
        Mapper.CreateMap(Of AlteracaoPublicidadePPAViewModel, AlteracaoPublicidadePlanoPluriAnualJson)() _
        .ForMember(Function(json) json.dataPublicacao, Sub(map) map.MapFrom(Function(vm) If(DateTime.MinValue = vm.DATA_PUBLICACAO, "", vm.DATA_PUBLICACAO.ToString("yyyy-MM-dd")))) _
        .ForMember(Function(json) json.nomeVeiculoComunicacao, Sub(map) map.MapFrom(Function(vm) Left(vm.NOME_VEICULO_COMUNICACAO, 100))) _
        .ForMember(Function(json) json.numeroSequencial, Sub(map) map.MapFrom(Function(vm) vm.NUMERO_SEQUENCIAL)) _
        .ForMember(Function(json) json.tipoMeioComunicacao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_MEIO_COMUNICACAO.ToString("00"))) _
        .ForMember(Function(json) json.urlPublicidade, Sub(map) map.MapFrom(Function(vm) vm.URL))

    End Sub

    ''' <summary>
    ''' Builds the maps for financial applications under the single plan.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAplicacaoFinanceira()
        AutoMapper.Mapper.CreateMap(Of AplicacaoFinanceiraPlanoUnicoDTO, AplicacaoFinanceiraPlanoUnicoViewModel)()
        AutoMapper.Mapper.CreateMap(Of AplicacaoFinanceiraPlanoUnicoViewModel, AplicacaoFinanceiraPlanoUnicoDTO)()

        ' The ledger account and its current account are copied as they are. Applied, yield and
        ' redeemed values each fall back to "0.00" when empty, otherwise they use the 13-digit
        ' padding plus ".00".
        Mapper.CreateMap(Of AplicacaoFinanceiraPlanoUnicoViewModel, AplicacaoFinanceiraPlanoUnicoDTOJson)() _
            .ForMember(Function(json) json.codigoContaContabil, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_CONTA_CONTABIL)) _
            .ForMember(Function(json) json.contaCorrenteContabil, Sub(map) map.MapFrom(Function(vm) vm.CONTA_CORRENTE_CONTABIL)) _
            .ForMember(Function(json) json.valorAplicado, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_APLICADO), "0.00", vm.VALOR_APLICADO.ToString("0000000000000") & ".00"))) _
            .ForMember(Function(json) json.valorRendimento, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_RENDIMENTO), "0.00", vm.VALOR_RENDIMENTO.ToString("0000000000000") & ".00"))) _
            .ForMember(Function(json) json.valorResgatado, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_RESGATADO), "0.00", vm.VALOR_RESGATADO.ToString("0000000000000") & ".00")))
    End Sub

    ''' <summary>
    ''' Builds the maps for bank reconciliation entries.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperConciliacaoBancaria()
        AutoMapper.Mapper.CreateMap(Of ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)()
        AutoMapper.Mapper.CreateMap(Of ConciliacaoBancariaViewModel, ConciliacaoBancariaDTO)()

        ' Both dates are formatted without a MinValue check, so an unset date comes out as
        ' "0001-01-01" rather than "". Long view model names are shortened on the JSON side, for
        ' example NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO feeds numeroSequencial. The description
        ' is cut to 255 characters and an empty operation value becomes "0.00".
        Mapper.CreateMap(Of ConciliacaoBancariaViewModel, ConciliacaoBancariaDTOJson)() _
            .ForMember(Function(json) json.codigoAgencia, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_AGENCIA_BANCARIA)) _
            .ForMember(Function(json) json.codigoBanco, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_BANCO)) _
            .ForMember(Function(json) json.codigoConta, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_CONTA_BANCARIA)) _
            .ForMember(Function(json) json.dataOperacao, Sub(map) map.MapFrom(Function(vm) vm.DATA_OPERACAO.ToString("yyyy-MM-dd"))) _
            .ForMember(Function(json) json.dataRegularizacao, Sub(map) map.MapFrom(Function(vm) vm.DATA_REGULARIZACAO.ToString("yyyy-MM-dd"))) _
            .ForMember(Function(json) json.descricaoOperacao, Sub(map) map.MapFrom(Function(vm) Left(vm.DESCRICAO_OPERACAO, 255))) _
            .ForMember(Function(json) json.numeroDocumento, Sub(map) map.MapFrom(Function(vm) vm.NUMERO_DOCUMENTO)) _
            .ForMember(Function(json) json.numeroSequencial, Sub(map) map.MapFrom(Function(vm) vm.NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO)) _
            .ForMember(Function(json) json.tipoDocumentoConciliacao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_DOCUMENTO_CONCILIACAO)) _
            .ForMember(Function(json) json.tipoOperacao, Sub(map) map.MapFrom(Function(vm) vm.TIPO_OPERACAO)) _
            .ForMember(Function(json) json.valorOperacao, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_OPERACAO), "0.00", vm.VALOR_OPERACAO.ToString("0000000000000") & ".00")))

    End Sub

    ''' <summary>
    ''' Builds the maps for bank accounts.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperContaBancaria()
        AutoMapper.Mapper.CreateMap(Of ContaBancariaDTO, ContaBancariaViewModel)()
        AutoMapper.Mapper.CreateMap(Of ContaBancariaViewModel, ContaBancariaDTO)()

        ' The account code is trimmed of surrounding spaces before it is sent, which matters when
        ' the code comes from a fixed-width field; the account name is cut to 255 characters.
        Mapper.CreateMap(Of ContaBancariaViewModel, ContaBancariaDTOJson)() _
            .ForMember(Function(json) json.codigoAgencia, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_AGENCIA_BANCARIA)) _
            .ForMember(Function(json) json.codigoBanco, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_BANCO)) _
            .ForMember(Function(json) json.codigoConta, Sub(map) map.MapFrom(Function(vm) Trim(vm.CODIGO_CONTA_BANCARIA))) _
            .ForMember(Function(json) json.nomeConta, Sub(map) map.MapFrom(Function(vm) Left(vm.NOME_CONTA, 255)))
    End Sub

    ''' <summary>
    ''' Builds the maps for accounting entries under the single plan.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperLancamentoContabil()
        AutoMapper.Mapper.CreateMap(Of LancamentoContabilPlanoUnicoDTO, LancamentoContabilPlanoUnicoViewModel)()
        AutoMapper.Mapper.CreateMap(Of LancamentoContabilPlanoUnicoViewModel, LancamentoContabilPlanoUnicoDTO)()

        ' The history is trimmed before Left cuts it to 150 characters, so leading or trailing
        ' spaces do not use up the limit. The current account is trimmed too, the entry date is
        ' written as yyyy-MM-dd, and an empty entry value becomes "0.00".
        Mapper.CreateMap(Of LancamentoContabilPlanoUnicoViewModel, LancamentoContabilPlanoUnicoDTOJson)() _
            .ForMember(Function(json) json.atributoSuperavitFinanceiro, Sub(map) map.MapFrom(Function(vm) vm.ATRIBUTO_SUPERAVIT_FINANCEIRO)) _
            .ForMember(Function(json) json.codigoContaContabil, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_CONTA_CONTABIL)) _
            .ForMember(Function(json) json.contaCorrenteContabil, Sub(map) map.MapFrom(Function(vm) Trim(vm.CONTA_CORRENTE_CONTABIL))) _
            .ForMember(Function(json) json.dataLancamento, Sub(map) map.MapFrom(Function(vm) vm.DATA_LANCAMENTO.ToString("yyyy-MM-dd"))) _
            .ForMember(Function(json) json.historicoLancamento, Sub(map) map.MapFrom(Function(vm) Left(Trim(vm.HISTORICO_LANCAMENTO), 150))) _
            .ForMember(Function(json) json.indicativoEstornoLancamento, Sub(map) map.MapFrom(Function(vm) vm.INDICATIVO_ESTORNO_LANCAMENTO)) _
            .ForMember(Function(json) json.numeroControle, Sub(map) map.MapFrom(Function(vm) vm.NUMERO_CONTROLE)) _
            .ForMember(Function(json) json.numeroSequencial, Sub(map) map.MapFrom(Function(vm) vm.NUMERO_SEQUENCIAL)) _
            .ForMember(Function(json) json.tipoLancamento, Sub(map) map.MapFrom(Function(vm) vm.TIPO_LANCAMENTO)) _
            .ForMember(Function(json) json.tipoMovimentoContabil, Sub(map) map.MapFrom(Function(vm) vm.TIPO_MOVIMENTO_CONTABIL)) _
            .ForMember(Function(json) json.valorLancamento, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_LANCAMENTO), "0.00", vm.VALOR_LANCAMENTO.ToString("0000000000000") & ".00")))

    End Sub

    ''' <summary>
    ''' Builds the maps for bank balances.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperSaldoBancario()
        AutoMapper.Mapper.CreateMap(Of SaldoBancarioDTO, SaldoBancarioViewModel)()
        AutoMapper.Mapper.CreateMap(Of SaldoBancarioViewModel, SaldoBancarioDTO)()

        ' Bank, branch and account codes are copied as they are. An empty balance becomes "0.00",
        ' and a balance of 98765 becomes "0000000098765.00".
        Mapper.CreateMap(Of SaldoBancarioViewModel, SaldoBancarioDTOJson)() _
            .ForMember(Function(json) json.codigoAgencia, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_AGENCIA_BANCARIA)) _
            .ForMember(Function(json) json.codigoBanco, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_BANCO)) _
            .ForMember(Function(json) json.codigoConta, Sub(map) map.MapFrom(Function(vm) vm.CODIGO_CONTA_BANCARIA)) _
            .ForMember(Function(json) json.valorSaldo, Sub(map) map.MapFrom(Function(vm) If(String.IsNullOrEmpty(vm.VALOR_SALDO), "0.00", vm.VALOR_SALDO.ToString("0000000000000") & ".00")))

    End Sub
End Class
