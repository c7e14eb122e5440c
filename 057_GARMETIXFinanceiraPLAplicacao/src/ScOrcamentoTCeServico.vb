' Maps ScOrcamentoTce records between domain objects and view models and stores them through a DAO
' held in Shared fields, with the same mock-provider switch as the other services. Reads map the
' DAO result straight to a view model. Writes first map the view model to the domain object and
' call the DAO only when EhValido passes; otherwise the errors go to TratamentoExcecoes. Dispose
' follows the two-method pattern and releases the Shared DAO.
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary


Public Class ScOrcamentoTCeServico
    Implements IScOcamentoTceServico

    Private Shared provider As String = "ado.net"

    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)

    Private Shared scOrcamentoTceDao As Dados.IScOrcamentoTceDAO = factory.ScOrcamentoTceDAO

    ''' <summary>
    ''' Called from the public Dispose with True, and it disposes the Shared DAO whatever the flag.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        scOrcamentoTceDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IScOcamentoTceServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            scOrcamentoTceDao = factory.ScOrcamentoTceDAO
        End If
        ' Runs the ScOrcamentoTce AutoMapper setup on every construction, before any Map call
        ' below.
        AutoMapperConfig.InicializarAutoMapperScOrcamentoTce()
    End Sub

    Public Function ObterPorId(parId As Integer, parDataBasePPA As DAODatabase) As ScOrcamentoTceViewModel Implements IScOcamentoTceServico.ObterPorId
        Return AutoMapper.Mapper.Map(Of Dominio.ScOrcamentoTce, ScOrcamentoTceViewModel)(scOrcamentoTceDao.ObterPorID(parId, parDataBasePPA))
    End Function

    Public Function ObterPorIdFundamentoLegal(paridFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As ScOrcamentoTceViewModel Implements IScOcamentoTceServico.ObterPorIdFundamentoLegal
        Return AutoMapper.Mapper.Map(Of Dominio.ScOrcamentoTce, ScOrcamentoTceViewModel)(scOrcamentoTceDao.ObterPorIdFundamentoLegal(paridFundamentoLegal, parDataBasePPA))
    End Function

    ''' <summary>
    ''' When the data is invalid, it reports the errors and returns the caller's own view model
    ''' unchanged. On success it returns a new view model mapped from what the DAO's Adicionar
    ''' returns, not from the input.
    ''' </summary>
    Public Function Adicionar(parScOrcamentoTceViewModel As ScOrcamentoTceViewModel, parDataBasePPA As DAODatabase) As ScOrcamentoTceViewModel Implements IScOcamentoTceServico.Adicionar
        Dim scOrcamentoTce = AutoMapper.Mapper.Map(Of ScOrcamentoTceViewModel, Dominio.ScOrcamentoTce)(parScOrcamentoTceViewModel)

        If (scOrcamentoTce.EhValido() = False) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(scOrcamentoTce.Erros)
            Return parScOrcamentoTceViewModel
        End If
        scOrcamentoTce = scOrcamentoTceDao.Adicionar(scOrcamentoTce, parDataBasePPA)
        Return AutoMapper.Mapper.Map(Of Dominio.ScOrcamentoTce, ScOrcamentoTceViewModel)(scOrcamentoTce)
    End Function

    ''' <summary>
    ''' Returns False on a validation failure without reaching the DAO; otherwise it returns the
    ''' DAO's result.
    ''' </summary>
    Public Function Atualizar(parScOrcamentoTceViewModel As ScOrcamentoTceViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IScOcamentoTceServico.Atualizar
        Dim scOrcamentoTce = AutoMapper.Mapper.Map(Of ScOrcamentoTceViewModel, Dominio.ScOrcamentoTce)(parScOrcamentoTceViewModel)
        If (scOrcamentoTce.EhValido() = False) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(scOrcamentoTce.Erros)
            Return False
        End If
        Return scOrcamentoTceDao.Atualizar(scOrcamentoTce, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletion is keyed by the legal-basis id, matching ObterPorIdFundamentoLegal rather than
    ''' ObterPorId.
    ''' </summary>
    Public Function Excluir(parIdFundamentoLegal As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IScOcamentoTceServico.Excluir
        Return scOrcamentoTceDao.Excluir(parIdFundamentoLegal, parDataBasePPA)
    End Function

End Class
