' Maintains links in the PPA database between a health-expense item, a destination source code and
' a validity year, so that each link can be added once or deleted. Both operations build a
' RelGastosSaudeFonteDest from the three key values and pass it to a Shared DAO. Constructing an
' instance with the mock flag rebuilds that DAO from the DataProviderMock app setting, for all
' instances.
Imports AutoMapper
Imports System.Math
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class RelGastosSaudeFonteDestServico
    Implements IRelGastosSaudeFonteDestServico, IDisposable

#Region " IDisposable Support "
    ''' <summary>
    ''' Disposes the Shared DAO through its IDisposable interface.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DirectCast(relGastosSaudeFonteDestDAO, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Propriedades"
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared relGastosSaudeFonteDestDAO As IRelGastosSaudeFonteDestDAO = factory.RelGastosSaudeFonteDestDAO
#End Region

#Region "Construtores"

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            relGastosSaudeFonteDestDAO = factory.RelGastosSaudeFonteDestDAO
        End If
    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' The entity is validated before the database is touched. An invalid one is reported, and the
    ''' method returns False.
    ''' </summary>
    Public Function Adicionar(ByVal parIdGastosSaude As Short, ByVal parCdFonteDestinacao As String, ByVal parAnoVigencia As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRelGastosSaudeFonteDestServico.Adicionar

        Dim relGastosSaudeFonteDest As New RelGastosSaudeFonteDest(parIdGastosSaude, parCdFonteDestinacao, parAnoVigencia)

        If Not relGastosSaudeFonteDest.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(relGastosSaudeFonteDest.Erros)
            Return False
        End If

        ' Because of AndAlso, the insert runs only when Existe returns False, so adding an
        ' existing link does nothing and still returns True. Only a failed insert is reported.
        If Not relGastosSaudeFonteDestDAO.Existe(relGastosSaudeFonteDest, parDataBasePPA) AndAlso Not relGastosSaudeFonteDestDAO.Adicionar(relGastosSaudeFonteDest, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o relacionamento.")
        End If

        Return True

    End Function

    Public Function Deletar(ByVal parIdGastosSaude As Short, ByVal parCdFonteDestinacao As String, ByVal parAnoVigencia As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRelGastosSaudeFonteDestServico.Deletar

        ' The key object is built without the EhValido check that Adicionar performs. A failed
        ' delete is reported through TratamentoExcecoes.
        Dim relGastosSaudeFonteDest As New RelGastosSaudeFonteDest(parIdGastosSaude, parCdFonteDestinacao, parAnoVigencia)

        If Not relGastosSaudeFonteDestDAO.Deletar(relGastosSaudeFonteDest, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível deletar relacionamento.")
        End If

        Return True

    End Function

#End Region

End Class
