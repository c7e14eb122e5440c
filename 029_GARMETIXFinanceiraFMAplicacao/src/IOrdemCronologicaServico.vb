' Disposable contract for the lifecycle of chronological orders: reads use only the PPA handle,
' edits such as Adicionar, Atualizar, Remover and Copiar also take Movto, and Publicar, Arquivar
' and the validation calls take CPC, Movto and PPA.
Imports System.Collections.Generic
Imports VBLibrary

Public Interface IOrdemCronologicaServico
    Inherits IDisposable

    Function Obter(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaViewModel
    Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaViewModel)
    ''' <summary>
    ''' Adicionar and Atualizar return the resulting view model instead of a Boolean, and take PPA
    ''' before Movto.
    ''' </summary>
    Function Adicionar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As OrdemCronologicaViewModel
    Function Atualizar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As OrdemCronologicaViewModel
    ''' <summary>
    ''' Publicar and Arquivar put CPC first, then Movto, then PPA, an order that differs from the
    ''' edit members.
    ''' </summary>
    Function Publicar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function Arquivar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function Remover(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function Copiar(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As OrdemCronologicaViewModel
    ''' <summary>
    ''' parOrdem is Int16, so a position above 32767 cannot be passed.
    ''' </summary>
    Function AtualizarOrdem(ByVal parId As Int32, ByVal parOrdem As Int16, ByVal parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' parListaUnidadeGestora arrives as a single String rather than a collection.
    ''' </summary>
    Function ObterPublicadaPorCodigo(ByVal parListaUnidadeGestora As String, ByVal parCodigo As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaViewModel
    Function ObterTodasPublicadas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaViewModel)
    Function Consultar(ByVal parListaUnidadeGestora As String, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaViewModel
    ''' <summary>
    ''' Unlike the publication service member of the same name, it takes no order collection, only
    ''' the Boolean parExecutarValidacao and the three handles.
    ''' </summary>
    Function CriarMovimentacaoOrdemCronologica(ByVal parExecutarValidacao As Boolean, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a Boolean and writes its text into the ByRef parMensagem; the related liquidations
    ''' come in as one String.
    ''' </summary>
    Function VerificarQuebraOrdemPagamento(ByVal parCodigoUnidadeGestora As Int16, ByVal parAnoEmissao As Int16, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Int32, ByVal parRelacaoLiquidacoesMesmoPagamento As String, ByVal parDatabaseCPC As DAODatabase, ByVal parDatabaseMovto As DAODatabase, ByVal parDatabasePPA As DAODatabase, ByRef parMensagem As String) As Boolean
    ''' <summary>
    ''' Uses the same unit, year and number triple as the publication service's
    ''' ValidarPublicacaoEmpenho but takes no order collection.
    ''' </summary>
    Function ValidarPublicacaoEmpenho(ByVal parCodigoUnidadeGestora As Int16, ByVal parAnoEmissao As Int16, ByVal parNumeroEmpenho As String, ByVal parDataBaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean
End Interface
