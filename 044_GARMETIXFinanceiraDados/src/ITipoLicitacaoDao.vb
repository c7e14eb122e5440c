' A disposable lookup of TipoLicitacao by code or by ordem in the given database, plus SQL text.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface ITipoLicitacaoDao
  Inherits IDisposable

  Function Obter(ByVal parcdTipoLicitacao As Integer, ByVal parDataBaseCPC As DAODatabase) As TipoLicitacao
Function ObterPorOrdem(ByVal parOrdem As Integer, ByVal parDataBaseCPC As DAODatabase) As TipoLicitacao
  Function ObterSQLConsulta() As String
End Interface
