' Exposes Anexo06Linha records as view models: it maps between Anexo06LinhaViewModel and the
' Anexo06Linha domain type through AutoMapper and delegates storage to an IAnexo06LinhaDAO. The
' factory and DAO sit in Shared fields, so every instance works through the same DAO. The
' constructor registers the AutoMapper maps, so it must run before Adicionar or ObterTodos maps
' anything.
Imports GARMETIX.Financeira.CP.Dados
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Utils

Public Class Anexo06LinhaServico
    Implements IAnexo06LinhaServico

    ''' <summary>
    ''' These Shared defaults bind to the "ado.net" factory on first use of the type; a constructor
    ''' call with dataProviderMock True rebinds them for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared Anexo06LinhaDAO As IAnexo06LinhaDAO = factory.Anexo06LinhaDAO

    Public Sub Dispose() Implements IAnexo06LinhaServico.Dispose

        ' The DAO is Shared, so disposing it through one instance also disposes the DAO that every
        ' other instance holds.
        Anexo06LinhaDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If (dataProviderMock) Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = GARMETIX.Financeira.CP.Dados.DaoFactories.GetFactory(provider)
            Anexo06LinhaDAO = factory.Anexo06LinhaDAO
        End If

        AutoMapperConfig.InicializarAutoMapperAnexo06Linha()
    End Sub

    Public Function Adicionar(anexo06Linha As Anexo06LinhaViewModel, parDataBasePPA As DAODatabase) As Boolean Implements IAnexo06LinhaServico.Adicionar
        Dim lAnexo06Linha As Anexo06Linha = AutoMapper.Mapper.Map(Of Anexo06LinhaViewModel, Anexo06Linha)(anexo06Linha)

        ' Validation runs on the mapped domain object, not on the view model; the DAO insert below
        ' runs only if sugRepassaMensagemExcecao returns instead of throwing.
        If (lAnexo06Linha.EhValido = False) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(lAnexo06Linha.Erros)
        End If

        Return Anexo06LinhaDAO.Adicionar(lAnexo06Linha, parDataBasePPA)
    End Function


    Public Function ObterTodos(parExercicio As Integer, parTipo As String, parSomenteAnaliticas As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of Anexo06LinhaViewModel) Implements IAnexo06LinhaServico.ObterTodos

        Dim lAnexo06LinhaVM As Anexo06LinhaViewModel
        Dim lListaAnexo06LinhaVM As New List(Of Anexo06LinhaViewModel)
        Dim lListaAnexo06Linha As ICollection(Of Anexo06Linha) = Anexo06LinhaDAO.ObterTodos(parExercicio, parTipo, parSomenteAnaliticas, parDataBasePPA)

        ' Rows are mapped one at a time in the order the DAO returns them; an empty DAO result
        ' gives an empty list, while Nothing would fail in For Each.
        For Each lAnexo06Linha In lListaAnexo06Linha

            lAnexo06LinhaVM = Mapper.Map(Of Anexo06Linha, Anexo06LinhaViewModel)(lAnexo06Linha)

            lListaAnexo06LinhaVM.Add(lAnexo06LinhaVM)
        Next

        Return lListaAnexo06LinhaVM
    End Function
End Class
