' Declares a disposable service whose calls each receive the DAODatabase they run against.
Imports VBLibrary

Public Interface IPPADefinicaoProjAtividadeServico

   Inherits IDisposable

   Function Atualizar(ppadefinicaoprojatividadeviewModel As PPADefinicaoProjAtividadeViewModel, parDataBasePPA As DAODatabase) As PPADefinicaoProjAtividadeViewModel
   ''' <summary>
   ''' Takes no key, only the database.
   ''' </summary>
   Function ObterID(parDataBasePPA As DAODatabase) As PPADefinicaoProjAtividadeViewModel

End Interface
