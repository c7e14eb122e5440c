' Declares the disposable contract for FundamentoLegalViewModel. It includes Obter overloads that
' narrow a lookup by UG, number, TipoFundamentoLegalEnum, ementa, creation date and an optional
' SQL condition. It also covers list queries, add, update and remove, management of the UGs linked
' to a record, and checks of whether a record or a number is already in use. Several members
' accept SQL text built by the caller. ObterSQLRestricaoUGeTipoeCamposAdicionais takes only
' strings and returns a String, so such text can be built before any query.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Persistencia
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary

Public Interface IFundamentoLegalServico
    Inherits IDisposable

    ''' <summary>
    ''' cdUnidadeGestora is Integer here while the Obter overloads take Short, so callers convert it
    ''' between these calls.
    ''' </summary>
    Function ObterListaFundamentoLegalPorUgNrFundamentoLegal(cdUnidadeGestora As Integer, nrFundamentoLegal As String, condicaoSQL As String, parDatabasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel)
    Function ObterListaFundamentoLegalPorNrFundamentoEmentaTipo(parnrFundamentoLegal As String, parcdEmenta As Integer, parTipo As TipoFundamentoLegalEnum, parRestricaoPorContabilizacaoBase As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel)
    Function Obter(parid As Integer, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    ''' <summary>
    ''' The Obter overloads differ only in which of ementa, creation date and SQL condition are
    ''' supplied. VB chooses the overload by argument types, so a Date or String placed in the wrong
    ''' position either picks another overload or fails to compile.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    ''' <summary>
    ''' The only overload without a UG code.
    ''' </summary>
    Function Obter(parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As FundamentoLegalViewModel
    ''' <summary>
    ''' parCarregaListaUGsFundamento lets the caller decide whether each record's linked UGs are
    ''' loaded.
    ''' </summary>
    Function ObterTodos(parcdUnidadeGestora As Short, parCarregaListaUGsFundamento As Boolean, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel)
    Function ObterRelatorio(parDatabasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel)
    Function Adicionar(fundamentoLegalViewModel As FundamentoLegalViewModel, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel
    Function Atualizar(fundamentoLegalViewModel As FundamentoLegalViewModel, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel
    Function JaExisteAssociacaoLeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Reads three databases and returns text through ByRef parFuncionalidade alongside the
    ''' Boolean, so pass a variable, not a literal.
    ''' </summary>
    Function FundamentoLegalFoiUtilizado(idFundamentoLegal As Integer, ByRef parFuncionalidade As String, DataBaseCPE As DAODatabase, DataBaseTC As DAODatabase, DataBasePPA As DAODatabase) As Boolean
    Function ObterListaFundamentoLegalAssociadoALeiAutorizativa(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As ICollection(Of FundamentoLegalViewModel)
    ''' <summary>
    ''' Both ConsultaFundamentoLegal overloads take raw SQL in parSql; the second also takes a Short
    ''' exercise.
    ''' </summary>
    Function ConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel
    Function ConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel
    ''' <summary>
    ''' Takes a whole collection yet returns a single view model.
    ''' </summary>
    Function ConsultaFundamentoLegalPorListaFundamento(listaFundamentoLegal As ICollection(Of FundamentoLegalViewModel), parDatabasePPA As DAODatabase) As FundamentoLegalViewModel
    Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Adding and removing linked UGs are separate calls keyed by the same idFundamentoLegal; no
    ''' single member here replaces the linked set.
    ''' </summary>
    Function AdicionarUnidadeGestora(idFundamentoLegal As Integer, listaUnidadeGestora As ICollection(Of UnidadeGestoraViewModel), parDatabasePPA As DAODatabase) As Boolean
    Function RemoverUnidadesGestorasRelacionadas(idFundamentoLegal As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function UnidadeGestoraJaRelacionada(paridFundamentoLegal As Integer, parcdUnidadeGestora As Short, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' codigosUnidadesGestoras packs several UG codes into one String.
    ''' </summary>
    Function ObterLeiAutorizativa(codigosUnidadesGestoras As String, nrFundamentoLegal As String, parDatabasePPA As DAODatabase) As FundamentoLegalViewModel
    Function ObterSQLRestricaoUGeTipoeCamposAdicionais(parListaUGs As String, parListaTipos As String, parSQLAdicional As String) As String
    Function NumeroFundamentoLegalFoiUtilizado(parNumeroFundamentoLegal As String, parExercicio As Short, parDb As DAODatabase) As Boolean
    'Para atender anexação de arquivos
    Function ExcluirArquivoAnexado(idFundamentoLegal As Integer, idArquivoAnexado As Integer, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes the movement and PPA databases together, along with a user code in parcdUsuarioLog.
    ''' </summary>
    Function AtualizaUGPrincipalFundamentoLegal(paridFundamentoLegal As Integer, parNovaUG As Short, parcdUsuarioLog As Short, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean
End Interface
