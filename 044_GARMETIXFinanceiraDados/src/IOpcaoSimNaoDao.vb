' A disposable lookup of OpcaoSimNao by String code, plus an SQL text getter that needs no
' database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IOpcaoSimNaoDao
Inherits IDisposable
Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As DAODatabase) As OpcaoSimNao
  Function ObterSQLConsulta() As String
End Interface
