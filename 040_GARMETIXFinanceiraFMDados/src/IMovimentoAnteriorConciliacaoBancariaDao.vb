' Data-access contract for prior-movement reconciliation records; Obter and Remover share the unit
' and sequence-number key. Adicionar's parameter name suggests a control entry but it is typed
' MovimentoAnteriorConciliacaoBancaria.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IMovimentoAnteriorConciliacaoBancariaDao
    Inherits IDisposable

#Region "Métodos"

    Function Adicionar(ByVal parControleConciliacaoBancaria As MovimentoAnteriorConciliacaoBancaria, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function Obter(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parDataBaseMovto As DAODatabase) As MovimentoAnteriorConciliacaoBancaria

    Function Remover(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parDataBaseMovto As DAODatabase) As Boolean
#End Region

End Interface
