' Pulls public reference data from the IBGE and Banco Central web services and hands it to the
' per-entity services that store it. Each public Atualizar method follows the same path: fetch
' JSON or a CSV file through glfImportacaoDadosWS, reshape it into view models (here or in
' glfTratamentoDadosBacen), then pass the list and the caller's DAODatabase to the matching
' service's Importar. The Atualizar methods return False at the first failed step, and any
' exception is handed to TratamentoExcecoes and also turned into False. The entity services are
' created together in the constructor and released together by Dispose.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

''' <summary>
''' Classe de serviço para Atualização dos cadastros do GARMETIX.Financeira 
''' </summary>
''' <remarks></remarks>
Public Class AtualizacaoCadastrosServico : Implements IAtualizacaoCadastrosServico

#Region "Implementação da Interface IDisposable"
    ' implementação com override permite que, caso venha a existir uma herença no futuro,
    ' esse código possa ser aproveitado sem precisar ser reescrito
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        'se for adicionado novas variáveis de objetos disposiveis estas for disposte aqui ========
        glfBancoServico.Dispose()
        glfAgenciaServico.Dispose()
        glfMunicipioServico.Dispose()
        glfPostoAtendimentoServico.Dispose()
        glfAgenciaBacenServico.Dispose()

    End Sub
    'implementação do Method Dispose da interface
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases the entity services through the overridable overload, then tells the garbage
        ' collector that no finalizer run is needed for this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Declaração das variáveis"
    ''' <summary>
    ''' Shared by every download in the class; ObterJSON deserializes each response into the type
    ''' given as its type argument.
    ''' </summary>
    Private glfImportacaoDadosWS As GARMETIX.Financeira.Utils.ImportacaoDadosWS
    ''' <summary>
    ''' Turns raw Banco Central data (a CSV path or an OData Value list) into view models; some of
    ''' its methods also receive the database connection.
    ''' </summary>
    Private glfTratamentoDadosBacen As ITratamentoDadosBacenServico
    Private glfBancoServico As IBancoServico
    Private glfAgenciaServico As IAgenciaServico
    Private glfMunicipioServico As IMunicipioServico
    Private glfPostoAtendimentoServico As IPostoAtendimentoServico
    Private glfAgenciaBacenServico As IAgenciaBacenServico

    'criar a as declarações de Urls nesta parte de constantes
    Const UrlMunicipiosIBGE As String = "https://servicodados.ibge.gov.br/api/v1/localidades/municipios"
    ''' <summary>
    ''' This source is a CSV file rather than an OData feed, so AtualizarBanco saves it to disk
    ''' before parsing it.
    ''' </summary>
    Const UrlRelacaoBancos As String = "https://www.bcb.gov.br/pom/spb/estatistica/port/ParticipantesSTRport.csv"
    ''' <summary>
    ''' The OData feeds ask for JSON through $format, and their results are read from the Value list
    ''' of the deserialized object.
    ''' </summary>
    Const UrlRelacaoAgencias As String = "https://olinda.bcb.gov.br/olinda/servico/Informes_Agencias/versao/v1/odata/Agencias?$format=json"
    Const UrlRelacaoPostosAtendimento As String = "https://olinda.bcb.gov.br/olinda/servico/Informes_PostosDeAtendimento/versao/v1/odata/PostosAtendimento?$format=json"
    ''' <summary>
    ''' Only the service root; RetornarUrlCotacaoMoeda appends the function call, parameters and
    ''' query options for each currency.
    ''' </summary>
    Const UrlCotacaoMoeda As String = "https://olinda.bcb.gov.br/olinda/servico/PTAX/versao/v1/odata/"

#End Region

#Region "Construtores"
    ''' <summary>
    ''' cria nova instância do serviço
    ''' </summary>
    Public Sub New()

        ' All collaborators are created here, before any method runs, so Dispose can release the
        ' entity services without null checks.
        glfImportacaoDadosWS = New ImportacaoDadosWS
        glfTratamentoDadosBacen = New TratamentoDadosBacenServico
        glfBancoServico = New BancoServico
        glfAgenciaServico = New AgenciaServico
        glfMunicipioServico = New MunicipioServico
        glfPostoAtendimentoServico = New PostoAtendimentoServico
        glfAgenciaBacenServico = New AgenciaBacenServico
    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Maps each IBGE municipality record to a view model. The state abbreviation is read through
    ''' microrregiao, mesorregiao and UF, so a record missing any of those levels raises an
    ''' exception and ends the whole load in the caller's Catch.
    ''' </summary>
    Private Function MontarListaMunicipio(parListaMunicipioJSON As ICollection(Of MunicipioBacenJSON)) As ICollection(Of MunicipioViewModel)
        Dim objViewModel As MunicipioViewModel
        Dim lstListaMunicipioViewModel As New List(Of MunicipioViewModel)

        For Each objMunicipio As MunicipioBacenJSON In parListaMunicipioJSON
            ' CodigoReduzido drops the first two digits of the id: 3550308 becomes "50308" and
            ' then 50308. An id of two digits or fewer leaves nothing to convert and throws.
            objViewModel = New MunicipioViewModel With {
            .Codigo = objMunicipio.id,
            .CodigoReduzido = CInt(objMunicipio.id.ToString.Substring(2)),
            .Nome = objMunicipio.nome,
            .UnidadeFederacao = objMunicipio.microrregiao.mesorregiao.UF.sigla
            }
            lstListaMunicipioViewModel.Add(objViewModel)
        Next

        ' The result is built as a List, which is what allows ObterTodosMunicipios to DirectCast
        ' it.
        Return lstListaMunicipioViewModel
    End Function

    Private Function RetornarUrlCotacaoMoeda(parSimboloMoeda As String, parDataInicial As Date, parDataFinal As Date) As String

        Return UrlCotacaoMoeda & "CotacaoMoedaPeriodo(moeda=@moeda,dataInicial=@dataInicial,dataFinalCotacao=" _
        & String.Format("@dataFinalCotacao)?@moeda='{0}'&@dataInicial='{1}'&", parSimboloMoeda, VB6Methods.Format6(parDataInicial, "mm-dd-yyyy")) _
        & String.Format("@dataFinalCotacao='{0}'", VB6Methods.Format6(parDataFinal, "mm-dd-yyyy")) _
        & "&$filter=tipoBoletim eq 'Fechamento'&$format=json" _
        & "&$select=cotacaoCompra,cotacaoVenda,dataHoraCotacao,tipoBoletim"

    End Function


    ''' <summary>
    ''' For the one HResult that the inline comment links to a failed connection, returns user
    ''' guidance instead of the exception text; every other exception keeps its own Message.
    ''' </summary>
    Private Function TratarMensagemEXCotacao(ex As Exception) As String
        If ex.HResult = "-2146233088" Then 'Erro quando não consegue conectar com o Webservice
            Return String.Format("Não foi possível Conectar ao Webservice.{0}", vbCrLf) _
                 & String.Format("Verifique a conexão com a internet.{0}", vbCrLf) _
                 & String.Format("Em caso de dúvidas, entre em contato {0}", vbCrLf) _
                 & "com a Central de Atendimento da sua região."
        Else
            Return ex.Message
        End If

    End Function

    ''' <summary>
    ''' Builds the log entry for AtualizarCotacaoMoeda, its only caller. The form and its
    ''' description are fixed to AtualizacaoCotacaoMoeda, while the system code, UG, user and date
    ''' come from the session and calendar helpers.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel

        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                       ParametrosSistema.UGCriacao,
                                       UsuarioLogadoSistema.Usuario.cdUsuario,
                                       enuFormulario.AtualizacaoCotacaoMoeda,
                                       FuncoesCalendario.fugObterDataCorrente(),
                                       FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.AtualizacaoCotacaoMoeda),
                                       parTarefa)

    End Function

#End Region

#Region "Implementação da IAtualizacaoCadastroServico"

    ''' <summary>
    ''' obtém todos os municípios a partir do Webservice disponibilizado pelo IBGE
    ''' </summary>
    ''' <returns>lista de municípios</returns>
    ''' <remarks></remarks>
    Public Function ObterTodosMunicipios() As List(Of MunicipioViewModel) Implements IAtualizacaoCadastrosServico.ObterTodosMunicipios

        Dim lstListaMunicipioJSON As ICollection(Of MunicipioBacenJSON)
        Dim lstListaMunicipioViewModel As New List(Of MunicipioViewModel)

        Try
            lstListaMunicipioJSON = glfImportacaoDadosWS.ObterJSON(Of List(Of MunicipioBacenJSON))(UrlMunicipiosIBGE)

            ' An absent or empty response keeps the empty list from the declaration. Callers
            ' therefore get an empty list when there is no data and Nothing only from the Catch.
            If lstListaMunicipioJSON IsNot Nothing AndAlso lstListaMunicipioJSON.Count > 0 Then
                lstListaMunicipioViewModel = DirectCast(MontarListaMunicipio(lstListaMunicipioJSON), List(Of MunicipioViewModel))
            End If

            Return lstListaMunicipioViewModel
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' atualiza os municípios utilizando os dados provenientes do Webservice ODATA disponibilizado pelo BACEN
    ''' </summary>
    ''' <param name="parDataBasePPA">conexão</param>
    ''' <returns>sucesso na execução</returns>
    ''' <remarks></remarks>
    Public Function AtualizarMunicipio(parDataBasePPA As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarMunicipio

        Dim lstListaMunicipioViewModel As New List(Of MunicipioViewModel)

        Try
            ' Both Nothing (an exception) and an empty list count as failure, so the municipality
            ' import is never run from an empty source.
            lstListaMunicipioViewModel = ObterTodosMunicipios()
            If lstListaMunicipioViewModel Is Nothing OrElse lstListaMunicipioViewModel.Count = 0 Then Return False

            If Not glfMunicipioServico.Importar(lstListaMunicipioViewModel, parDataBasePPA) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Atualizar o banco utilizando os dados provenientes do Banco Central
    ''' </summary>
    ''' <param name="parDataBasePPA">conexão</param>
    ''' <returns>sucesso na execução</returns>
    ''' <remarks></remarks>
    Public Function AtualizarBanco(parDataBasePPA As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarBanco

        Dim lstListaBancosBacen As ICollection(Of BancoViewModel)

        Const NomeArquivoImportado As String = "ParticipantesSTRport.csv"
        ' Destination folder for the downloaded CSV. The parse step joins it to the file name by
        ' plain concatenation, so the folder value must end in a path separator.
        Dim glvDirGeracao As String = FuncoesGerais.fugObterDiretorioGeracao(DiretorioGeracaoEnum.PCO)

        ' A separate AgenciaServico instance for BancoServico.Importar, which uses it to
        ' deactivate the agencies of banks left out of the import.
        Dim glfAgenciaServicoAux As IAgenciaServico = New AgenciaServico

        Try
            'Baixando e salvando arquivo CSV na pasta configurada no FCW
            If Not glfImportacaoDadosWS.ObterArquivo(UrlRelacaoBancos, NomeArquivoImportado, glvDirGeracao) Then
                Return False
            End If

            'Obtendo a lista dos bancos importados do BACEN, tratando os dados e permitindo
            'o mapeamento com o ViewModel
            lstListaBancosBacen = glfTratamentoDadosBacen.ObterDadosBanco(glvDirGeracao + NomeArquivoImportado)

            ' Only Nothing stops here. An empty list still reaches Importar, which deactivates
            ' every bank and adds none back, leaving the whole register inactive.
            If lstListaBancosBacen Is Nothing Then Return False

            If Not glfBancoServico.Importar(lstListaBancosBacen, glfAgenciaServicoAux, parDataBasePPA) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Atualizar as agências utilizando os dados provenientes do Banco Central
    ''' </summary>
    ''' <param name="parDataBasePPA">conexão</param>
    ''' <returns>sucesso na execução</returns>
    ''' <remarks></remarks>
    Public Function AtualizarAgencia(parDataBasePPA As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarAgencia

        Try

            ' Downloading and mapping agencies both happen inside AgenciaServico; this method only
            ' turns its result and any exception into a Boolean.
            If Not glfAgenciaServico.ImportarAgenciasAPartirDadosBacen(parDataBasePPA) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Atualizar os postos de atendimento utilizando os dados provenientes do Banco Central
    ''' </summary>
    ''' <param name="parDataBasePPA">conexão</param>
    ''' <returns>sucesso na execução</returns>
    ''' <remarks></remarks>
    Public Function AtualizarPostoAtendimento(parDataBasePPA As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarPostoAtendimento

        Dim odataResultado As ODataPostoAtendimento = Nothing

        Try

            odataResultado = glfImportacaoDadosWS.ObterJSON(Of ODataPostoAtendimento)(UrlRelacaoPostosAtendimento)

            ' An empty Value list is treated as a failed download, so existing service points are
            ' left untouched.
            If odataResultado Is Nothing OrElse odataResultado.Value.Count = 0 Then Return False

            Dim lstListaPostoAtendimento As ICollection(Of PostoAtendimentoViewModel)
            ' The conversion receives the database connection as well as the raw records.
            lstListaPostoAtendimento = glfTratamentoDadosBacen.ObterDadosPostoAtendimento(odataResultado.Value, parDataBasePPA)

            If lstListaPostoAtendimento Is Nothing Then Return False

            If Not glfPostoAtendimentoServico.Importar(lstListaPostoAtendimento, parDataBasePPA) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Atualizar a agência do banco central utilizando os dados provenientes do Webservice ODATA disponibilizado pelo BACEN
    ''' </summary>
    ''' <param name="parDataBasePPA">conexão</param>
    ''' <returns>sucesso na execução</returns>
    ''' <remarks></remarks>
    Public Function AtualizarAgenciaBacen(parDataBasePPA As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarAgenciaBacen

        Dim odataResultado As ODataAgencia = Nothing

        Try

            odataResultado = glfImportacaoDadosWS.ObterJSON(Of ODataAgencia)(UrlRelacaoAgencias)

            ' Same rule as for service points: no records means no import and a False result.
            If odataResultado Is Nothing OrElse odataResultado.Value.Count = 0 Then Return False

            Dim lstListaAgenciaBacen As ICollection(Of AgenciaBacenViewModel)
            lstListaAgenciaBacen = glfTratamentoDadosBacen.ObterDadosAgenciaBacen(odataResultado.Value, parDataBasePPA)

            If lstListaAgenciaBacen Is Nothing Then Return False

            If Not glfAgenciaBacenServico.Importar(lstListaAgenciaBacen, parDataBasePPA) Then
                Return False
            End If
            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the stored quotations for a date range one currency at a time, then writes a log
    ''' entry to the movement database. RemoverTodas runs on the PPA database before any fetch. If a
    ''' currency returns no data, fails conversion or fails Importar, the method returns False after
    ''' the range has already been cleared and earlier currencies imported. With an empty currency
    ''' list the range is only cleared, and the result is whatever the log write returns.
    ''' </summary>
    Public Function AtualizarCotacaoMoeda(parDataInicial As Date, parDataFinal As Date, paraListaMoedaViewModel As System.Collections.Generic.ICollection(Of MoedaViewModel), _
        parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarCotacaoMoeda

        Dim jsnCotacaoMoeda As ODataCotacaoMoeda = Nothing
        Dim lstListaCotacaoMoeda As ICollection(Of CotacaoMoedaViewModel)
        ' Created per call and used for both the removal and each currency's import.
        Dim oglfCotacaoMoedaServico As ICotacaoMoedaServico = New CotacaoMoedaServico


        Try
            'remove antigos para não duplicar registros
            oglfCotacaoMoedaServico.RemoverTodas(parDataInicial, parDataFinal, parDataBasePPA)

            'Percorre por todos os símbolos de moeda buscando seus dados no Bacen
            For Each objSimboloMoeda As MoedaViewModel In paraListaMoedaViewModel

                ' One web request per currency, built from its Simbolo; its Id and Nome are used
                ' afterwards for conversion and import.
                jsnCotacaoMoeda = glfImportacaoDadosWS.ObterJSON(Of ODataCotacaoMoeda)(RetornarUrlCotacaoMoeda(objSimboloMoeda.Simbolo, parDataInicial, parDataFinal))
                If jsnCotacaoMoeda Is Nothing OrElse jsnCotacaoMoeda.Value.Count = 0 Then Return False

                lstListaCotacaoMoeda = glfTratamentoDadosBacen.ObterDadosCotacaoMoeda(jsnCotacaoMoeda.Value, objSimboloMoeda.Id)

                If lstListaCotacaoMoeda Is Nothing Then Return False

                If Not oglfCotacaoMoedaServico.Importar(objSimboloMoeda.Nome, lstListaCotacaoMoeda, parDataBasePPA, parDatabaseMovto) Then
                    Return False
                End If
            Next

            'grava log de alteração de cadastro

            Dim objLogSistemaViewModel As LogSistemaViewModel = GerarViewModelLog("Importação da Cotação")
            Dim objLogSistemaServico As ILogSistemaServico = New LogSistemaServico

            ' The log is written only after every currency has been imported, and its success
            ' becomes the method's result.
            Return objLogSistemaServico.Adicionar(objLogSistemaViewModel, parDatabaseMovto)

        Catch ex As Exception
            ' Exceptions pass through TratarMensagemEXCotacao, so a connection failure reaches the
            ' user as guidance rather than as the raw message.
            TratamentoExcecoes.sugRepassaMensagemExcecao(TratarMensagemEXCotacao(ex))
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Metodo que tem como objetivo gerar o banco sem agencia para posteriormente rodar o script DML - '.\Desenvolvimento\Banco de dados\[versao]\8888-DML-PPA.sql
    ''' </summary>
    ''' <param name="parDataBasePPA">conexão</param>
    ''' <returns>sucesso na execução</returns>
    ''' <remarks></remarks>
    Public Function TratarAgenciaNaoImportadoPeloBacen(parDataBasePPA As DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.TratarAgenciaNaoImportadoPeloBacen
        Try

            ' All the work happens in AgenciaServico; this wrapper only turns exceptions into a
            ' message and False.
            If Not glfAgenciaServico.TratarBancoSemAgenciaEPostoPeloBacen(parDataBasePPA) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

#End Region

End Class
