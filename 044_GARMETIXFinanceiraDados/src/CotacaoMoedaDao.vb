' Keeps daily currency rates in COTACAO_MOEDA against the DAODatabase passed in, each row tied to
' a currency by ID_MOEDA. DATA_COTACAO is always written and filtered through .Date, so lookups
' compare whole days. DATA_ATUALIZACAO keeps its time. Rows can be read or removed by row ID, read
' by currency and day or period, or removed for all currencies across a period.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Grava e lê as cotações diárias das moedas (tabela COTACAO_MOEDA, ao lado de MOEDA, no banco
''' PPA).
''' </summary>
Public Class CotacaoMoedaDao
    Implements ICotacaoMoedaDao

    ''' <summary>
    ''' Select list shared by all the reads.
    ''' </summary>
    Private Const Campos As String = "SELECT ID, ID_MOEDA, COTACAO, DATA_COTACAO, DATA_ATUALIZACAO FROM COTACAO_MOEDA"

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parCotacaoMoeda As CotacaoMoeda, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.Adicionar
        With parCotacaoMoeda
            ' CodigoMoeda fills ID_MOEDA. The rate date is stored without its time, which the
            ' exact-day lookup in Obter depends on.
            Return supExecutaSQLParametros("INSERT INTO COTACAO_MOEDA (ID_MOEDA, COTACAO, DATA_COTACAO, DATA_ATUALIZACAO) VALUES (?, ?, ?, ?)",
                                           parDataBasePPA, .CodigoMoeda, .Cotacao, .DataCotacao.Date, .DataAtualizacao)
        End With
    End Function

    Public Function Atualizar(parCotacaoMoeda As CotacaoMoeda, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.Atualizar
        With parCotacaoMoeda
            ' The argument order follows the SET list, and Id goes last for the WHERE.
            Return supExecutaSQLParametros("UPDATE COTACAO_MOEDA SET ID_MOEDA = ?, COTACAO = ?, DATA_COTACAO = ?, DATA_ATUALIZACAO = ? WHERE ID = ?",
                                           parDataBasePPA, .CodigoMoeda, .Cotacao, .DataCotacao.Date, .DataAtualizacao, .Id)
        End With
    End Function

    Public Function Remover(parCodigo As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.Remover
        ' parCodigo is the row ID, not a currency code.
        Return supExecutaSQLParametros("DELETE FROM COTACAO_MOEDA WHERE ID = ?", parDataBasePPA, parCodigo)
    End Function

    ''' <summary>Remove as cotações de todas as moedas com data no período (datas inclusive).</summary>
    Public Function RemoverTodas(parDataInicial As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaDao.RemoverTodas
        ' BETWEEN includes both ends. For example, 01/03 to 31/03 removes the rates of both days,
        ' because the stored dates and the arguments are all at midnight.
        Return supExecutaSQLParametros("DELETE FROM COTACAO_MOEDA WHERE DATA_COTACAO BETWEEN ? AND ?", parDatabasePPA, parDataInicial.Date, parDataFinal.Date)
    End Function

    Public Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As CotacaoMoeda Implements ICotacaoMoedaDao.Obter
        ' Looks up by row ID and gives Nothing when absent.
        Return supEnumeraSQLParametros(Of CotacaoMoeda)(Campos & " WHERE ID = ?", parDataBasePPA, parCodigo).FirstOrDefault
    End Function

    ''' <summary>A cotação da moeda no dia; Nothing quando não há.</summary>
    Public Function Obter(parCodigoMoeda As Integer, parDataCotacao As Date, parDataBasePPA As DAODatabase) As CotacaoMoeda Implements ICotacaoMoedaDao.Obter
        ' Equality works because both sides are date-only. An argument of 14:30 on a day still
        ' finds that day's rate.
        Return supEnumeraSQLParametros(Of CotacaoMoeda)(Campos & " WHERE ID_MOEDA = ? AND DATA_COTACAO = ?", parDataBasePPA, parCodigoMoeda, parDataCotacao.Date).FirstOrDefault
    End Function

    ''' <summary>As cotações da moeda no período (datas inclusive), pela data.</summary>
    Public Function ObterTodas(parcodigoMoeda As Integer, parDataInicialCotacao As Date, parDataFinalCotacao As Date, parDataBasePPA As DAODatabase) As ICollection(Of CotacaoMoeda) Implements ICotacaoMoedaDao.ObterTodas
        ' Returns an empty list when nothing matches, including when the start date is after the
        ' end date, since BETWEEN then matches no row.
        Return supEnumeraSQLParametros(Of CotacaoMoeda)(Campos & " WHERE ID_MOEDA = ? AND DATA_COTACAO BETWEEN ? AND ? ORDER BY DATA_COTACAO",
                                                        parDataBasePPA, parcodigoMoeda, parDataInicialCotacao.Date, parDataFinalCotacao.Date).ToList
    End Function

End Class
