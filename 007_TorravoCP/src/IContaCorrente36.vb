' Contract with a processing step and a getter for the container of processed data.
Option Explicit On

Public Interface IContaCorrente36

    Function Processar() As Boolean
    Function ObterDadosProcessados() As SULibrary.clsContainer

End Interface
