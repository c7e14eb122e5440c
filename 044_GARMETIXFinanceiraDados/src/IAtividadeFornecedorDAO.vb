' Declares a single lookup of a PPAAtividadeFornecedor by its integer code.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAtividadeFornecedorDAO
    Inherits IDisposable
    Function Obter(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As PPAAtividadeFornecedor
End Interface
