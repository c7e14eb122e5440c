' Read-only contract for the financial availability panel. Both queries take the same filter DTO
' and movement database and return panel rows; the second is named for the cash (Caixa) view.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IPainelDisponibilidadeFinanceiraDao
    Inherits IDisposable


#Region "Métodos"

    Function ObterConsultaPainelDisponibilidade(ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraDTO, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceira)
    Function ObterConsultaCaixaPainelDisponibilidade(ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraDTO, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceira)
#End Region

End Interface
