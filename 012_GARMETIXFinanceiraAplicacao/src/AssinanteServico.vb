Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao.AutoMapperConfig
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio

Public Class AssinanteServico
    Implements IAssinanteServico

#Region "Constructor/Dispose"


    ''' <summary>
    ''' Shared like the DAO. Each new instance replaces it for every instance, and Dispose on
    ''' any instance disposes it.
    ''' </summary>
    Private Shared pessoaServico As IPessoaServico


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        assinanteDao.Dispose()
        pessoaServico.Dispose()
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Private Shared Provider As String = "ado.net"
    Private Shared factory As IDaoFactory = Dados.DaoFactories.GetFactory(Provider)
    Private Shared assinanteDao As IAssinanteDao = factory.AssinanteDao

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            Dim configFile = System.Reflection.Assembly.GetExecutingAssembly.Location
            Dim config = System.Configuration.ConfigurationManager.OpenExeConfiguration(configFile)
            Provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(Provider)
            assinanteDao = factory.AssinanteDao
        End If
        ' Receives the same dataProviderMock flag as this service, so both read from the same
        ' kind of provider.
        pessoaServico = New PessoaServico(dataProviderMock)
        InicializarAutoMapperAssinante()

    End Sub

#End Region

#Region "Methods"

    Public Function Obter(parCodigo As Integer, parDatabasePPA As VBLibrary.DAODatabase) As AssinanteViewModel Implements IAssinanteServico.Obter
        Dim Ret = Mapper.Map(Of Assinante, AssinanteViewModel)(assinanteDao.Obter(parCodigo, parDatabasePPA))

        ' AutoMapper returns Nothing for a Nothing source, which covers a code with no signer.
        ' The person is loaded only when CodigoPessoa is positive; otherwise Pessoa stays as
        ' mapped.
        If Ret IsNot Nothing AndAlso Ret.CodigoPessoa > 0 Then

            Ret.Pessoa = pessoaServico.ObterPorCodigo(Ret.CodigoPessoa, parDatabasePPA)

        End If

        Return Ret
    End Function

#End Region

End Class
