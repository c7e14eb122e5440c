' Stands in for the data access behind publishing chronological payment orders. The SQL builders
' return one fixed query text, the query methods return single fixed OrdemCronologicaPublicacao
' records, and the creation and removal calls report True. The query methods ignore their SQL and
' DAODatabase arguments, so the SQL handed out here never affects what they return.
' ValidarPublicacao returns Nothing instead of a collection. No state is shared between members,
' so any call order gives the same answers.
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class OrdemCronologicaPublicacaoDaoMock : Implements IOrdemCronologicaPublicacaoDao

#Region "Construtor e Destrutor"

    ''' <summary>Construtor da classe OrdemCronologicaPublicacaoDAOMock.</summary>
    Sub New()

        MyBase.New()

    End Sub
#End Region

#Region "Finalizadores"

    ''' <summary>Libera memória.</summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)


    End Sub

    ''' <summary>
    ''' Método responsável por liberar memória em disposição.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Passes True to the overridable Dispose(Boolean), then tells the garbage collector not to
        ' finalize this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub
#End Region

#Region "Interface IOrdemCronologicaPublicacaoDao"

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ObterSQLValidacao"/>
    Public Function ObterSQLValidacao(parCodigoUnidadeGestoraOrdem As Short, parCodigoOrdem As Integer) As String Implements IOrdemCronologicaPublicacaoDao.ObterSQLValidacao

        ' Neither code argument enters the query, so every unit and order share one validation
        ' SQL.
        Dim sqlConsulta As String

        sqlConsulta = "SELECT 1 FROM EMPENHO"

        Return sqlConsulta


    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ObterSQLValidacaoEmpenho"/>
    Public Function ObterSQLValidacaoEmpenho(parCodigoUnidadeGestoraOrdem As Short, parCodigoOrdem As Integer, parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String) As String Implements IOrdemCronologicaPublicacaoDao.ObterSQLValidacaoEmpenho
        Dim sqlConsulta As String

        ' Returns the same text as ObterSQLValidacao, and none of the five empenho arguments reach
        ' the query.
        sqlConsulta = "SELECT 1 FROM EMPENHO"

        Return sqlConsulta
    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ValidarPublicacao"/>
    Function ValidarPublicacao(parSQLCriteriosOrdemCronologica As String, parDatabaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao) Implements IOrdemCronologicaPublicacaoDao.ValidarPublicacao

        ' This returns Nothing, not an empty collection, so a caller that enumerates or counts the
        ' result without a null check raises NullReferenceException.
        Return Nothing

    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.CriarMovimentacaoOrdemCronologica"/>
    Public Function CriarMovimentacaoOrdemCronologica(parSQLMovimentacao As String, parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoDao.CriarMovimentacaoOrdemCronologica
        ' Reports success without running parSQLMovimentacao.
        Return True
    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ObterOrdemCronologica"/>
    Public Function ObterOrdemCronologica(parSQLCriteriosOrdemCronologica As String, parDatabaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao) Implements IOrdemCronologicaPublicacaoDao.ObterOrdemCronologica

        ' One record with AnoEmissao 2020 and empenho number 000001 is returned for any criteria
        ' string.
        Dim lstOrdemCronologicaPublicacao As New List(Of OrdemCronologicaPublicacao)
        Dim ordemCronologicaPublicacao As New OrdemCronologicaPublicacao With {.CodigoUnidadeGestoraOrdemCronologica = 0, .Codigo = 1, .CodigoUnidadeGestora = 0, .AnoEmissao = 2020, .NumeroEmpenho = "000001"}

        lstOrdemCronologicaPublicacao.Add(ordemCronologicaPublicacao)

        Return lstOrdemCronologicaPublicacao

    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ObterEmpenhosAPagarPorOrdemCronologica"/>
    Function ObterEmpenhosAPagarPorOrdemCronologica(parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao, parSQLCriteriosOrdemCronologica As String, parCamposOrdenacao As String, parNumeroRegistrosDesejados As Integer, parExercicio As Integer, parPrefixoPPA As String, parDataBaseMovto As DAODatabase) As ICollection(Of OrdemCronologicaPublicacao) Implements IOrdemCronologicaPublicacaoDao.ObterEmpenhosAPagarPorOrdemCronologica
        Dim lstOrdemCronologicaPublicacao As New List(Of OrdemCronologicaPublicacao)

        ' parNumeroRegistrosDesejados does not limit the list, so one record comes back even when
        ' zero are requested. The date fields receive the string 01/01/2020, which VB converts to
        ' each property's type on assignment.
        Dim ordemCronologicaPublicacao As New OrdemCronologicaPublicacao With {.CodigoUnidadeGestoraOrdemCronologica = 0, .Codigo = 1, .CodigoUnidadeGestora = 0, .AnoEmissao = 2020, .NumeroEmpenho = "000001", .NumeroSequenciaLiquidacao = 1, .DataVencimento = "01/01/2020", .DataLiquidacao = "01/01/2020", .DataEmisaoDocumentoLiquidacao = "01/01/2020", .TipoDocumento = 1}
        lstOrdemCronologicaPublicacao.Add(ordemCronologicaPublicacao)

        Return lstOrdemCronologicaPublicacao
    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ObterEmpenhoAPagarPorOrdemCronologica"/>
    Function ObterEmpenhoAPagarPorOrdemCronologica(parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao, parSQLCriteriosOrdemCronologica As String, parCamposOrdenacao As String, parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parExercicio As Integer, parPrefixoPPA As String, parDataBaseMovto As DAODatabase) As OrdemCronologicaPublicacao Implements IOrdemCronologicaPublicacaoDao.ObterEmpenhoAPagarPorOrdemCronologica

        ' Uses the same values as the list entry from ObterEmpenhosAPagarPorOrdemCronologica,
        ' built fresh. The unit, year, number and sequence arguments are not matched, so any key
        ' returns empenho 000001 of 2020.
        Dim ordemCronologicaPublicacao As New OrdemCronologicaPublicacao With {.CodigoUnidadeGestoraOrdemCronologica = 0, .Codigo = 1, .CodigoUnidadeGestora = 0, .AnoEmissao = 2020, .NumeroEmpenho = "000001", .NumeroSequenciaLiquidacao = 1, .DataVencimento = "01/01/2020", .DataLiquidacao = "01/01/2020", .DataEmisaoDocumentoLiquidacao = "01/01/2020", .TipoDocumento = 1}

        Return ordemCronologicaPublicacao

    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.CriarOrdemCronologica"/>
    Public Function CriarOrdemCronologica(parOrdemCronologicaPublicacao As OrdemCronologicaPublicacao, parSQLCriteriosOrdemCronologica As String, parSQLOrdenacaoOrdemCronologica As String, parExercicio As Integer, parPrefixoPPA As String, parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoDao.CriarOrdemCronologica

        ' Returns True for any criteria and ordering SQL. Nothing is created, so a later
        ' ObterOrdemCronologica still returns its single fixed record.
        Return True

    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.CriarOrdemCronologicaZero"/>
    Function CriarOrdemCronologicaZero(parSQLCriteriosOrdemCronologica As String, parExercicio As Integer, parPrefixoPPA As String, parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoDao.CriarOrdemCronologicaZero

        ' Returns True without effect for any exercise and prefix.
        Return True

    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.ObterSQLConsultaOrdemCronologica"/>
    Public Function ObterSQLConsultaOrdemCronologica(parCodigo As Integer) As String Implements IOrdemCronologicaPublicacaoDao.ObterSQLConsultaOrdemCronologica

        Dim sqlOrdemCronologica As String
        ' parCodigo is not part of the text, so the result equals the validation SQL.
        sqlOrdemCronologica = "SELECT 1 FROM EMPENHO"

        Return sqlOrdemCronologica

    End Function

    ''' <see cref="IOrdemCronologicaPublicacaoDao.RemoverTodasOrdensCronologicas"/>
    Public Function RemoverTodasOrdensCronologicas(parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoDao.RemoverTodasOrdensCronologicas

        ' Returns True although nothing is removed, and later reads keep returning their fixed
        ' records.
        Return True

    End Function

#End Region

End Class
