' Converts municipality records between the DAO entities and view models with AutoMapper, opens
' lookup dialogs over the municipality SQL, and imports lists by inserting or updating each item.
' The provider, factory and DAO are Shared, so every instance uses the same DAO. Constructing an
' instance with the mock flag replaces them for all instances. Importar reads every stored record
' once, matches incoming items by Codigo, and then sends each one to Atualizar or Adicionar,
' stopping at the first failure.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary


Public Class MunicipioServico
    Implements IMunicipioServico

    ''' <summary>
    ''' Atualizar and Adicionar compare this against "mock" to skip validation and persistence.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' These run once, when the type initializes, so the DAO starts on the "ado.net" provider until
    ''' a mock-flagged constructor replaces it.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared municipioDao As IMunicipioDAO = factory.MunicipioDAO

    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the DataProviderMock setting from the executing assembly's config file. The
            ' write methods short-circuit only if the value is exactly "mock".
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            municipioDao = factory.MunicipioDAO
        End If

        ' Runs on every construction so the municipality mappings exist before any Map call below.
        AutoMapperConfig.InicializarAutoMapperMunicipio()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The DAO is Shared, so this disposes the instance every other service object is also
        ' using.
        municipioDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Each entity is mapped one by one into a new list; an empty DAO result yields an empty list.
    ''' </summary>
    Public Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of MunicipioViewModel) Implements IMunicipioServico.ObterTodos
        Dim municipios As ICollection(Of Municipio) = municipioDao.ObterTodos(parDataBasePPA)
        Dim municipioViewModels As List(Of MunicipioViewModel) = New List(Of MunicipioViewModel)()
        For Each municipio As Municipio In municipios
            municipioViewModels.Add(AutoMapper.Mapper.Map(Of Municipio, MunicipioViewModel)(municipio))
        Next

        Return municipioViewModels
    End Function


    Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As MunicipioViewModel Implements IMunicipioServico.Obter
        Return AutoMapper.Mapper.Map(Of Municipio, MunicipioViewModel)(municipioDao.Obter(parID, parDataBasePPA))
    End Function

    Function Obter(ByVal parNomeMunicipio As String, ByVal parUF As String, ByVal parDataBasePPA As DAODatabase) As MunicipioViewModel Implements IMunicipioServico.Obter
        Return AutoMapper.Mapper.Map(Of Municipio, MunicipioViewModel)(municipioDao.Obter(parNomeMunicipio, parUF, parDataBasePPA))
    End Function

    Function ObterCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As MunicipioViewModel Implements IMunicipioServico.ObterCodigo
        Return AutoMapper.Mapper.Map(Of Municipio, MunicipioViewModel)(municipioDao.ObterCodigo(parCodigo, parDataBasePPA))
    End Function

    ''' <summary>
    ''' The "@" prefix is on Nome when ordering by name and on Codigo otherwise. The first id list
    ''' is given three captions and widths. Returns the filled model when the dialog reports a
    ''' selection, otherwise Nothing.
    ''' </summary>
    Function Consultar(ByVal parOrdenaPorNome As Boolean, ByVal parDataBasePPA As DAODatabase) As MunicipioViewModel Implements IMunicipioServico.Consultar
        Dim municipioSelecionado As New MunicipioViewModel

        ' A PARTIR DAQUI O CODIGO É PADRAO PARA TODAS AS TELAS DE CONSULTA DE TABELA
        If PesquisaTabela.fugExecutaTelaConsulta(Of MunicipioViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, municipioDao.ObterSQLConsulta(parOrdenaPorNome), "Municipio", "Municipio", If(parOrdenaPorNome, "Codigo @Nome UnidadeFederacao", "@Codigo CodigoReduzido Nome UnidadeFederacao"), "ID Codigo Nome UnidadeFederacao", "[Código] [Nome] [UF]", "8 50 6", 8500.0), municipioSelecionado) Then
            Return municipioSelecionado
        End If

        Return Nothing
    End Function

    Function Consultar(ByVal parOrdenaPorNome As Boolean, ByVal parUF As String, ByVal parMostrarReduzido As Boolean, ByVal parDataBasePPA As DAODatabase) As MunicipioViewModel Implements IMunicipioServico.Consultar

        Dim municipioSelecionado As New MunicipioViewModel

        Dim strColunas As String = "@Codigo CodigoReduzido Nome UnidadeFederacao"
        Dim strVariaveis As String = "ID Codigo CodigoReduzido Nome UnidadeFederacao"
        Dim strCaptions As String = "[Código] [Cód. Reduzido] [Nome] [UF]"
        Dim strTamanhos As String = "8 13 50 6"

        ' Example: with parMostrarReduzido False and parOrdenaPorNome True, the columns become
        ' "Codigo @Nome UnidadeFederacao" with widths "13 50 6". With it True and ordering by
        ' code, the four-column defaults stay.
        If Not parMostrarReduzido Then
            strColunas = "@Codigo Nome UnidadeFederacao"
            If parOrdenaPorNome Then strColunas = "Codigo @Nome UnidadeFederacao"
            strVariaveis = "ID Codigo Nome UnidadeFederacao"
            strCaptions = "[Código] [Nome] [UF]"
            strTamanhos = "13 50 6"
        Else
            If parOrdenaPorNome Then strColunas = "Codigo CodigoReduzido @Nome UnidadeFederacao"
        End If

        Dim pegaSql = municipioDao.ObterSQLConsulta(parOrdenaPorNome)
        ' A null or empty UF keeps the unfiltered query; any other value switches to the
        ' state-filtered SQL.
        If Not String.IsNullOrEmpty(parUF) Then pegaSql = municipioDao.ObterSQLConsultaPorEstado(parOrdenaPorNome, parUF)

        ' A PARTIR DAQUI O CODIGO É PADRAO PARA TODAS AS TELAS DE CONSULTA DE TABELA
        If PesquisaTabela.fugExecutaTelaConsulta(Of MunicipioViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, pegaSql, "Município", "Municipio", strColunas, strVariaveis, strCaptions, strTamanhos, 9000.0), municipioSelecionado) Then
            Return municipioSelecionado
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Linear search by Codigo that returns the list's own object for the first match. If nothing
    ''' matches, the flag is False and a blank model is returned for insertion.
    ''' </summary>
    Private Function ObterMunicipioLista(ByVal parListaBancoViewModel As ICollection(Of MunicipioViewModel), ByVal parCodigo As Integer, ByRef parExisteMunicipio As Boolean) As MunicipioViewModel
        parExisteMunicipio = False
        For Each municipioViewModel As MunicipioViewModel In parListaBancoViewModel
            If municipioViewModel.Codigo = parCodigo Then
                parExisteMunicipio = True
                Return municipioViewModel
            End If
        Next
        Return New MunicipioViewModel()
    End Function

    ''' <summary>
    ''' Copies only these four fields onto the base object, which is modified in place; its other
    ''' properties keep their loaded values.
    ''' </summary>
    Private Function SubstituirInformacoesMunicipio(ByVal parDadosBase As MunicipioViewModel, ByVal parDadosAtualizar As MunicipioViewModel) As MunicipioViewModel
        parDadosBase.Codigo = parDadosAtualizar.Codigo
        parDadosBase.CodigoReduzido = parDadosAtualizar.CodigoReduzido
        parDadosBase.Nome = parDadosAtualizar.Nome
        parDadosBase.UnidadeFederacao = parDadosAtualizar.UnidadeFederacao
        Return parDadosBase
    End Function


    ''' <summary>
    ''' Example: with three items where the second fails validation, the first is already saved,
    ''' False is returned, and the third is never processed. listaBanco is not refreshed, so two
    ''' input items with the same new Codigo are both sent to Adicionar.
    ''' </summary>
    Function Importar(ByVal parListaMunicipio As ICollection(Of MunicipioViewModel), ByVal parDataBasePPA As DAODatabase) As Boolean Implements IMunicipioServico.Importar
        Dim existeMunicipio As Boolean
        Dim listaBanco As ICollection(Of MunicipioViewModel) = ObterTodos(parDataBasePPA)

        For Each municipioViewModel As MunicipioViewModel In parListaMunicipio
            Dim municipioRequisicao As MunicipioViewModel = ObterMunicipioLista(listaBanco, municipioViewModel.Codigo, existeMunicipio)
            municipioRequisicao = SubstituirInformacoesMunicipio(municipioRequisicao, municipioViewModel)
            If (existeMunicipio = True) Then
                If (Not Atualizar(municipioRequisicao, parDataBasePPA)) Then
                    Return False
                End If
            Else
                If (Not Adicionar(municipioRequisicao, parDataBasePPA)) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    Function Atualizar(ByVal parMunicipio As MunicipioViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IMunicipioServico.Atualizar
        Dim municipio As Municipio = AutoMapper.Mapper.Map(Of MunicipioViewModel, Municipio)(parMunicipio)

        ' PARA DADOS EM MEMORIA
        If provider = "mock" Then
            Return True
        End If

        ' Validation errors are passed to TratamentoExcecoes and the DAO is not called.
        If Not municipio.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(municipio.Erros)
            Return False
        End If

        Return municipioDao.Atualizar(municipio, parDataBasePPA)
    End Function

    Function Adicionar(ByVal parMunicipio As MunicipioViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IMunicipioServico.Adicionar
        Dim municipio As Municipio = AutoMapper.Mapper.Map(Of MunicipioViewModel, Municipio)(parMunicipio)

        ' PARA DADOS EM MEMORIA
        If provider = "mock" Then
            Return True
        End If

        If Not municipio.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(municipio.Erros)
            Return False
        End If

        ' The result is whatever the DAO reports for the insert.
        Return municipioDao.Adicionar(municipio, parDataBasePPA)
    End Function

End Class
