' Declares one disposable query that returns a clsContainer of receita values for a Short exercise
' year.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary

Public Interface IRelRelacionamentoDeParaReceitaDao
    Inherits IDisposable

#Region "métodos"


    Function ObterValoresReceita(ByVal parExercicio As Short, ByVal parDataBaseMovto As DAODatabase) As clsContainer
#End Region


End Interface
