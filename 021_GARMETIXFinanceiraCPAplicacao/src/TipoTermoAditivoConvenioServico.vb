' Adds, finds and selects types of convênio amendment (termo aditivo) in the PPA database. Records
' are mapped with AutoMapper between the domain class and the view model, and a DAO held in Shared
' fields does the data access, so all instances share it. The constructor registers the mappings
' and must run first. Consultar ties the search screen to ObterPorID: the screen yields only an
' Id, and the full record is then read again by Id.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports VBLibrary

Public Class TipoTermoAditivoConvenioServico
    Implements ITipoTermoAditivoConvenioServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Created on first use of the class; the constructor's mock branch replaces it for every
    ''' instance.
    ''' </summary>
    Private Shared tipoTermoAditivoConvenioDAO As ITipoTermoAditivoConvenioDAO = factory.TipoTermoAditivoConvenioDAO

    ''' <summary>
    ''' Disposes the Shared DAO, which other instances also hold.
    ''' </summary>
    Public Sub Dispose() Implements ITipoTermoAditivoConvenioServico.Dispose
        tipoTermoAditivoConvenioDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' The mock provider name comes from the DataProviderMock app setting of this
            ' assembly's config file.
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoTermoAditivoConvenioDAO = factory.TipoTermoAditivoConvenioDAO
        End If

        InicializarAutoMapperTipoTermoAditivoConvenio()
    End Sub

    Public Function Adicionar(ByVal parTipoTermo As TipoTermoAditivoConvenioViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements ITipoTermoAditivoConvenioServico.Adicionar
        Dim tipoTermoAditivoConvenioDO As TipoTermoAditivoConvenio = Mapper.Map(Of TipoTermoAditivoConvenioViewModel, TipoTermoAditivoConvenio)(parTipoTermo)

        ' Validation errors from the domain object are handed to TratamentoExcecoes.
        If Not tipoTermoAditivoConvenioDO.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(tipoTermoAditivoConvenioDO.Erros)
        End If

        Return tipoTermoAditivoConvenioDAO.Adicionar(tipoTermoAditivoConvenioDO, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Looks up by the user-facing code; ObterPorID below looks up by internal Id. Both map
    ''' whatever the DAO returns.
    ''' </summary>
    Public Function ObterPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenioViewModel Implements ITipoTermoAditivoConvenioServico.ObterPorCodigo
        Return Mapper.Map(Of TipoTermoAditivoConvenio, TipoTermoAditivoConvenioViewModel)(tipoTermoAditivoConvenioDAO.ObterPorCodigo(parCodigo, parDataBasePPA))
    End Function

    Public Function ObterPorID(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenioViewModel Implements ITipoTermoAditivoConvenioServico.ObterPorID
        Return Mapper.Map(Of TipoTermoAditivoConvenio, TipoTermoAditivoConvenioViewModel)(tipoTermoAditivoConvenioDAO.ObterPorID(parID, parDataBasePPA))
    End Function

    Public Function Consultar(ByVal parDataBasePPA As DAODatabase) As TipoTermoAditivoConvenioViewModel Implements ITipoTermoAditivoConvenioServico.Consultar
        Dim ParaTelaConsulta As New TipoTermoAditivoConvenioViewModel

        ' The search screen gets the query from the DAO, the title, the table name, the searchable
        ' fields, "Id" as the key field, the column headers, and layout values passed as given.
        If PesquisaTabela.fugExecutaTelaConsulta(Of TipoTermoAditivoConvenioViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, tipoTermoAditivoConvenioDAO.ObterSQLConsulta(),
                                                                                     "Tipo do Termo Aditivo",
                                                                                     "TIPO_TEMPO_ADITIVO_CONVENIO",
                                                                                     "CODIGO @DESCRICAO",
                                                                                     "Id",
                                                                                     "[Código] [Descrição]",
                                                                                     "8 67",
                                                                                     9000), ParaTelaConsulta) Then
            ' Only the Id chosen on the screen is used, and the record is re-read through
            ' ObterPorID, so the result carries every mapped field and not just the columns shown
            ' on the screen.
            Return ObterPorID(ParaTelaConsulta.Id, parDataBasePPA)
        Else
            Return Nothing
        End If

    End Function

End Class
