' Declares a disposable service that adds or deletes a link identified by the same triple:
' gastos-saude id, fonte-destinacao code and validity year.
Imports VBLibrary

Public Interface IRelGastosSaudeFonteDestServico
    Inherits IDisposable

    Function Adicionar(ByVal parIdGastosSaude As Short, ByVal parCdFonteDestinacao As String, ByVal parAnoVigencia As Short, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Deletar(ByVal parIdGastosSaude As Short, ByVal parCdFonteDestinacao As String, ByVal parAnoVigencia As Short, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
