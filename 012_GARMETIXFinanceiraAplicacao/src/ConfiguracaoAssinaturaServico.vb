Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao.AutoMapperConfig
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ConfiguracaoAssinaturaServico
    Implements IConfiguracaoAssinaturaServico

#Region "Constructor/Dispose"


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        configuracaoAssinaturaDao.Dispose()
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Private Shared Provider As String = "ado.net"
    Private Shared factory As IDaoFactory = Dados.DaoFactories.GetFactory(Provider)
    Private Shared configuracaoAssinaturaDao As IConfiguracaoAssinaturaDao = factory.ConfiguracaoAssinaturaDao

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            Dim configFile = System.Reflection.Assembly.GetExecutingAssembly.Location
            Dim config = System.Configuration.ConfigurationManager.OpenExeConfiguration(configFile)
            Provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(Provider)
            configuracaoAssinaturaDao = factory.ConfiguracaoAssinaturaDao
        End If
        InicializarAutoMapperConfiguracaoAssinatura()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Obtém os assinantes de um determinado relatório associados à uma unidade gestora
    ''' Caso não se encontre nada para o relatório/unidade gestora, traz informações
    ''' padrão (UG=9999) para o mesmo relatório
    ''' </summary>
    ''' <param name="parDataBasePPA">Conexão com o PPA</param>
    Public Function ObterAssinantes(parCodigoRelatorio As Integer, parCodigoUnidadeGestora As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ConfiguracaoAssinaturaAssinanteViewModel) Implements IConfiguracaoAssinaturaServico.ObterAssinantes
        ' Always returns a list, possibly empty, never Nothing.
        Dim ret As New List(Of ConfiguracaoAssinaturaAssinanteViewModel)
        ' Lookup order, where the first non-empty result wins: (report, unit), (report, 9999),
        ' (0, unit), (0, 9999). For report 12 and unit 5, with no rows of its own but rows for
        ' (12, 9999), those default rows are used.
        Dim col = configuracaoAssinaturaDao.ObterAssinantes(parCodigoRelatorio, parCodigoUnidadeGestora, parDataBasePPA)

        If col.Count = 0 AndAlso parCodigoUnidadeGestora <> 9999 Then
            col = configuracaoAssinaturaDao.ObterAssinantes(parCodigoRelatorio, 9999, parDataBasePPA)
        End If

        If col.Count = 0 Then
            col = configuracaoAssinaturaDao.ObterAssinantes(0, parCodigoUnidadeGestora, parDataBasePPA)
        End If

        ' The unit check stops a repeat of the previous query when the caller already asked
        ' for unit 9999. In that case only (report, 9999) and (0, 9999) are tried.
        If col.Count = 0 AndAlso parCodigoUnidadeGestora <> 9999 Then
            col = configuracaoAssinaturaDao.ObterAssinantes(0, 9999, parDataBasePPA)
        End If

        ' Filtering happens after the fallback. If the level that was chosen has rows but all
        ' of them have IdImprime of 0 or less, the result is empty and no later level is
        ' tried.
        If col.Count > 0 Then
            For Each item As ConfiguracaoAssinaturaAssinante In col
                If item.IdImprime > 0 Then

                    ret.Add(Mapper.Map(Of ConfiguracaoAssinaturaAssinante, ConfiguracaoAssinaturaAssinanteViewModel)(item))
                End If
            Next
        End If

        Return ret
    End Function

#End Region

End Class
