' Looks up, lists, adds and selects bank-complement types in the PPA database. Records are mapped
' with AutoMapper between the domain class and the view model, and a DAO held in Shared fields
' does the data access, so all instances share it. The constructor registers the mappings and must
' run before any method. With the mock flag it rebuilds the factory and the DAO for every instance
' from the DataProviderMock app setting.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports VBLibrary

Public Class TipoComplementoBancarioServico
    Implements ITipoComplementoBancarioServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Created on first use of the class from the "ado.net" factory; the constructor's mock branch
    ''' replaces it.
    ''' </summary>
    Private Shared tipoComplementoBancarioDAO As ITipoComplementoBancarioDAO = factory.TipoComplementoBancarioDAO

    ''' <summary>
    ''' Disposes the Shared DAO for all instances, not only this one.
    ''' </summary>
    Public Sub Dispose() Implements ITipoComplementoBancarioServico.Dispose
        tipoComplementoBancarioDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoComplementoBancarioDAO = factory.TipoComplementoBancarioDAO
        End If

        InicializarAutoMapperTipoComplementoBancario()
    End Sub

    ''' <summary>
    ''' Resolves a code to its internal Id in the current exercise (ParametrosSistema.Exercicio). It
    ''' returns 0 when no record matches, so callers cannot tell "not found" apart from a record
    ''' whose Id is 0.
    ''' </summary>
    Public Function ObterID(parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As Integer Implements ITipoComplementoBancarioServico.ObterID
        Dim tipoComplementoBancarioDO As TipoComplementoBancario = tipoComplementoBancarioDAO.Obter(parCodigo, ParametrosSistema.Exercicio, parDataBasePPA)

        If Not tipoComplementoBancarioDO Is Nothing Then
            Return tipoComplementoBancarioDO.Id
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Looks up by internal Id; the overload below looks up by code and an explicit exercise
    ''' instead.
    ''' </summary>
    Public Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As TipoComplementoBancarioViewModel Implements ITipoComplementoBancarioServico.Obter
        Return Mapper.Map(Of TipoComplementoBancario, TipoComplementoBancarioViewModel)(tipoComplementoBancarioDAO.Obter(parID, parDataBasePPA))
    End Function

    Public Function Obter(parCodigo As Integer, parExercicio As Integer, ByVal parDataBasePPA As DAODatabase) As TipoComplementoBancarioViewModel Implements ITipoComplementoBancarioServico.Obter
        Return Mapper.Map(Of TipoComplementoBancario, TipoComplementoBancarioViewModel)(tipoComplementoBancarioDAO.Obter(parCodigo, parExercicio, parDataBasePPA))
    End Function

    Public Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of TipoComplementoBancarioViewModel) Implements ITipoComplementoBancarioServico.ObterTodos
        ' Each domain item is mapped into a new list; an empty collection from the DAO gives an
        ' empty list.
        Dim listaTipoComplementoBancarios As ICollection(Of TipoComplementoBancario) = tipoComplementoBancarioDAO.ObterTodos(parDataBasePPA)
        Dim listaTipoComplementoBancariosViewModel As New List(Of TipoComplementoBancarioViewModel)

        For Each TC In listaTipoComplementoBancarios
            listaTipoComplementoBancariosViewModel.Add(Mapper.Map(Of TipoComplementoBancario, TipoComplementoBancarioViewModel)(TC))
        Next

        Return listaTipoComplementoBancariosViewModel
    End Function

    Public Function Adicionar(ByVal parTipoComplemento As TipoComplementoBancarioViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements ITipoComplementoBancarioServico.Adicionar
        Dim TipoComplementoBancarioDO As TipoComplementoBancario = Mapper.Map(Of TipoComplementoBancarioViewModel, TipoComplementoBancario)(parTipoComplemento)

        ' An invalid object never reaches the DAO: its errors are passed to TratamentoExcecoes and
        ' False is returned.
        If Not TipoComplementoBancarioDO.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(TipoComplementoBancarioDO.Erros)
            Return False
        End If

        Return tipoComplementoBancarioDAO.Adicionar(TipoComplementoBancarioDO, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Opens the generic search screen over the DAO's query. The chosen row is filled directly into
    ''' ParaTelaConsulta and returned without a second read. Nothing is returned when the screen
    ''' reports no selection.
    ''' </summary>
    Public Function Consultar(ByVal parDataBasePPA As DAODatabase) As TipoComplementoBancarioViewModel Implements ITipoComplementoBancarioServico.Consultar
        Dim ParaTelaConsulta As New TipoComplementoBancarioViewModel

        ' The screen receives the connection from parDataBasePPA, the title "Complemento", the
        ' table name, the searchable fields, the key fields "Id Codigo", the column headers, and
        ' layout values passed as given.
        If PesquisaTabela.fugExecutaTelaConsulta(Of TipoComplementoBancarioViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, tipoComplementoBancarioDAO.ObterSQLConsulta(),
                                                                                     "Complemento",
                                                                                     "TIPO_COMPLEMENTO_BANCARIO",
                                                                                     "@CODIGO DESCRICAO",
                                                                                     "Id Codigo",
                                                                                     "[Código] [Descrição]",
                                                                                     "7 400",
                                                                                     12000), ParaTelaConsulta) Then
            Return ParaTelaConsulta
        Else
            Return Nothing
        End If

    End Function

End Class
