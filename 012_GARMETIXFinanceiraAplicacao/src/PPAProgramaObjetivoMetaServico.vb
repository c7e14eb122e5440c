' Loads, adds and removes the links between a PPA program and sustainable-development metas. For
' reads, each DAO row is mapped to a view model and enriched with its meta and objective from the
' two sustainable-development services. The DAO and factory are Shared, so every instance uses the
' same ones. The constructor sets up the AutoMapper maps before any method maps.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio


#Region "Implementacao"
''' <summary>
''' Classe de servico para Metas do objetivo
''' </summary>
''' <remarks></remarks>
Public Class PPAProgramaObjetivoMetaServico
    Implements IPPAProgramaObjetivoMetaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared PPAProgramaObjetivoMetaDao As IPPAProgramaObjetivoMetaDAO = factory.PPAProgramaObjetivoMetaDAO

    ''' <summary>
    ''' Passing True rebuilds the Shared factory and DAO from the DataProviderMock app setting,
    ''' switching every instance of this class, not only this one.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            PPAProgramaObjetivoMetaDao = factory.PPAProgramaObjetivoMetaDAO
        End If
        AutoMapperConfig.InicializarAutoMapperPPAProgramaObjetivoMeta()
    End Sub

    ''' <summary>
    ''' The DAO is Shared, so disposing it here disposes it for every instance of the class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        PPAProgramaObjetivoMetaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterMetaPorPrograma(parIdPPAPrograma As Integer, parDataBasePPA As DAODatabase) As List(Of PPAPRogramaObjetivoMetaViewModel) Implements IPPAProgramaObjetivoMetaServico.ObterMetaPorPrograma
        Dim lista = PPAProgramaObjetivoMetaDao.ObterMetaPorPrograma(parIdPPAPrograma, parDataBasePPA)
        Dim listaRetorno = New List(Of PPAPRogramaObjetivoMetaViewModel)()
        Dim linha As PPAPRogramaObjetivoMetaViewModel
        ' The helper services are built with False, so they keep their own default provider.
        Dim _metaDesenvolvimentoSustentavelServico As New MetaDesenvolvimentoSustentavelServico(False)
        Dim _objetivoDesenvolvimentoSustentavelServico As New ObjetivoDesenvolvimentoSustentavelServico(False)

        For Each item In lista
            linha = Mapper.Map(Of PPAProgramaObjetivoMeta, PPAPRogramaObjetivoMetaViewModel)(item)

            If Not linha Is Nothing Then
                ' A row whose mapping returns Nothing skips enrichment but is still added below,
                ' so the result has one entry per DAO row.
                linha.Meta = _metaDesenvolvimentoSustentavelServico.Obter(linha.ID_META_DESENVOLVIMENTO_SUSTENTAVEL, parDataBasePPA)
                ' The objective is fetched by the id on the loaded meta's objective, so it follows
                ' the meta.
                linha.Objetivo = _objetivoDesenvolvimentoSustentavelServico.Obter(linha.Meta.Objetivo.Id, parDataBasePPA)
            End If

            listaRetorno.Add(linha)
        Next
        Return listaRetorno
    End Function

    Public Function Adicionar(parListaPPAProgramaObjetivoMeta As List(Of PPAPRogramaObjetivoMetaViewModel), parDataBasePPA As DAODatabase) As Boolean Implements IPPAProgramaObjetivoMetaServico.Adicionar
        For Each item In parListaPPAProgramaObjetivoMeta
            Dim _ms = Mapper.Map(Of PPAPRogramaObjetivoMetaViewModel, PPAProgramaObjetivoMeta)(item)
            ' Sets both keys straight from the view model, whatever the mapping produced.
            _ms.ID_PPAPROGRAMA = item.ID_PPAPROGRAMA
            _ms.ID_META_DESENVOLVIMENTO_SUSTENTAVEL = item.ID_META_DESENVOLVIMENTO_SUSTENTAVEL
            PPAProgramaObjetivoMetaDao.Adicionar(_ms, parDataBasePPA)
        Next

        ' Returns True whatever the DAO calls return; an empty list writes nothing and still
        ' returns True.
        Return True
    End Function

    Public Function Remover(parIDPPAPrograma As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IPPAProgramaObjetivoMetaServico.Remover
        Return PPAProgramaObjetivoMetaDao.Remover(parIDPPAPrograma, parDataBasePPA)
    End Function
End Class
#End Region '/ Implementacao
