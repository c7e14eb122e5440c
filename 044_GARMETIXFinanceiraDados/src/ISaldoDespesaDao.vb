' A disposable add, update and existence test for SaldoDespesa, so callers can pick Adicionar or
' Atualizar after calling Existe.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ISaldoDespesaDAO
	Inherits IDisposable

	Function Adicionar(ByVal parSaldoDespesa As SaldoDespesa, ByVal parDataBaseMovto As DAODatabase) As Boolean
	Function Atualizar(ByVal parSaldoDespesa As SaldoDespesa, ByVal parDataBaseMovto As DAODatabase) As Boolean
	Function Existe(ByVal parSaldoDespesa As SaldoDespesa, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
