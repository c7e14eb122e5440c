' Declares data access for currency quotations: add, update, remove one by code, remove all in a
' date range, read one by code or by currency and date, and read many by currency and date range.
' Each call receives the DAODatabase it works on.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados das cotações de moeda.
''' </summary>
Public Interface ICotacaoMoedaDao
    Inherits IDisposable

    Function Adicionar(parCotacaoMoeda As Dominio.CotacaoMoeda, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parCotacaoMoeda As Dominio.CotacaoMoeda, parDataBasePPA As DAODatabase) As Boolean
    Function Remover(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function RemoverTodas(parDataInicial As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As Boolean
    Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As Dominio.CotacaoMoeda
    Function Obter(parCodigoMoeda As Integer, parDataCotacao As Date, parDataBasePPA As DAODatabase) As Dominio.CotacaoMoeda
    Function ObterTodas(parcodigoMoeda As Integer, parDataInicialCotacao As Date, parDataFinalCotacao As Date, parDataBasePPA As DAODatabase) As ICollection(Of Dominio.CotacaoMoeda)

End Interface
