' Declares a disposable check, against the movement database, of whether a revenue nature id
' belongs to a given plan subject group.
Imports GARMETIX.Financeira.Dominio

Public Interface IGrupoNaturezaReceitaServico
	Inherits IDisposable

	Function NaturezaPertenceGrupo(ByVal paridNaturezaReceita As Integer,
                                   ByVal parGrupo As enuCodigoGruposAssuntoPlano,
                                   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

End Interface
