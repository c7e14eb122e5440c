' Declares a disposable service for a single TextoJuridicoViewModel, looked up by its id or by
' IdFundamentoLegal, and added, updated or deleted.
Imports VBLibrary

Public Interface ITextoJuridicoServico
   Inherits IDisposable

   Function ObterPorId(parid As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoViewModel
   Function ObterPorIdFundamentoLegal(paridFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoViewModel
   ''' <summary>
   ''' Adicionar returns a view model; Atualizar and Excluir return Booleans.
   ''' </summary>
   Function Adicionar(parTextoJuridicoViewModel As TextoJuridicoViewModel, parDataBasePPA As DAODatabase) As TextoJuridicoViewModel
   Function Atualizar(parTextoJuridicoViewModel As TextoJuridicoViewModel, parDataBasePPA As DAODatabase) As Boolean
   Function Excluir(parid As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
