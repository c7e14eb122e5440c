' Declares refresh operations for municipality, bank, agency, service post, central-bank agency
' and currency quote records, each reporting success as a Boolean.
Imports VBLibrary

Public Interface IAtualizacaoCadastrosServico
    Inherits IDisposable

    Function AtualizarMunicipio(parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' The only member that takes no database argument.
    ''' </summary>
    Function ObterTodosMunicipios() As List(Of MunicipioViewModel)
    Function AtualizarBanco(parDataBasePPA As DAODatabase) As Boolean
    Function AtualizarAgencia(parDataBasePPA As DAODatabase) As Boolean
    Function AtualizarPostoAtendimento(parDataBasePPA As DAODatabase) As Boolean
    Function AtualizarAgenciaBacen(parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes a date range, the currencies to update and two separate databases.
    ''' </summary>
    Function AtualizarCotacaoMoeda(parDataInicial As Date, parDataFinal As Date, paraListaMoedaViewModel As ICollection(Of MoedaViewModel), parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean
    Function TratarAgenciaNaoImportadoPeloBacen(parDataBasePPA As DAODatabase) As Boolean
End Interface
