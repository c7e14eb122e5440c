''' <summary>
''' Value 7 is skipped, so code must not loop over a numeric range or assume every number from 1 to
''' 19 is a member.
''' </summary>
Public Enum TipoMovimentoIntegracaoGP
    EmpenhoOrcamentario = 1
    EmpenhoPatronalOrcamentario = 2
    EmpenhoExtraOrcamentario = 3
    Descontos = 4
    ReceitasOrcamentariasRetencao = 5
    LiquidoFolha = 6
    EmpenhoPatronalExtraOrcamentario = 8
    RetencaoReceitaExtraDocumentoExtra = 9
    RetencaoReceitaOrcamentariaDocumentoExtra = 10
    EmpenhoPatronalOrcamentarioES = 11
    DescontosES = 12
    ApropriacaoDecimoTerceiro = 13
    ApropriacaoFerias = 14
    ApropriacaoObrigacaoPatronalINSS = 15
    ApropriacaoObrigacaoPatronalRPPS = 16
    ApropriacaoEncargosFGTS = 17
    ApropriacaoEncargosSuplementares1 = 18
    ApropriacaoEncargosSuplementares2 = 19
    ' Names of the DAO: the budget commitment, and the payroll deductions received as revenue,
    ' whose accounts may belong to any unit.
    Empenho = EmpenhoOrcamentario
    DeducaoRecebida = Descontos
    ' Names of the import checks, as the GP side checks the same movements: the payroll net
    ' needs no unit, the budget commitments (ordinary and employer) need their expense, the
    ' deductions their revenue account.
    FOLHA = LiquidoFolha
    PREVISAO_INICIAL = EmpenhoOrcamentario
    GPCC = EmpenhoPatronalOrcamentario
    PREVISAO = Descontos
End Enum
