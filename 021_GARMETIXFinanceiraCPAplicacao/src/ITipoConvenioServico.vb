' Declares a disposable service that adds an agreement type to a supplied database.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Entidade
Imports VBLibrary

Public Interface ITipoConvenioServico
    Inherits IDisposable

    Function Adicionar(parTipo As TipoConvenioViewModel, parDataBasePPA As DAODatabase) As Boolean

End Interface
