' Declares only an Adicionar for TipoConvenio, returning Boolean. Implementers are disposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface ITipoConvenioDao
    Inherits IDisposable
    Function Adicionar(ByVal parTipo As TipoConvenio, ByVal parDataBasePPA As DAODatabase) As Boolean
End Interface
