' Serves the movement parameters as a view model: the DAO loads them, AutoMapper maps them in both
' directions, and the movement date is updated through the DAO. The provider, factory and DAO are
' Shared, so all instances use one DAO, and a mock construction switches it for every instance.
Imports GARMETIX.Financeira.Dados
Imports SULibrary
Imports VBLibrary

Public Class ParametrosMovimentoServico : Implements IParametrosMovimentoServico, IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared parametrosMovimentoDao As IParametrosMovimentoDao = factory.ParametrosMovimentoDao

    ''' <summary>
    ''' Disposes the Shared DAO, so this affects every instance of this class, not only this one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        'limpa a referência do objeto de conexão (NÃO FECHA A CONEXÃO) e os outros objetos 
        parametrosMovimentoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' obtem configuração no próprio arquivo
            Dim config = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location)
            ' The setting is read from the config file of the assembly holding this class, not
            ' from the host application's config.
            provider = config.AppSettings.Settings("DataProviderMock").Value

            'carrega novamente a factory com o mock
            factory = DaoFactories.GetFactory(provider)
            parametrosMovimentoDao = factory.ParametrosMovimentoDao

        End If

        ' Runs on every construction, so the mappings are registered before Obter or Validar map
        ' anything.
        Call AutoMapperConfig.InicializarAutoMapperParametrosMovimento()
    End Sub

    Public Function Obter(db As DAODatabase) As ParametrosMovimentoViewModel Implements IParametrosMovimentoServico.Obter
        Dim ParametrosMovimento As Dominio.ParametrosMovimento = parametrosMovimentoDao.Obter(db)
        Dim ParametrosMovimentoView As ParametrosMovimentoViewModel = AutoMapper.Mapper.Map(Of Dominio.ParametrosMovimento, ParametrosMovimentoViewModel)(ParametrosMovimento)

        Return ParametrosMovimentoView
    End Function

    ''' <summary>
    ''' Validity is decided by the domain entity's EhValido after mapping. parMensagens must not be
    ''' Nothing, and messages are separated by a blank line: starting empty, errors A and B give A,
    ''' two line breaks, then B. A valid model leaves parMensagens unchanged.
    ''' </summary>
    Public Function Validar(parParametroMovimentoView As ParametrosMovimentoViewModel, ByRef parMensagens As String) As Boolean Implements IParametrosMovimentoServico.Validar
        Dim parParametroMovimento As Dominio.ParametrosMovimento = AutoMapper.Mapper.Map(Of ParametrosMovimentoViewModel, Dominio.ParametrosMovimento)(parParametroMovimentoView)
        If Not parParametroMovimento.EhValido Then
            For Each erro In parParametroMovimento.ValidationResult.Errors
                If parMensagens.Length > 0 Then
                    parMensagens += vbNewLine & vbNewLine
                    End If
                    parMensagens += erro.ErrorMessage
            Next
            Return False
        Else
            Return True
        End If
    End Function

    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosMovimentoServico.AtualizaDataMovimento

        ' The DAO's result is returned as is, using the database handle supplied by the caller.
        AtualizaDataMovimento = parametrosMovimentoDao.AtualizaDataMovimento(pardtMovimento, parDataBaseMovto)

    End Function

End Class
