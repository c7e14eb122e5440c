' Disposable contract for justification records addressed by parCodigoUnidadeGestora and
' parNumeroSequenciaPagamento, with every data call made through the Movto DAODatabase handle.
Imports System.Collections.Generic
Imports VBLibrary

Public Interface IOrdemCronologicaJustificativaServico
    Inherits IDisposable

    Function Adicionar(ByVal parJustificativa As OrdemCronologicaJustificativaViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function Atualizar(ByVal parJustificativa As OrdemCronologicaJustificativaViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function RemoverPorNumeroSequenciaPagamento(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequenciaPagamento As Int32, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function ObterPorNumeroSequenciaPagamento(ByVal parCodigoUnidadeGestora As Int16, ByVal parNumeroSequenciaPagamento As Int32, ByVal parDataBaseMovto As DAODatabase) As OrdemCronologicaJustificativaViewModel
    Function ObterTodasJustificativas(ByVal parDataBaseMovto As DAODatabase) As List(Of OrdemCronologicaJustificativaViewModel)
    ''' <summary>
    ''' Validar and ObterMensagens take no database, and ObterMensagens has no arguments at all, so
    ''' its text comes from state the implementation keeps between calls, such as after Validar.
    ''' </summary>
    Function Validar(ByVal parJustificativa As OrdemCronologicaJustificativaViewModel) As Boolean
    Function ObterMensagens() As String
End Interface
