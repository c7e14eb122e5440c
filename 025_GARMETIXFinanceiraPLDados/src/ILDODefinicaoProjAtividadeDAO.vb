' Disposable contract that reads and updates a single Dominio.LDODefinicaoProjAtividade record;
' ObterID takes no key, only the database.
Imports VBLibrary
Public Interface ILDODefinicaoProjAtividadeDAO
    Inherits IDisposable

    Function Atualizar(ByVal obj As Dominio.LDODefinicaoProjAtividade, parDataBasePPA As DAODatabase) As Boolean

    Function ObterID(parDataBasePPA As DAODatabase) As Dominio.LDODefinicaoProjAtividade
End Interface
