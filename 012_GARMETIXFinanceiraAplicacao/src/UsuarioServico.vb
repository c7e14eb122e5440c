' Reads system users through a Shared DAO and maps them to UsuarioViewModel with AutoMapper. Two
' lookups return raw values instead: the ObterEmailUsuario string and a TipoPlanilhaEnu value. The
' provider, factory and DAO are Shared and are redirected for all instances when an instance is
' constructed with dataProviderMock True. The constructor also prepares the AutoMapper
' configuration.
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Public Class UsuarioServico : Implements IUsuarioServico

#Region "attributes"
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared usuarioDAO As IUsuarioDAO = factory.UsuarioDAO
#End Region

    ''' <summary>
    ''' The Shared DAO is disposed whatever disposing says, so both the public Dispose and any
    ''' override reach the object all instances use.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

        usuarioDAO.Dispose()

    End Sub

    Public Sub Dispose() Implements IUsuarioServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            usuarioDAO = factory.UsuarioDAO
        End If
        InicializarAutoMapperUsuario()
    End Sub

    Public Function ObterEmailUsuario(parcdUsuarioSistema As Integer, parDataBaseMovto As DAODatabase) As String Implements IUsuarioServico.ObterEmailUsuario
        Return usuarioDAO.ObterEmailUsuario(parcdUsuarioSistema, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Users are mapped one at a time into a new list, so the DAO has to return a collection rather
    ''' than Nothing.
    ''' </summary>
    Public Function ObterTodos(ByVal parDataBaseMovto As DAODatabase) As ICollection(Of UsuarioViewModel) Implements IUsuarioServico.ObterTodos
        Dim itens = New List(Of UsuarioViewModel)
        Dim usuarios As ICollection(Of Usuario) = usuarioDAO.ObterTodos(parDataBaseMovto)
        For Each usuarioItem In usuarios
            itens.Add(Mapper.Map(Of Usuario, UsuarioViewModel)(usuarioItem))
        Next
        Return itens
    End Function

    Public Function ObterPorCdUsuarioSistema(ByVal parcdUsuarioSistema As Integer, parDataBaseMovto As DAODatabase) As UsuarioViewModel Implements IUsuarioServico.ObterPorCdUsuarioSistema
        Return Mapper.Map(Of Usuario, UsuarioViewModel)(usuarioDAO.ObterPorCdUsuarioSistema(parcdUsuarioSistema, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Only InPrevisao passes through. A user stored with any other value returns SemPlanilha, and
    ''' so does a code for which the DAO finds no user.
    ''' </summary>
    Public Function ObterTipoPlanilha(ByVal parcdUsuarioSistema As Integer, parDataBaseMovto As DAODatabase) As TipoPlanilhaEnu Implements IUsuarioServico.ObterTipoPlanilha
        Dim usuarioEncontrado As Usuario

        usuarioEncontrado = usuarioDAO.ObterPorCdUsuarioSistema(parcdUsuarioSistema, parDataBaseMovto)

        If Not usuarioEncontrado Is Nothing Then
            If usuarioEncontrado.inPlanilha = TipoPlanilhaEnu.InPrevisao Then
                Return usuarioEncontrado.inPlanilha
            Else
                Return TipoPlanilhaEnu.SemPlanilha
            End If
        End If

        Return TipoPlanilhaEnu.SemPlanilha

    End Function
End Class
