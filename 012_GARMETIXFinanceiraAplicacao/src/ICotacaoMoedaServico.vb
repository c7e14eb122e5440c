' Currency quote maintenance. Writes take both the PPA and movement databases, reads use only PPA,
' and Importar loads a whole collection for one currency given as a String.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface ICotacaoMoedaServico
    Inherits IDisposable

    ''' <summary>
    ''' parImportacao marks inserts made as part of an import, and only Adicionar carries this flag.
    ''' </summary>
    Function Adicionar(parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase, ByVal parImportacao As Boolean) As Boolean
    Function Atualizar(parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean
    Function Remover(parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Removes by date range alone, with no currency code, and needs only the PPA database.
    ''' </summary>
    Function RemoverTodas(ByVal parDataInicial As Date, ByVal parDataFinal As Date, parDatabasePPA As DAODatabase) As Boolean

    Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As CotacaoMoedaViewModel
    ''' <summary>
    ''' Overloads: Obter(10, db) looks up by quote code, while Obter(3, d, db) looks up by currency
    ''' code and quote date.
    ''' </summary>
    Function Obter(parCodigoMoeda As Integer, parDataCotacao As Date, parDataBasePPA As DAODatabase) As CotacaoMoedaViewModel
    Function ObterTodas(parCodigoMoeda As Integer, parDataInicialCotacao As Date, parDataFinalCotacao As Date, parDataBasePPA As DAODatabase) As ICollection(Of CotacaoMoedaViewModel)

    Function Importar(ByVal parMoeda As String, ByVal parListaCotacaoMoedaViewModel As ICollection(Of CotacaoMoedaViewModel), parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean

End Interface
