' Contract for publishing chronological payment orders on the movement database. The ObterSQL
' methods only build text and take no database. The other methods run SQL fragments passed in by
' the caller: criteria, ordering or a whole movement statement. Callers must therefore compose
' those fragments before invoking any of them.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface do DAO de ordem cronológica de publicação.
''' </summary>
Public Interface IOrdemCronologicaPublicacaoDao
    Inherits IDisposable

    ''' <summary>
    ''' Builds validation SQL for a whole order. ObterSQLValidacaoEmpenho narrows it further by one
    ''' commitment's unit, year and number.
    ''' </summary>
    Function ObterSQLValidacao(ByVal parCodigoUnidadeGestoraOrdem As Short, ByVal parCodigoOrdem As Integer) As String

    Function ObterSQLValidacaoEmpenho(ByVal parCodigoUnidadeGestoraOrdem As Short, ByVal parCodigoOrdem As Integer, ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String) As String

    Function ValidarPublicacao(ByVal parSQLCriteriosOrdemCronologica As String, ByVal parDatabaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao)

    ''' <summary>
    ''' Runs a complete SQL statement supplied by the caller and reports only success.
    ''' </summary>
    Function CriarMovimentacaoOrdemCronologica(ByVal parSQLMovimentacao As String, ByVal parDataBaseMovto As DAODatabase) As Boolean

    Function ObterOrdemCronologica(ByVal parSQLCriteriosOrdemCronologica As String, ByVal parDatabaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao)

    ''' <summary>
    ''' Alongside the criteria and ordering SQL, takes a row count, the exercise year and a PPA
    ''' prefix string.
    ''' </summary>
    Function ObterEmpenhosAPagarPorOrdemCronologica(ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao,
                                                    ByVal parSQLCriteriosOrdemCronologica As String,
                                                    ByVal parCamposOrdenacao As String,
                                                    ByVal parNumeroRegistrosDesejados As Integer,
                                                    ByVal parExercicio As Integer,
                                                    ByVal parPrefixoPPA As String,
                                                    ByVal parDataBaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao)

    ''' <summary>
    ''' Single-commitment counterpart of the method above: it adds the liquidation sequence to the
    ''' key and returns one entity instead of a collection.
    ''' </summary>
    Function ObterEmpenhoAPagarPorOrdemCronologica(ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao, ByVal parSQLCriteriosOrdemCronologica As String, ByVal parCamposOrdenacao As String, ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer, ByVal parExercicio As Integer, ByVal parPrefixoPPA As String, ByVal parDataBaseMovto As DAODatabase) As OrdemCronologicaPublicacao

    Function CriarOrdemCronologica(ByVal parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao, ByVal parSQLCriteriosOrdemCronologica As String, ByVal parSQLOrdenacaoOrdemCronologica As String, ByVal parExercicio As Integer, ByVal parPrefixoPPA As String, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Unlike CriarOrdemCronologica, takes no ordering SQL and no publication entity.
    ''' </summary>
    Function CriarOrdemCronologicaZero(ByVal parSQLCriteriosOrdemCronologica As String, ByVal parExercicio As Integer, ByVal parPrefixoPPA As String, ByVal parDataBaseMovto As DAODatabase) As Boolean

    Function ObterSQLConsultaOrdemCronologica(ByVal parCodigo As Integer) As String

    ''' <summary>
    ''' Takes only the database, with no key or criteria.
    ''' </summary>
    Function RemoverTodasOrdensCronologicas(ByVal parDataBaseMovto As DAODatabase) As Boolean

End Interface
