' Standard list contract against the PPA database: one by code, all as a List, insert, and a
' Consultar that returns a single view model with no key argument.
Imports VBLibrary

Public Interface IElencoPadraoServico
    Inherits IDisposable

    Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As ElencoPadraoViewModel
    Function ObterTodos(parDataBasePPA As DAODatabase) As List(Of ElencoPadraoViewModel)
    Function Adicionar(parElenco As ElencoPadraoViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function Consultar(parDataBasePPA As DAODatabase) As ElencoPadraoViewModel

End Interface
