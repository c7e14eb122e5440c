' Disposable contract that reads and updates a single Dominio.PPADefinicaoProjAtividade record;
' ObterID takes no key, only the database.
Imports VBLibrary
Public Interface IPPADefinicaoProjAtividadeDAO
    Inherits IDisposable

    Function Atualizar(ByVal obj As Dominio.PPADefinicaoProjAtividade, parDataBasePPA As DAODatabase) As Boolean

    Function ObterID(parDataBasePPA As DAODatabase) As Dominio.PPADefinicaoProjAtividade
End Interface
