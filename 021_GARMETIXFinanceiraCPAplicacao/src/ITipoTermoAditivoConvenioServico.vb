' Declares a disposable service for agreement-addendum types. ObterPorCodigo and ObterPorID return
' the same view model from different keys, and Consultar takes no key at all.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Entidade
Imports VBLibrary

Public Interface ITipoTermoAditivoConvenioServico
    Inherits IDisposable

    Function Adicionar(parTipoTermo As TipoTermoAditivoConvenioViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenioViewModel
    Function ObterPorID(parID As Integer, parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenioViewModel
    Function Consultar(parDataBasePPA As VBLibrary.DAODatabase) As TipoTermoAditivoConvenioViewModel

End Interface
