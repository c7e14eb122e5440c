' Declares a disposable contract with one update of LDODefinicaoProjAtividadeViewModel and one
' fetch that takes only the PPA database.
Imports VBLibrary

Public Interface ILDODefinicaoProjAtividadeServico
    Inherits IDisposable

    Function Atualizar(ldodefinicaoprojatividadeviewModel As LDODefinicaoProjAtividadeViewModel, parDataBasePPA As DAODatabase) As LDODefinicaoProjAtividadeViewModel
    Function ObterID(parDataBasePPA As DAODatabase) As LDODefinicaoProjAtividadeViewModel
End Interface
