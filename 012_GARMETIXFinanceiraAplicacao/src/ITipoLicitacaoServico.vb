' Declares a disposable read service for TipoLicitacaoViewModel by code, by ordering position or
' as a listing, all from a CPC database.
Imports VBLibrary

Public Interface ITipoLicitacaoServico
    Inherits IDisposable

    Function Obter(ByVal parcdTipoLicitacao As Integer, ByVal parDataBaseCPC As DAODatabase) As TipoLicitacaoViewModel
    Function ObterPorOrdem(ByVal parOrdem As Integer, ByVal parDataBaseCPC As DAODatabase) As TipoLicitacaoViewModel
    Function Consultar(ByVal parDataBaseCPC As DAODatabase) As TipoLicitacaoViewModel
End Interface
