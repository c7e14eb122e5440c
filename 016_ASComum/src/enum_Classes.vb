''' <summary>
''' Banco_cp is 1 and the rest follow up to Banco_ODBC at 6. No member has 0.
''' </summary>
Public Enum enuBancoSuprimentos
    Banco_cp = 1
    Banco_Mvto
    Banco_PA
    Banco_CM
    Banco_PP
    Banco_ODBC
End Enum

''' <summary>
''' Define o tipo de Retorno de uma cosulta
''' </summary>
Public Enum enuTipoRetornoConsulta
    ''' <summary>
    ''' NaoExiste is 0, so an unset result reads as not found.
    ''' </summary>
    NaoExiste = 0      'Não Existe
    ExisteUM = 1       'Existe Um
    ExisteMais = 2     'Existe Muitos
    ' The names LC's callers use for the same three answers.
    NaoLocalizado = NaoExiste
    Existe = ExisteUM : LocalizadoUnico = ExisteUM : achou = ExisteUM
    LocalizadoVariosRegistros = ExisteMais : achou_nvariasocorrencias = ExisteMais
    Nao = NaoExiste
    Sim = ExisteUM
    ' The e-Sfinge web service's name for a lookup that found nothing.
    SemValores = NaoExiste
End Enum

Public Enum enuOcorrenciaINSCON As Integer
    DespesaHomologada = 1
    InclusaoDespesaNaoPrevistaEdital = 2
    DespesaViradaAnual = 3
    ItemHomologado = 4
    InclusaoItemNaoPrevistaEdital = 5
    RateioHomologado = 6
    InclusaoRateioNaoPrevistaEdital = 7
    RateioViradaAnual = 8
    RateioItemPorValorSaldoDivergente = 9
    OrgaoHomologado = 10
    OrgaoViradaAnual = 11
    InclusaoOrgao = 12
    ReservaRecursoFaseProcesso = 13
    EstornoReservaRecursoFaseProcesso = 14
    ReservaRecursoFaseInstrumentoContratual = 15
    ReservaRecursoRequisicaoRegistroPreco = 16
    ReservaRecursoPedidoEmpenhoComplementar = 17
    EstornoReservaRecursoFaseInstrumentoContratual = 18
    ''' <summary>
    ''' This is set explicitly to 20, so no member takes 19.
    ''' </summary>
    RateioItemAdicionado = 20
    ' The names the contract's commitment records give its occurrences: those of the contract's year
    ' as homologated, those of another year as the annual turn.
    Item = ItemHomologado
    Reserva = ReservaRecursoFaseInstrumentoContratual
    Orgao = OrgaoHomologado
    OrgaoEmendaImpositiva = OrgaoViradaAnual
    Despesa = DespesaHomologada
    DespesaAnoAnterior = DespesaViradaAnual
    RateioItemDespesa = RateioHomologado
    RateioItemDespesaAnoAnterior = RateioViradaAnual

End Enum

Public Enum enuTipoOcorrenciaINSCON
    Despesa = 1
    Item = 2
    Rateio = 3
    Orgao = 4
    Reserva = 5
    EstornoReserva = 6
End Enum
