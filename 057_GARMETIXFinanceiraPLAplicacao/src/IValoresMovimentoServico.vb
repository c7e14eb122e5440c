' Declares a disposable service returning ValoresMovimentoViewModel results from a caller-supplied
' database.
Imports VBLibrary

Public Interface IValoresMovimentoServico

   Inherits IDisposable

   Function ObterValoresFundamento(paridFundamentoLegal As Integer, parDataBaseMovto As DAODataBase) As ValoresMovimentoViewModel
   ''' <summary>
   ''' Takes a Boolean parUsaAudesp flag alongside UF, unit and date.
   ''' </summary>
   Function ValorReducaoMenosEstorno(parUfPrefeitura As String, parCdUnidadeGestora As Short, parDtMovimento As Date, parUsaAudesp As Boolean, parBD As DAODatabase) As ValoresMovimentoViewModel

End Interface
