' Mirrors the add, update and existence shape of the SaldoDespesa contract, applied to
' SaldoReceita in the given database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ISaldoReceitaDAO
	Inherits IDisposable

	Function Adicionar(ByVal parSaldoReceita As SaldoReceita, ByVal parDataBaseMovto As DAODatabase) As Boolean
	Function Atualizar(ByVal parSaldoReceita As SaldoReceita, ByVal parDataBaseMovto As DAODatabase) As Boolean
	Function Existe(ByVal parSaldoReceita As SaldoReceita, ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
