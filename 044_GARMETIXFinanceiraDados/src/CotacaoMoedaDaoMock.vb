Imports VBLibrary

''' <summary>
''' Simulated ICotacaoMoedaDao. Lookups return one fixed quote, and only Adicionar reports
''' failure.
''' </summary>
Public Class CotacaoMoedaDaoMock
    Implements ICotacaoMoedaDao

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza na Sub 
        ' Dispose(disposing As Boolean).
        Dispose(True)
        ' Nothing to release; SuppressFinalize only affects a derived finalizer.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Adiciona uma cotação
    ''' </summary>
    ''' <param name="parCotacaoMoeda">Cotação de Moeda</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Adicionar(parCotacaoMoeda As Dominio.CotacaoMoeda, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.Adicionar
        ' The only write whose result depends on its input: it returns whatever EhValido
        ' gives, so an invalid quote yields False here. Atualizar, Remover and RemoverTodas
        ' always return True.
        Return parCotacaoMoeda.EhValido()
    End Function

    ''' <summary>
    ''' Atualizar uma cotação
    ''' </summary>
    ''' <param name="parCotacaoMoeda">Cotação de Moeda</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Atualizar(parCotacaoMoeda As Dominio.CotacaoMoeda, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.Atualizar
        Return True
    End Function

    ''' <summary>
    ''' Desativa uma cotação 
    ''' </summary>
    ''' <param name="parCodigo">Identificador</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function Remover(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.Remover
        Return True
    End Function

    ''' <summary>
    ''' Remove todas cotações dentro do intervalo de datas
    ''' </summary>
    ''' <param name="parDataInicial">Data Inicial</param>
    ''' <param name="parDataFinal">Data Final</param>
    ''' <param name="parDatabasePPA">Base de dados de PPA</param>
    ''' <returns>Sucesso do procedimento</returns>
    Public Function RemoverTodas(parDataInicial As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.RemoverTodas
        ' Reports success for any range, including one whose start is after its end.
        Return True
    End Function

    ''' <summary>
    ''' Obtém cotação de moeda por identificador 
    ''' </summary>
    ''' <param name="parCodigo">Identificador</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Cotação de Moeda</returns>
    Public Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As Dominio.CotacaoMoeda Implements ICotacaoMoedaDao.Obter
        ' Ignores parCodigo, so Id 1 comes back whatever code is requested.
        Return New Dominio.CotacaoMoeda() With {.Id = 1, .CodigoMoeda = 1, .Cotacao = "10,0000", .DataAtualizacao = "02/09/2021", .DataCotacao = "02/09/2021"}
    End Function

    ''' <summary>
    ''' Obtém cotação de moeda por moeda 
    ''' </summary>
    ''' <param name="parCodigoMoeda">Identificador da Moeda</param>
    ''' <param name="parDataCotacao">data alvo da cotação</param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>Cotação de Moeda</returns>
    Public Function Obter(parCodigoMoeda As Integer, parDataCotacao As Date, parDataBasePPA As DAODatabase) As Dominio.CotacaoMoeda Implements ICotacaoMoedaDao.Obter
        ' Returns the same values as the lookup by id, whatever currency and date are asked
        ' for. The returned quote does not follow parCodigoMoeda or parDataCotacao.
        Return New Dominio.CotacaoMoeda() With {.Id = 1, .CodigoMoeda = 1, .Cotacao = "10,0000", .DataAtualizacao = "02/09/2021", .DataCotacao = "02/09/2021"}
    End Function

    ''' <summary>
    ''' Verifica se já existe cotação cadastrada para data informada
    ''' </summary>
    ''' <param name="parcodigoMoeda">Codigo da moeda para qual se deseja verificar se já existe cotacao</param>
    ''' <param name="parDataInicialCotacao"> Data Inicial Cotação </param>
    ''' <param name="parDataFinalCotacao"> Data Final Cotação </param>
    ''' <param name="parDataBasePPA">Base de dados PPA</param>
    ''' <returns>ICollection de Cotação de Moeda</returns>
    Public Function ObterTodas(parcodigoMoeda As Integer, parDataInicialCotacao As Date, parDataFinalCotacao As Date, parDataBasePPA As DAODatabase) As ICollection(Of Dominio.CotacaoMoeda) Implements ICotacaoMoedaDao.ObterTodas
        ' Neither the currency nor the range is read, and the range is not checked for order.
        Dim resultado As List(Of Dominio.CotacaoMoeda) = New List(Of Dominio.CotacaoMoeda)

        ' Always one quote, never empty, so a check for an existing quote in any range always
        ' finds one.
        resultado.Add(New Dominio.CotacaoMoeda() With {.Id = 1, .CodigoMoeda = 1, .Cotacao = "10,0000", .DataAtualizacao = "02/09/2021", .DataCotacao = "02/09/2021"})

        Return resultado
    End Function
End Class
