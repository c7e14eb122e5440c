''' <summary>
''' Keys 1000 to 1004 stay clear of field codes such as 275 below, so new keys must avoid both.
''' </summary>
Public Enum ChaveLinhaAnexo03_RREO

    ReceitaCorrenteLiquida = 1000

    TransferenciasObrigatoriasEmendasIndividuais = 1001

    ReceitaCorrenteLiquidaAjustadaLimitesEndividamento = 1002

    TransferenciasObrigatoriasEmendasBancada = 1003

    ReceitaCorrenteLiquidaAjustadaLimitesDespesaPessoal = 1004

    'Nome do campo: A105_RendimentosAplicacoesRecursosPrevidenciarios - TBRREO_A in TBRREO_CAMPO - CDREDUCEDOCAMPO: 275 - PLO Item 5)
    RendimentosAplicacoesRecursosPrevidenciarios = 275

    ' Other names callers give these members
    Receita_CorrenteLiquida = ReceitaCorrenteLiquida
End Enum
