' Exposes TipoFundamentoLegal data through a Shared DAO, both seeding initial rows and listing all
' of them. It also turns a TipoFundamentoLegalEnum value into its description text without
' touching the database.
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports System.Configuration

Public Class TipoFundamentoLegalServico
    Implements ITipoFundamentoLegalServico

    ''' <summary>
    ''' provider must come before factory and the DAO so that Shared initialisation reads it already
    ''' set. The constructor's mock switch overwrites all three for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared TipoFundamentoLegalDAO As ITipoFundamentoLegalDAO = factory.TipoFundamentoLegalDAO

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            TipoFundamentoLegalDAO = factory.TipoFundamentoLegalDAO
        End If
        AutoMapperConfig.InicializarAutoMapperTipoFundamentoLegal()
    End Sub

#Region "Disposable Support"

    Public Sub Dispose() Implements IDisposable.Dispose
        TipoFundamentoLegalDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Banco PPA"

    ''' <summary>
    ''' Hands seeding entirely to the DAO and returns its result.
    ''' </summary>
    Public Function InsereDadosIniciais(DB As DAODatabase) As Boolean Implements ITipoFundamentoLegalServico.InsereDadosIniciais
        Return TipoFundamentoLegalDAO.InsereDadosIniciais(DB)
    End Function

    ''' <summary>
    ''' Maps each DAO item to a TipoFundamentoLegalViewModel in the order returned; an empty DAO
    ''' collection gives an empty list.
    ''' </summary>
    Public Function ObterTodos(DB As DAODatabase) As ICollection(Of TipoFundamentoLegalViewModel) Implements ITipoFundamentoLegalServico.ObterTodos
        Dim listTipoFundamentoLegal As ICollection(Of TipoFundamentoLegal) = TipoFundamentoLegalDAO.ObterTodos(DB)
        Dim listTipoFundamentoLegalVW As New List(Of TipoFundamentoLegalViewModel)
        For Each objProjetoAtividade In listTipoFundamentoLegal
            listTipoFundamentoLegalVW.Add(AutoMapper.Mapper.Map(Of TipoFundamentoLegal, TipoFundamentoLegalViewModel)(objProjetoAtividade))
        Next

        Return listTipoFundamentoLegalVW
    End Function

    ''' <summary>
    ''' Uses EnumHelper.GetEnumDescription on the enum value, so no DAO or database is involved and
    ''' the result depends only on parTipoFundamento.
    ''' </summary>
    Public Function ObterDescricao(parTipoFundamento As TipoFundamentoLegalEnum) As String Implements ITipoFundamentoLegalServico.ObterDescricao
        Return EnumHelper.GetEnumDescription(parTipoFundamento)
    End Function

#End Region

End Class
