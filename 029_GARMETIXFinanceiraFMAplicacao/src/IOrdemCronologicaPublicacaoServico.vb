' Disposable contract that validates and reads publication data for chronological orders handed in
' as a collection of OrdemCronologicaViewModel, with each member also receiving the CPC, Movto and
' PPA DAODatabase handles. The commitment-level members pick one record by parcdUnidadeGestora,
' pardtAnoEmissao and parnrEmpenho.
Imports VBLibrary
Imports System
Imports System.Collections.Generic

Public Interface IOrdemCronologicaPublicacaoServico
    Inherits IDisposable

    ''' <summary>
    ''' ValidarPublicacao orders its handles CPC, PPA, Movto, while the other members use CPC,
    ''' Movto, PPA; all three are DAODatabase, so swapped arguments still compile.
    ''' </summary>
    Function ValidarPublicacao(ByVal parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), ByVal parDataBaseCPC As DAODatabase, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function ValidarPublicacaoEmpenho(ByVal parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function CriarMovimentacaoOrdemCronologica(ByVal parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function ObterPublicacaoEmpenho(ByVal parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaPublicacaoViewModel
    ''' <summary>
    ''' Takes one published order plus an Int32 count of records wanted and returns a collection,
    ''' unlike the single-result members.
    ''' </summary>
    Function ObterEmpenhosPorOrdemCronologica(ByVal parOrdemCronologicaPublicada As OrdemCronologicaViewModel, ByVal parNumeroRegistrosDesejados As Int32, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaPublicacaoViewModel)
    ''' <summary>
    ''' Adding parNumeroSequenciaLiquidacao to the unit, year and number triple narrows the lookup
    ''' to one publication view model.
    ''' </summary>
    Function ObterEmpenhoPorOrdemCronologica(ByVal parOrdemCronologicaPublicada As OrdemCronologicaViewModel, ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16, ByVal parnrEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Int32, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaPublicacaoViewModel
End Interface
