Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Constantes do módulo financeiro (FM).
''' </summary>
Public Module Constantes

    ''' <summary>
    ''' Histórico do sistema dos movimentos de saldo inicial do exercício (implantação de saldo).
    ''' </summary>
    Public Const CodHistoricoSaldoInicialExercicio As enumHistoricoPadrao = enumHistoricoPadrao.enuHistoricoPadrao_ImplantacaoSaldo

End Module
