' Disposable contract to add, fetch and remove FM.Dominio.MovimentoAnteriorConciliacaoBancaria
' records; fetch and remove identify a record by unit code plus sequence number, against the
' database passed in.
Imports VBLibrary
Public Interface IMovimentoAnteriorConciliacaoBancariaDao
    Inherits IDisposable
    Function Adicionar(parControleConciliacaoBancaria As GARMETIX.Financeira.FM.Dominio.MovimentoAnteriorConciliacaoBancaria, parDatabasePPA As DAODatabase) As Boolean
    Function Obter(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parDataBaseMovto As DAODatabase) As GARMETIX.Financeira.FM.Dominio.MovimentoAnteriorConciliacaoBancaria
    Function Remover(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parDataBaseMovto As DAODatabase) As Boolean

End Interface
