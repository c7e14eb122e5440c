Imports GARMETIX.Financeira.Dados
Imports VBLibrary

''' <summary>
''' Service for resource sources. The factory and DAO are Shared, so every instance uses the same
''' DAO.
''' </summary>
Public Class FonteDestinacaoServico
    Implements IFonteDestinacaoServico

    'criando uma classe statica para que o factory possa ser falso no Mock
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared fonteDestinacaoDao As IFonteDestinacaoDAO = factory.FonteDestinacaoDao


    ''' <summary>
    ''' Disposing any instance disposes the Shared DAO that the other instances use.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        'Colocar disposes em oobjetos aqui
        fonteDestinacaoDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        'Apenas para uso de [teste de unidade do Mock]
        If dataProviderMock = True Then
            ' The mock setting changes the Shared factory and DAO for every instance, not just
            ' this one.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location()).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            fonteDestinacaoDao = factory.FonteDestinacaoDao
        End If

        'incializa classe de mapeamento de objetos
        AutoMapperConfig.InicializaAutoMapperFonteDestinacao()
    End Sub

    Public Function ObterPorID(ByVal parID As Integer, _
                               ByVal parDataBasePA As DAODatabase) _
                               As FonteDestinacaoViewModel _
        Implements IFonteDestinacaoServico.ObterPorID

        Dim lfontedestinacao As Dominio.FonteDestinacao

        lfontedestinacao = fonteDestinacaoDao.ObterPorID(parID, parDataBasePA)

        ' This relies on the map registered in the constructor.
        Return AutoMapper.Mapper.Map(Of Dominio.FonteDestinacao, FonteDestinacaoViewModel)(lfontedestinacao)
    End Function

End Class
