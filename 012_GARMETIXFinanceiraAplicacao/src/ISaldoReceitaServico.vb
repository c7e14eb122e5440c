' Declares a disposable service that writes a SaldoReceitaViewModel through the Movto database.
Imports VBLibrary

Public Interface ISaldoReceitaServico
    Inherits IDisposable

    Function Atualiza(ByVal parSaldoReceita As SaldoReceitaViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
End Interface
