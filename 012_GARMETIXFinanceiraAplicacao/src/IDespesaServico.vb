' Expense queries against a caller-supplied database: existence of a secondary expense, lookup by
' unit and code, two dotation-type queries returning Integer, and the unfolded expenses of a given
' expense.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IDespesaServico
    Inherits IDisposable

    Function ExisteDespesaSecundaria(cdDespesaSecundaria As Integer, unidadeGestora As Short, ByVal db As DAODatabase) As Boolean
    Function ObterPorCodigo(ByVal parcdUnidadeGestora As Short, ByVal parcdDespesa As Integer, ByVal parDataBaseMovto As DAODatabase) As DespesaViewModel
    Function ObterTipoDotacao(cdDespesa As Integer, cdUnidadeGestora As Integer, ByVal db As DAODatabase) As Integer
    ''' <summary>
    ''' Takes the same Integer expense and unit codes as ObterTipoDotacao and also returns an
    ''' Integer.
    ''' </summary>
    Function ObterTipoDotacaoFromDataViewSecundaria(ByVal cdDespesa As Integer, ByVal cdUnidadeGestora As Integer, ByVal db As DAODatabase) As Integer

    Function ObterListaDespesasDesdobradas(parDespesa As DespesaViewModel, parDataBaseMovto As DAODatabase) As ICollection(Of DespesaViewModel)

End Interface
