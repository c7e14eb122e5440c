' Wraps the Ementa data-access object behind IEmentaServico and converts between the Ementa domain
' type and EmentaViewModel with AutoMapper in both directions. Reads go to the DAO first and are
' then mapped to the view model. Writes map the view model to the domain type, check EhValido, and
' reach the DAO only after that. The provider name, factory and DAO are Shared, so the
' constructor's choice of provider applies to every instance. Each constructor call also runs the
' Ementa AutoMapper setup that the Map calls depend on.
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Configuration
Imports GARMETIX.Financeira.PL.Dominio

Public Class EmentaServico
    Implements IEmentaServico

    ''' <summary>
    ''' Shared fields initialise in textual order, so provider must stay above factory, and factory
    ''' above ementaDao; otherwise GetFactory and EmentaDao would read Nothing.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ementaDao As IEmentaDao = factory.EmentaDao

    ''' <summary>
    ''' When dataProviderMock is True, the provider name comes from the DataProviderMock app setting
    ''' in the executing assembly's config file, and it replaces the Shared factory and DAO for all
    ''' instances.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ementaDao = factory.EmentaDao
        End If
        AutoMapperConfig.InicializarAutoMapperEmenta()
    End Sub

#Region "Banco de dados"

    Public Function ExisteEmenta(cdEmenta As Integer, db As DAODatabase) As Boolean Implements IEmentaServico.ExisteEmenta
        Return ementaDao.ExisteEmenta(cdEmenta, db)
    End Function

    Public Function ObterModalEmenta(ufPrefeitura As String, anoExercicio As Integer, dataMovimento As Date, sicom As GARMETIX.Financeira.Dominio.enuSICOM, db As DAODatabase) As EmentaViewModel Implements IEmentaServico.ObterModalEmenta
        Return AutoMapper.Mapper.Map(Of Ementa, EmentaViewModel)(ementaDao.ObterModalEmenta(ufPrefeitura, anoExercicio, dataMovimento, sicom, db))
    End Function

    Public Function ObterPorId(id As Integer, db As DAODatabase) As EmentaViewModel Implements IEmentaServico.ObterPorId
        Return AutoMapper.Mapper.Map(Of Ementa, EmentaViewModel)(ementaDao.ObterPorId(id, db))
    End Function

    Public Function ObterPorCodigo(codigo As Integer, db As DAODatabase) As EmentaViewModel Implements IEmentaServico.ObterPorCodigo
        Return AutoMapper.Mapper.Map(Of Ementa, EmentaViewModel)(ementaDao.ObterEmentaPorCodigo(codigo, db))
    End Function

    ''' <summary>
    ''' If validation fails, the domain object's Erros go to sugRepassaMensagemExcecao and False is
    ''' returned, so invalid data never reaches the DAO; otherwise the DAO's own result is returned.
    ''' </summary>
    Public Function Adicionar(ementaViewModel As EmentaViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IEmentaServico.Adicionar
        Dim objEmenta As Ementa = AutoMapper.Mapper.Map(Of EmentaViewModel, Ementa)(ementaViewModel)
        If Not objEmenta.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(objEmenta.Erros)
            Return False
        End If
        Return ementaDao.Adicionar(objEmenta, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Uses the same validate-then-save sequence as Adicionar, ending in the DAO's Atualizar.
    ''' </summary>
    Public Function Atualizar(ementaViewModel As EmentaViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IEmentaServico.Atualizar
        Dim objEmenta As Ementa = AutoMapper.Mapper.Map(Of EmentaViewModel, Ementa)(ementaViewModel)
        If Not objEmenta.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(objEmenta.Erros)
            Return False
        End If
        Return ementaDao.Atualizar(objEmenta, parDataBasePPA)
    End Function

    Public Function ObterModalEmentaFundamentoLegal(nrFundamentoLegal As String, tipoFundamento As Short, anoExercicio As Integer, db As DAODatabase) As EmentaViewModel Implements IEmentaServico.ObterModalEmentaFundamentoLegal
        Dim ementa As Ementa = ementaDao.ObterModalEmentaFundamentoLegal(nrFundamentoLegal, tipoFundamento, anoExercicio, db)
        Return AutoMapper.Mapper.Map(Of Ementa, EmentaViewModel)(ementa)
    End Function

#End Region

#Region "Disposable Support"

    ''' <summary>
    ''' Disposes the Shared DAO, which is the same object every instance of this class holds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ementaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
