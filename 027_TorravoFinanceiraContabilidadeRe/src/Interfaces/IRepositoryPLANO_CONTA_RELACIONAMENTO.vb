' Declares one query contract that returns PLANO_CONTA_RELACIONAMENTO records as a sequence.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositoryPLANO_CONTA_RELACIONAMENTO

        ''' <summary>
        ''' The date argument drives the selection; implementations define the rule.
        ''' </summary>
        Function ObterRegistrosPorVigenciaDoEmentario(parDataGeracao As Date) As IEnumerable(Of PLANO_CONTA_RELACIONAMENTO)

    End Interface
End Namespace
