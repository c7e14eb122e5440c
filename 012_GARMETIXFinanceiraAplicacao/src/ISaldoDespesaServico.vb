' Declares a disposable service that writes a SaldoDespesaViewModel through the Movto database.
Imports VBLibrary

Public Interface ISaldoDespesaServico
    Inherits IDisposable

    Function Atualiza(ByVal parSaldoDespesa As SaldoDespesaViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
End Interface
