' Declares a disposable service to read, add, update and delete ScOrcamentoTceViewModel records in
' a caller-supplied DAODatabase.
Imports VBLibrary

Public Interface IScOcamentoTceServico
   Inherits IDisposable

   Function ObterPorId(parId As Integer, parDataBasePPA As DAODatabase) As ScOrcamentoTceViewModel
   Function ObterPorIdFundamentoLegal(parIdFundamentoLegal As Integer, parDataBasePPA As DAODataBase) As ScOrcamentoTceViewModel
   Function Adicionar(parScOrcamentoTceViewModel As ScOrcamentoTceViewModel, parDataBasePPA As DAODatabase) As ScOrcamentoTceViewModel
   ''' <summary>
   ''' Reports only a Boolean, unlike Adicionar, which returns a view model.
   ''' </summary>
   Function Atualizar(parScOrcamentoTceViewModel As ScOrcamentoTceViewModel, parDataBasePPA As DAODatabase) As Boolean
   ''' <summary>
   ''' Keyed by IdFundamentoLegal rather than the Id used in ObterPorId.
   ''' </summary>
   Function Excluir(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
