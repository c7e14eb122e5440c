' Declares a disposable service that turns a ParametroPrestacaoContaAdiantamentoDTO into a list of
' view models read from the Movto database.
Imports VBLibrary
Imports System.Collections.Generic


Public Interface IPrestacaoContaAdiantamentoServico
    Inherits IDisposable
    Function ObterDadosPrestacaoContaAdiantamento(ByVal parParametroPrestacaoContaAdiantamento As Dominio.ParametroPrestacaoContaAdiantamentoDTO, parDataBaseMovto As DAODatabase) As List(Of PrestacaoContaAdiantamentoViewModel)

End Interface
