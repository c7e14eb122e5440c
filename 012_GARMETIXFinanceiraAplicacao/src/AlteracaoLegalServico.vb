' Forwards one check, whether a legal basis has legal changes, to a DAO that is shared by all
' instances and created from the "ado.net" factory. Constructing with the mock flag swaps that
' shared DAO for one built from the "DataProviderMock" app setting.
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Dados
Imports VBLibrary

Public Class AlteracaoLegalServico

    Implements IAlteracaoLegalServico

#Region "Variaveis de Classe"
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared AlteracaoLegalDAO As IAlteracaoLegalDAO = factory.AlteracaoLegalDAO
#End Region

#Region "Metodos de Instacia"
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If (dataProviderMock) Then
            Dim config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location)

            ' The setting must exist in the executing assembly's configuration; its value selects
            ' the DAO factory.
            provider = config.AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            AlteracaoLegalDAO = factory.AlteracaoLegalDAO
        End If

    End Sub
#End Region

#Region "Metodos Publicos"

    Public Sub Dispose() Implements IAlteracaoLegalServico.Dispose
        ' The DAO is Shared, so disposing it affects every instance of this service.
        Call AlteracaoLegalDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Passes the legal-basis id and database through; the DAO's answer is returned unchanged.
    ''' </summary>
    Public Function ExisteAlteracaoLegalParaFundamentoLegal(ByVal parIDFundamentoLegal As Integer, ByVal parDB As DAODatabase) As Boolean Implements IAlteracaoLegalServico.ExisteAlteracaoLegalParaFundamentoLegal
        Return AlteracaoLegalDAO.ExisteAlteracaoLegalParaFundamentoLegal(parIDFundamentoLegal, parDB)
    End Function
#End Region

End Class
