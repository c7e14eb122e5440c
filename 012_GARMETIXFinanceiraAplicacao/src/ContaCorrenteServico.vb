' Reads the common elements attached to a conta corrente code through a shared DAO, and exposes
' them as full objects, as their ids, or as their field names. The field-name list is widened with
' extra names kept in a per-instance dictionary that the constructor fills, so one key can pull in
' several dependent fields. The provider, factory and DAO are shared across instances, and the
' mock switch in the constructor replaces them for all.
Imports System.Collections.Generic
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports SULibrary
Imports VBLibrary

Public Class ContaCorrenteServico
    Implements IContaCorrenteServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared contaCorrenteDao As IContaCorrenteDAO = factory.ContaCorrenteDAO
    ''' <summary>
    ''' Maps a field name to the extra field names to append when that field is present. It is
    ''' filled only in the constructor.
    ''' </summary>
    Private ListaElementoComumAdicionais As Dictionary(Of String, String()) = New Dictionary(Of String, String())

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        ' Runs once per instance on a new dictionary, so Add never meets a duplicate key here.
        ListaElementoComumAdicionais.Add("nrEmpenho", {"dtAnoEmissao", "idEmpenho", "nrSequenciaSubEmpenho"})
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            contaCorrenteDao = factory.ContaCorrenteDAO
        End If
        AutoMapperConfig.InicializarAutoMapperComplementoFonte()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        CType(contaCorrenteDao, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterListaIdElementoComum(parCdContaCorrenteTCE As Integer, parDataBasePPA As DAODatabase) As List(Of Short) Implements IContaCorrenteServico.ObterListaIdElementoComum
        Dim lListaElementoComum As List(Of ElementoComum) = ObterListaElementoComum(parCdContaCorrenteTCE, parDataBasePPA)
        ' Projects the ids in the DAO's order; an empty element list gives an empty id list.
        Return lListaElementoComum.Select(Function(inElemento) inElemento.idElementoComum).ToList()

    End Function

    Public Function ObterListaDsCampoElementoComum(parCdContaCorrenteTCE As Integer, parDataBasePPA As DAODatabase) As List(Of String) Implements IContaCorrenteServico.ObterListaDsCampoElementoComum
        Dim lListaElementoComum As List(Of ElementoComum) = ObterListaElementoComum(parCdContaCorrenteTCE, parDataBasePPA)

        Dim lListaElementoComumCampos As List(Of String) = lListaElementoComum.Select(Function(inElemento) inElemento.dsCampoElementoComum).ToList()

        ' Extras are gathered in a separate list because adding to lListaElementoComumCampos
        ' inside its own For Each would throw InvalidOperationException.
        Dim lItensAdicionar As New List(Of String)
        For Each inItem As String In lListaElementoComumCampos
            If ListaElementoComumAdicionais.ContainsKey(inItem) Then
                lItensAdicionar.AddRange(ListaElementoComumAdicionais.Item(inItem))
            End If
        Next
        ' Extras go at the end, not beside their key: ["nrEmpenho", "cdX"] becomes ["nrEmpenho",
        ' "cdX", "dtAnoEmissao", "idEmpenho", "nrSequenciaSubEmpenho"]. A key that occurs twice
        ' adds its extras twice.
        lListaElementoComumCampos.AddRange(lItensAdicionar)
        Return lListaElementoComumCampos
    End Function

    ''' <summary>
    ''' Both list methods above go through here, so each of their calls makes a fresh DAO query.
    ''' </summary>
    Public Function ObterListaElementoComum(parCdContaCorrente As Integer, parDatabasePPA As DAODatabase) As List(Of ElementoComum) Implements IContaCorrenteServico.ObterListaElementoComum
        Return contaCorrenteDao.ObterElementosComum(parCdContaCorrente, parDatabasePPA)
    End Function


End Class
