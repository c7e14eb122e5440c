' Service for currencies. Writes and reads go to the currency DAO taken from a Shared factory, and
' reads are mapped from Moeda to MoedaViewModel with AutoMapper. The constructor can switch the
' Shared provider, factory and DAO to the mock provider named in the assembly's config, and that
' switch then applies to every instance. MontarInformacoesAdicionais turns one currency into a
' short text block, and Consultar opens a lookup screen over the DAO's query.
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports AutoMapper

''' <summary>
''' Responsavel por implementar as funções de servico referentes a entidade Moeda
''' </summary>
Public Class MoedaServico
    Implements IMoedaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared moedaDao As IMoedaDao = factory.MoedaDao


    ''' <summary>
    ''' Disposes the DAO kept in the Shared field; the disposing flag is not consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        moedaDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' Se teste unitário então força o DataProvider para Mock
        If dataProviderMock Then
            ' The mock provider name comes from the DataProviderMock setting in the config file of
            ' the executing assembly itself.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            moedaDao = factory.MoedaDao
        End If

        ' Mappings are set up on each construction, before Obter and the other reads call
        ' Mapper.Map.
        AutoMapperConfig.InicializarAutoMapperMoeda()

    End Sub


    ''' <summary>
    ''' Passes the fields straight to the DAO with no mapping; parUtilizaCotacao is a String, not a
    ''' Boolean.
    ''' </summary>
    Public Function Adicionar(ByVal parNome As String, ByVal parSimbolo As String, ByVal parUtilizaCotacao As String, parDataBasePPA As DAODatabase) As Boolean Implements IMoedaServico.Adicionar
        Return moedaDao.Adicionar(parNome, parSimbolo, parUtilizaCotacao, parDataBasePPA)
    End Function

    Public Function Obter(ByVal parCodigo As Integer, parDataBasePPA As DAODatabase) As MoedaViewModel Implements IMoedaServico.Obter
        Return Mapper.Map(Of Moeda, MoedaViewModel)(moedaDao.Obter(parCodigo, parDataBasePPA))
    End Function

    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of MoedaViewModel) Implements IMoedaServico.ObterTodas
        Dim lista As New List(Of MoedaViewModel)

        Dim item As Moeda
        For Each item In moedaDao.ObterTodas(parDataBasePPA)
            lista.Add(Mapper.Map(Of Moeda, MoedaViewModel)(item))
        Next

        Return lista
    End Function

    Public Function MontarInformacoesAdicionais(parCodigo As Integer, parDataBasePPA As DAODatabase) As String Implements IMoedaServico.MontarInformacoesAdicionais
        ' Definição da string de retorno
        Dim strResult As String = String.Empty

        Dim itemViewModel = Mapper.Map(Of Moeda, MoedaViewModel)(moedaDao.Obter(parCodigo, parDataBasePPA))
        ' An unknown code yields an empty string instead of the text block.
        If itemViewModel Is Nothing Then Return String.Empty

        ' The result is a header, a dashed rule, then the name and the symbol, each line ending in
        ' vbCrLf.
        strResult += String.Format("Dados Moeda: {0}", vbCrLf)
        strResult += String.Format("---------------------------------------------------------{0}", vbCrLf)
        strResult += String.Format("Moeda: {0}", itemViewModel.Nome)
        strResult += vbCrLf
        strResult += String.Format("Símbolo: {0}", itemViewModel.Simbolo)
        strResult += vbCrLf

        Return strResult
    End Function

    Public Function Consultar(parDataBasePPA As DAODatabase) As MoedaViewModel Implements IMoedaServico.Consultar
        Dim item As New MoedaViewModel()

        ' Returns Nothing when the lookup screen reports no selection; otherwise returns the item
        ' variable handed to it.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of MoedaViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, moedaDao.ObterConsultaSql, "Moedas", "MOEDA", "ID @NOME SIMBOLO", "Id Nome", "[Código] [Descrição] [Símbolo]", "7 60 15", 8000), item) Then
            Return Nothing
        Else
            Return item
        End If
    End Function


End Class
