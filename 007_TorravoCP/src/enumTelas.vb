''' <summary>
''' Numbers the screens from 1 to 20, one code each with no gaps. The screens cover the account,
''' nature and current-account registers and their groups, VPA and VPD, the standard entries and
''' rules, import, export and duplication, relationship upkeep, validation, and closing entries.
''' </summary>
Public Enum enumTelas
    enuTela_CadastroPlanodeContas = 1
    enuTela_CadastroNaturezaReceita = 2
    enuTela_CadastroNaturezaDespesa = 3
    enuTela_GrupoPlanodeContas = 4
    enuTela_GrupoNaturezaReceita = 5
    enuTela_GrupoNaturezaDespesa = 6
    enuTela_CadastroContaCorrente = 7
    enuTela_ContabilizacaoporReferencia = 8
    enuTela_LancamentoContabilPadronizado = 9
    enuTela_ConjuntoLancamentosPadronizados = 10
    enuTela_RegrasContabilizacao = 11
    enuTela_CadastroVPA = 12
    enuTela_CadastroVPD = 13
    enuTela_ImportaExcel = 14
    enuTela_DuplicarCadastroNovaVigencia = 15
    enuTela_ManutencaoRelacionamentoContasContabeis = 16
    enuTela_ExportacaoInformacoes = 17
    enuTela_RegrasValidacaoConferencia = 18
    enuTela_ValidacaoConferencia = 19
    enuTela_LancamentosEncerramento = 20
End Enum
