' Reads and writes decimal Anexo06Meta values identified by exercise, UnidadeGestora, line number
' and type, and offers range queries over several units and exercises. Every call goes to one
' Shared IAnexo06MetaDAO bound to the "ado.net" factory, unless a constructor with
' dataProviderMock True rebinds it for all instances. Most methods pass straight through.
' AtualizaValor adds upsert logic: it calls ExisteValor first and then calls either the DAO update
' or the DAO insert. ObterTodos is the only method that maps domain objects to view models, and it
' relies on the maps the constructor registers.
Imports GARMETIX.Financeira.CP.Dados
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection

Public Class Anexo06MetaServico
    Implements IAnexo06MetaServico

    ''' <summary>
    ''' Shared state: provider, factory and DAO are initialised once per type and shared by every
    ''' instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared Anexo06MetaDAO As IAnexo06MetaDAO = factory.Anexo06MetaDAO

    Public Sub Dispose() Implements IAnexo06MetaServico.Dispose

        ' Disposing the Shared DAO affects every instance of this service, not only this one.
        Anexo06MetaDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If (dataProviderMock) Then
            ' The provider name comes from the DataProviderMock app setting in the config file of
            ' the executing assembly; if that key is missing, Settings returns Nothing and reading
            ' Value throws NullReferenceException.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = GARMETIX.Financeira.CP.Dados.DaoFactories.GetFactory(provider)
            Anexo06MetaDAO = factory.Anexo06MetaDAO
        End If

        AutoMapperConfig.InicializarAutoMapperAnexo06Meta()
    End Sub

    Public Function ExisteValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parDataBasePPA As DAODatabase) As Boolean Implements IAnexo06MetaServico.ExisteValor

        Return Anexo06MetaDAO.ExisteValor(parExercicio, parUnidadeGestora, parNumLinha, parTipo, parDataBasePPA)
    End Function

    ''' <summary>
    ''' This is Private, so it can be reached only through the IAnexo06MetaServico interface; it
    ''' inserts without an existence check, unlike AtualizaValor.
    ''' </summary>
    Private Function AdicionaValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parValor As Decimal, parDataBasePPA As DAODatabase) As Boolean Implements IAnexo06MetaServico.AdicionaValor

        Return Anexo06MetaDAO.AdicionaValor(parExercicio, parUnidadeGestora, parNumLinha, parTipo, parValor, parDataBasePPA)
    End Function

    Public Function AtualizaValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parValor As Decimal, parDataBasePPA As DAODatabase) As Boolean Implements IAnexo06MetaServico.AtualizaValor

        ' Upsert: for a key that has no row yet, ExisteValor returns False and the value is
        ' inserted; a second call with the same key finds the row and updates it instead. The
        ' result is whatever the chosen DAO call reports.
        Dim lRetorno As Boolean = False

        If (ExisteValor(parExercicio, parUnidadeGestora, parNumLinha, parTipo, parDataBasePPA)) Then

            lRetorno = Anexo06MetaDAO.AtualizaValor(parExercicio, parUnidadeGestora, parNumLinha, parTipo, parValor, parDataBasePPA)
        Else

            lRetorno = Anexo06MetaDAO.AdicionaValor(parExercicio, parUnidadeGestora, parNumLinha, parTipo, parValor, parDataBasePPA)
        End If

        Return lRetorno
    End Function

    Public Function ObterValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String, parDataBasePPA As DAODatabase) As Decimal Implements IAnexo06MetaServico.ObterValor

        Return Anexo06MetaDAO.ObterValor(parExercicio, parUnidadeGestora, parNumLinha, parTipo, parDataBasePPA)
    End Function

    Public Function ObterTodos(parUnidadesGestoras As String, parExercicioInicial As Integer, parExercicioFinal As Integer, parDataBaseCPE As DAODatabase) As ICollection(Of Anexo06MetaViewModel) Implements IAnexo06MetaServico.ObterTodos

        Dim lAnexo06MetaVM As Anexo06MetaViewModel
        Dim lListaAnexo06MetaVM As New List(Of Anexo06MetaViewModel)
        ' parUnidadesGestoras is a single String passed unchanged to the DAO, so it must be in
        ' whatever format the DAO expects; results keep the DAO order.
        Dim lListaAnexo06Meta As ICollection(Of Anexo06Meta) = Anexo06MetaDAO.ObterTodos(parUnidadesGestoras, parExercicioInicial, parExercicioFinal, parDataBaseCPE)

        For Each lAnexo06Meta In lListaAnexo06Meta

            lAnexo06MetaVM = Mapper.Map(Of Anexo06Meta, Anexo06MetaViewModel)(lAnexo06Meta)

            lListaAnexo06MetaVM.Add(lAnexo06MetaVM)
        Next

        Return lListaAnexo06MetaVM
    End Function

    Public Function ExisteRegistro(parUnidadesGestoras As String, parExercicioInicial As Integer, parExercicioFinal As Integer, parDataBaseCPE As DAODatabase) As Boolean Implements IAnexo06MetaServico.ExisteRegistro

        Return Anexo06MetaDAO.ExisteRegistro(parUnidadesGestoras, parExercicioInicial, parExercicioFinal, parDataBaseCPE)
    End Function
End Class
