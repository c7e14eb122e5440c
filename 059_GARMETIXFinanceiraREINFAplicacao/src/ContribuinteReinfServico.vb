' Exposes the REINF contributor records through an application service that sits between callers
' and a data-access object. It maps domain records to view models, then enriches them with the
' responsible person's CPF and name fetched from the person service. Writes go in a fixed order:
' fixed contact fields are filled, the record is validated, the DAO call is made, and a log entry
' is written to a separate movement database. Updates and deletions first check the transmission
' history. The DAO, factory and helper services are Shared, so every instance uses the same ones
' and the constructor decides which provider they use.
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.REINF.Dados
Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio

Public Class ContribuinteReinfServico
    Implements IContribuinteReinfServico, IDisposable

    ''' <summary>
    ''' Shared, so each new instance replaces the person service for every other instance of this
    ''' class.
    ''' </summary>
    Private Shared pessoaServico As GARMETIX.Financeira.Aplicacao.IPessoaServico
    Private Shared logSistemaServico As GARMETIX.Financeira.Aplicacao.ILogSistemaServico
    ''' <summary>
    ''' Default provider name used when the type is first initialised; the mock constructor path
    ''' overwrites it with a value read from configuration.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Built during type initialisation from the default provider, before any constructor runs, so
    ''' the first instance always starts on that provider.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Single DAO shared by all instances; every read and write in this class goes through it.
    ''' </summary>
    Private Shared contribuinteReinfDAO As IContribuinteReinfDAO = factory.ContribuinteReinfDAO

    ''' <summary>
    ''' Construtor do serviço
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' With the mock flag set, the constructor installs a fixed logged-in user, so that log
        ' entries have a user code. It then rebuilds the factory and DAO from the configured mock
        ' provider. Because these fields are Shared, the switch also affects instances created
        ' earlier.
        If dataProviderMock Then

            GARMETIX.Financeira.Aplicacao.UsuarioLogadoSistema.Usuario = New GARMETIX.Financeira.Aplicacao.UsuarioViewModel With {
                .cdUsuario = 1,
                .cdUsuarioSistema = 1,
                .nmUsuario = "Teste",
                .nmCompletoUsuario = "Teste",
                .dsEmail = "teste@teste.com",
                .nmUsuarioSistema = "Teste"
            }

            ' Reads the "DataProviderMock" setting from the executing assembly's own configuration
            ' file rather than the application's, and takes it as the provider name.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            contribuinteReinfDAO = factory.ContribuinteReinfDAO

        End If

        ' Runs on every construction, so the mappings are in place before any Mapper.Map call in
        ' this class.
        AutoMapperConfig.InicializarAutoMapperContribuinteReinf()
        ' Both services are created with the same mock flag, so they use the same kind of data
        ' provider as this class.
        pessoaServico = New GARMETIX.Financeira.Aplicacao.PessoaServico(dataProviderMock)
        logSistemaServico = New GARMETIX.Financeira.Aplicacao.LogSistemaServico(dataProviderMock)

    End Sub

#Region "Métodos auxiliares"

    ''' <summary>
    ''' Builds a log entry stamped with the entry system code, the creating UG, the logged-in user's
    ''' code, today's date and the REINF contributor form description. The logged-in user must
    ''' already be set, because its cdUsuario is read directly.
    ''' </summary>
    Private Function GerarViewModelLog(ByVal parTarefa As String) As GARMETIX.Financeira.Aplicacao.LogSistemaViewModel

        GerarViewModelLog = _
            New GARMETIX.Financeira.Aplicacao.LogSistemaViewModel( _
                FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), _
                ParametrosSistema.UGCriacao, _
                GARMETIX.Financeira.Aplicacao.UsuarioLogadoSistema.Usuario.cdUsuario, _
                Date.Today, _
                FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.T_REINF_CONTRIBUINTE), _
                parTarefa)

    End Function

#End Region

    ''' <summary>
    ''' Obtém o registro de Contribuinte REINF de acordo com a data de vigência
    ''' </summary>
    Public Function Obter(ByVal parDataVigencia As Date, ByVal parCodigoUnidadeGestora As Integer, ByVal parDatabasePPA As DAODatabase) As ContribuinteReinfViewModel Implements IContribuinteReinfServico.Obter

        ' Maps the DAO result for the given date and UG. The responsible person is looked up only
        ' when a record is found, using the caller's UG and date rather than values from the
        ' record.
        Obter = Mapper.Map(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf, ContribuinteReinfViewModel)(contribuinteReinfDAO.Obter(parDataVigencia, parCodigoUnidadeGestora, parDatabasePPA))

        If Obter IsNot Nothing Then

            Dim contribuintePessoa As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel

            ' The three zeros are passed unchanged to the person service, together with the UG and
            ' the effective date.
            contribuintePessoa = pessoaServico.ObterResponsavel(TipoIdentificadorPessoaEnum.CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO, parCodigoUnidadeGestora, 0, 0, 0, parDataVigencia, parDatabasePPA)

            If contribuintePessoa IsNot Nothing Then
                ' Unlike the other lookups, this overload also copies the responsible person's
                ' mobile number. When no person is found, the three fields keep whatever the
                ' mapping produced.
                Obter.CPFResponsavel = contribuintePessoa.nrCPFFormatado
                Obter.NomeResponsavel = contribuintePessoa.nmPessoa
                Obter.NumeroCelularResponsavel = contribuintePessoa.nrTelefoneCelular
            End If

        End If

    End Function

    ''' <summary>
    ''' Obtém o registro de Contribuinte REINF de acordo com o Id
    ''' </summary>
    Public Function Obter(ByVal parId As Integer, ByVal parDatabasePPA As DAODatabase) As ContribuinteReinfViewModel Implements IContribuinteReinfServico.Obter

        ' Lookup by Id. The responsible person is then fetched with the record's own UG and
        ' effective date. Excluir relies on this to load the record before deleting it.
        Obter = Mapper.Map(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf, ContribuinteReinfViewModel)(contribuinteReinfDAO.Obter(parId, parDatabasePPA))

        If Obter IsNot Nothing Then

            Dim contribuintePessoa As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel

            contribuintePessoa = pessoaServico.ObterResponsavel(TipoIdentificadorPessoaEnum.CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO, Obter.CodigoUnidadeGestora, 0, 0, 0, Obter.DataVigenciaContribuinte, parDatabasePPA)

            If contribuintePessoa IsNot Nothing Then
                Obter.CPFResponsavel = contribuintePessoa.nrCPFFormatado
                Obter.NomeResponsavel = contribuintePessoa.nmPessoa
            End If

        End If

    End Function

    ''' <summary>
    ''' Obtém o registro de Contribuinte REINF de acordo com a UG informada
    ''' </summary>
    Public Function ObterPorUG(ByVal parUG As Integer, ByVal parDatabasePPA As DAODatabase) As ContribuinteReinfViewModel Implements IContribuinteReinfServico.ObterPorUG

        ' Same enrichment as the Id lookup, but the record is chosen by UG through the DAO's own
        ' query.
        ObterPorUG = Mapper.Map(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf, ContribuinteReinfViewModel)(contribuinteReinfDAO.ObterPorUG(parUG, parDatabasePPA))

        If ObterPorUG IsNot Nothing Then

            Dim contribuintePessoa As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel
            contribuintePessoa = pessoaServico.ObterResponsavel(TipoIdentificadorPessoaEnum.CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO, ObterPorUG.CodigoUnidadeGestora, 0, 0, 0, ObterPorUG.DataVigenciaContribuinte, parDatabasePPA)

            If contribuintePessoa IsNot Nothing Then
                ObterPorUG.CPFResponsavel = contribuintePessoa.nrCPFFormatado
                ObterPorUG.NomeResponsavel = contribuintePessoa.nmPessoa
            End If

        End If

    End Function

    ''' <summary>
    ''' Adiciona um novo registro como Contribuinte REINF
    ''' </summary>
    Public Function Adicionar(ByVal parContribuinte As ContribuinteReinfViewModel, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean Implements IContribuinteReinfServico.Adicionar

        ' Must run before mapping so that the fixed contact fields are part of the domain object
        ' that EhValido checks.
        PreencheInformacoesGARMETIX(parContribuinte)

        Dim contribuinte As GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf = Mapper.Map(Of ContribuinteReinfViewModel, GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf)(parContribuinte)

        ' On invalid data the domain errors are passed to the exception helper and nothing is
        ' written.
        If Not contribuinte.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(contribuinte.Erros)
            Return False
        End If

        ' The result is true only when both the insert and the log write succeed. The log goes to
        ' the movement database, so a failed log write returns false even though the insert in the
        ' PPA database has already happened.
        If contribuinteReinfDAO.Adicionar(contribuinte, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Adicionar Contribuinte Reinf - {0}", MontaDescricaoLog(parContribuinte))), parDatabaseMovto)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Atualiza um registro existente como Contribuinte REINF
    ''' </summary>
    Public Function Atualizar(ByVal parContribuinte As ContribuinteReinfViewModel, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean Implements IContribuinteReinfServico.Atualizar

        ' The contact fields are filled and the record is mapped before the transmission check, so
        ' the mapped object is ready as soon as the checks finish.
        PreencheInformacoesGARMETIX(parContribuinte)

        Dim contribuinte As GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf = Mapper.Map(Of ContribuinteReinfViewModel, GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf)(parContribuinte)

        ' Blocks changes to a record whose latest transmitted event for the same effective date
        ' has not been followed by a transmitted exclusion. See PermiteAlterarouExcluir.
        If Not PermiteAlterarouExcluir(parContribuinte, parDatabasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível alterar o contribuinte pois as informações ja foram transmitidas a Receita Federal.")
        End If

        If Not contribuinte.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(contribuinte.Erros)
            Return False
        End If

        ' Same sequence as Adicionar: the DAO update and then the log entry in the movement
        ' database, whose result becomes the return value.
        If contribuinteReinfDAO.Atualizar(contribuinte, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Atualizar Contribuinte Reinf - {0}", MontaDescricaoLog(parContribuinte))), parDatabaseMovto)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Exclui um registro existente como Contribuinte REINF
    ''' </summary>
    Public Function Excluir(ByVal parId As Integer, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean Implements IContribuinteReinfServico.Excluir

        ' The record is loaded first because the transmission check needs its UG and effective
        ' date, and the log description needs its fields after the row is gone.
        Dim contribuinte As ContribuinteReinfViewModel = Obter(parId, parDatabasePPA)

        If contribuinte Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não possível encontrar o Contribuinte para remover.")
        End If

        If Not PermiteAlterarouExcluir(contribuinte, parDatabasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não possível excluir o contribuinte pois as informações ja foram transmitidas a Receita Federal.")
        End If

        ' The DAO deletes by the given Id. The log text is built from the record loaded before the
        ' deletion.
        If contribuinteReinfDAO.Excluir(parId, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Remover Contribuinte Reinf - {0}", MontaDescricaoLog(contribuinte))), parDatabaseMovto)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Builds a comma-separated summary that ends with a period. The ID part is left out when Id is
    ''' 0 or less. Example: Id 5 and UG 100 give "ID: 5, UG: 100, Vigência: ..., ..., CNPJ
    ''' Vinculado: ...", while Id 0 starts at "UG: 100, ".
    ''' </summary>
    Private Function MontaDescricaoLog(ByVal parContribuinte As ContribuinteReinfViewModel) As String

        MontaDescricaoLog = ""

        If parContribuinte.Id > 0 Then
            MontaDescricaoLog &= String.Format("ID: {0}, ", parContribuinte.Id)
        End If

        MontaDescricaoLog &= String.Format("UG: {0}, ", parContribuinte.CodigoUnidadeGestora)
        MontaDescricaoLog &= String.Format("Vigência: {0}, ", parContribuinte.DataVigenciaContribuinte)
        MontaDescricaoLog &= String.Format("CNPJ: {0}, ", parContribuinte.NumeroCNPJ)
        MontaDescricaoLog &= String.Format("Classificacao Trib.: {0}, ", parContribuinte.CodigoClassificacaoTributaria.GetHashCode)
        MontaDescricaoLog &= String.Format("Natureza Jur.: {0}, ", parContribuinte.CodigoNaturezaJuridica)
        MontaDescricaoLog &= String.Format("EFR: {0}, ", parContribuinte.TipoEnteFederativo)
        MontaDescricaoLog &= String.Format("CNPJ Vinculado: {0}.", parContribuinte.NumeroCNPJVinculado)

    End Function

    ''' <summary>
    ''' Obtém a lista de Contribuinte REINF de acordo com a UG informada
    ''' </summary>
    Public Function ObterListaPorUG(ByVal parCodigoUnidadeGestora As Integer, ByVal parDatabasePPA As DAODatabase) As List(Of ContribuinteReinfViewModel) Implements IContribuinteReinfServico.ObterListaPorUG

        ' Each record is mapped one by one and enriched with a separate person lookup, so the
        ' number of person-service calls grows with the size of the list.
        Dim listaContribuintes As ICollection(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf) = contribuinteReinfDAO.ObterListaPorUG(parCodigoUnidadeGestora, parDatabasePPA)
        Dim listaContribuintesViewModel As New List(Of ContribuinteReinfViewModel)

        For Each contribuinte As GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf In listaContribuintes

            Dim contribuinteViewModel As ContribuinteReinfViewModel = Mapper.Map(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf, ContribuinteReinfViewModel)(contribuinte)
            Dim contribuintePessoa As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel

            ' The lookup uses the domain record's UG and date, which are the same values the
            ' mapped view model carries.
            contribuintePessoa = pessoaServico.ObterResponsavel(TipoIdentificadorPessoaEnum.CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO, contribuinte.CodigoUnidadeGestora, 0, 0, 0, contribuinte.DataVigenciaContribuinte, parDatabasePPA)

            If contribuintePessoa IsNot Nothing Then
                contribuinteViewModel.CPFResponsavel = contribuintePessoa.nrCPFFormatado
                contribuinteViewModel.NomeResponsavel = contribuintePessoa.nmPessoa
            End If

            listaContribuintesViewModel.Add(contribuinteViewModel)

        Next

        Return listaContribuintesViewModel

    End Function

    ''' <summary>
    ''' Obtém a lista de Situação do Contribuinte REINF
    ''' </summary>
    Public Function ObterListaSituacaoContribuinte() As System.Collections.Generic.Dictionary(Of String, Short)
        ' Builds a description-to-value map for a selection list. Dictionary.Add throws on a
        ' duplicate key, so two enum members with the same description would make this fail.
        Dim MenuCollection As New Dictionary(Of String, Short)

        Dim valoresEnumerador As Array = [Enum].GetValues(GetType(SituacaoContribuinteReinf))
        For Each Opcao In valoresEnumerador
            ' The enum value is converted through Integer to Short, so any member value outside
            ' the Short range causes an overflow.
            MenuCollection.Add(FuncoesGerais.FugObterDescricaoEnumerador(CType(Opcao, [Enum])), CShort(CInt(Opcao)))
        Next

        Return MenuCollection
    End Function

    ''' <summary>
    ''' Obtém a lista para Contribuinte Reinf - Ente Federativo Responsável
    ''' </summary>
    Public Function ObterListaEnteResponsavelEFR() As Dictionary(Of String, Short)
        ' Same description-to-value construction as the situation list, here over the
        ' federative-entity enum.
        Dim MenuCollection As New Dictionary(Of String, Short)

        Dim valoresEnumerador As Array = [Enum].GetValues(GetType(EnteResponsavelEFR))
        For Each Opcao In valoresEnumerador
            MenuCollection.Add(FuncoesGerais.FugObterDescricaoEnumerador(CType(Opcao, [Enum])), CShort(CInt(Opcao)))
        Next

        Return MenuCollection
    End Function

    ''' <summary>
    ''' Obtém a lista  para Contribuinte Reinf - Forma de Envio Consolidada
    ''' </summary>
    Public Function ObterListaFormaEnvioConsolidada() As Dictionary(Of String, Short)
        ' Same construction over the consolidated sending-form enum, whose values
        ' ObterUGSporContribuinte compares against.
        Dim MenuCollection As New Dictionary(Of String, Short)

        Dim valoresEnumerador As Array = [Enum].GetValues(GetType(FormaEnvioConsolidacaoReinf))
        For Each Opcao In valoresEnumerador
            MenuCollection.Add(FuncoesGerais.FugObterDescricaoEnumerador(CType(Opcao, [Enum])), CShort(CInt(Opcao)))
        Next

        Return MenuCollection
    End Function

    ''' <summary>
    ''' Obtém a lista de Classificação Tributária
    ''' </summary>
    Public Function ObterListaClassificacaoTributaria() As Dictionary(Of String, Short)
        ' Unlike the other lists, each key is prefixed with the numeric value. For example, value
        ' 3 becomes "3-" followed by its description, which keeps keys distinct even when
        ' descriptions repeat.
        Dim MenuCollection As New Dictionary(Of String, Short)

        Dim valoresEnumerador As Array = [Enum].GetValues(GetType(ClassificacaoTributariaReinf))
        For Each Opcao In valoresEnumerador
            MenuCollection.Add(String.Format("{0}-{1}", CInt(Opcao), FuncoesGerais.FugObterDescricaoEnumerador(CType(Opcao, [Enum]))), CShort(CInt(Opcao)))
        Next

        Return MenuCollection
    End Function

    ''' <summary>
    ''' Opens the generic table search screen over the SQL supplied by the DAO for the UG. It
    ''' returns Nothing when the search reports failure and otherwise returns the view model that
    ''' the screen filled in.
    ''' </summary>
    Public Function Consultar(ByVal parCodigoUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As ContribuinteReinfViewModel Implements IContribuinteReinfServico.Consultar

        ' Preenche objeto
        Dim contribuinteSaida As New ContribuinteReinfViewModel

        ' The three field names in the fourth string line up with the three bracketed column
        ' headers, and the second-to-last argument is a space-separated list with one entry per
        ' column.
        If Not PesquisaTabela.fugExecutaTelaConsulta(New ParametroPesquisaTabela(parDataBasePPA.Connect, contribuinteReinfDAO.ObterSQLConsulta(parCodigoUnidadeGestora), "Contribuinte Reinf", "CONTRIBUINTE_REINF", "DataVigenciaContribuinte NumeroCNPJ @DSUNIDADEGESTORA", "DataVigenciaContribuinte", "[Vigência] [CNPJ] [Unidade Gestora]", "12 18 50", 8000), contribuinteSaida) Then
            Consultar = Nothing
            Exit Function
        End If

        Consultar = contribuinteSaida

    End Function

    ''' <summary>
    ''' Atualiza informações GARMETIX
    ''' </summary>
    Private Sub PreencheInformacoesGARMETIX(parContrubuinteReinfViewModel As ContribuinteReinfViewModel)

        ' Overwrites any values the caller sent, so every add and update stores these same fixed
        ' contact details.
        parContrubuinteReinfViewModel.NomeContatoGARMETIX = "Ana Paula Souza Ribeiro"
        parContrubuinteReinfViewModel.NumeroTelefoneGARMETIX = "4700000000"
        parContrubuinteReinfViewModel.EmailContatoGARMETIX = "contato@empresa.example"

    End Sub

    ''' <summary>
    ''' Verifica se o contribuinte permite alteração ou exclusão
    ''' </summary>
    Private Function PermiteAlterarouExcluir(ByVal parContribuinte As ContribuinteReinfViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean

        ' A new history service is created on each call with the mock flag off, whatever flag this
        ' instance was built with. The history is fetched for the contributor's UG.
        Dim historicoTransmissaoServico As GARMETIX.Financeira.Aplicacao.IHistoricoTransmissaoEFDReinfServico = New GARMETIX.Financeira.Aplicacao.HistoricoTransmissaoEFDReinfServico(False)
        Dim listaHistoricoTransmissao As List(Of GARMETIX.Financeira.Aplicacao.TransmissaoEFDReinfViewModel) = historicoTransmissaoServico.ObterListaHistorico(parContribuinte.CodigoUnidadeGestora, 0, 1, "", 0, 0, "", 0, 0, "", "", "", parDataBasePPA)
        ' Finds the most recent (highest Id) non-exclusion event with status Transmitted whose
        ' event date equals the contributor's effective date. Events for other dates are ignored.
        Dim ultimoHistoricoTransmitido As GARMETIX.Financeira.Aplicacao.TransmissaoEFDReinfViewModel = listaHistoricoTransmissao.Where(Function(x) x.Id_TipoEnvio <> TipoEnvio.Exclusao AndAlso x.Id_Status = StatusTransmissaoReinf.Transmitido AndAlso x.Data_Evento = parContribuinte.DataVigenciaContribuinte).OrderByDescending(Function(x) x.Id).FirstOrDefault

        ' No transmitted non-exclusion event for this date means nothing has been sent yet, so
        ' changes are allowed.
        If ultimoHistoricoTransmitido Is Nothing Then
            Return True
        End If

        ' Most recent transmitted exclusion for the same effective date.
        Dim ultimoHistoricoExcluido As GARMETIX.Financeira.Aplicacao.TransmissaoEFDReinfViewModel = listaHistoricoTransmissao.Where(Function(x) x.Id_TipoEnvio = TipoEnvio.Exclusao AndAlso x.Id_Status = StatusTransmissaoReinf.Transmitido AndAlso x.Data_Evento = parContribuinte.DataVigenciaContribuinte).OrderByDescending(Function(x) x.Id).FirstOrDefault

        ' A transmitted event with no later exclusion forbids the change.
        If ultimoHistoricoExcluido Is Nothing AndAlso ultimoHistoricoTransmitido Is Nothing Then
            Return True
        ElseIf ultimoHistoricoExcluido Is Nothing AndAlso ultimoHistoricoTransmitido IsNot Nothing Then
            Return False
        End If

        ' The change is allowed only if the exclusion came after the last transmission. Example:
        ' transmitted event Id 10 and exclusion Id 12 give 12 > 10, so true; an exclusion with Id
        ' 8 gives false.
        Return ultimoHistoricoExcluido.Id > ultimoHistoricoTransmitido.Id

    End Function

    ''' <summary>
    ''' Obtém a lista para Contribuinte Reinf por UG
    ''' </summary>
    Public Function ObterUGSporContribuinte(ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMvto As DAODatabase) As List(Of ContribuinteReinfViewModel) Implements IContribuinteReinfServico.ObterUGSporContribuinte
        ' Starts from the DAO's list of currently effective contributors and loads each one's UG
        ' from the movement database.
        Dim contribuintesReinf As List(Of ContribuinteReinf) = contribuinteReinfDAO.ObterListaContribuinteVigente(parDataBasePPA)
        Dim ugViewModel As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel
        ' Created with the mock flag off, independent of how this instance was built.
        Dim ugServico As GARMETIX.Financeira.Aplicacao.IUnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
        Dim ugVMList As New List(Of ContribuinteReinfViewModel)

        For Each contribuinte As ContribuinteReinf In contribuintesReinf

            ' A UG that is not found is reported through the exception helper instead of being
            ' skipped quietly.
            ugViewModel = ugServico.Obter(contribuinte.CodigoUnidadeGestora, parDataBaseMvto, False, False)

            If Not ugViewModel Is Nothing Then
                ' A contributor is included when it sends in consolidated form, or when it sends
                ' per UG and its UG's TipoInstituicao is 1. Per-UG contributors whose UG has any
                ' other type are left out of the result.
                If (contribuinte.FormaEnvioConsolidada = FormaEnvioConsolidacaoReinf.PorUnidadeGestora AndAlso ugViewModel.TipoInstituicao = 1) _
                    OrElse contribuinte.FormaEnvioConsolidada = FormaEnvioConsolidacaoReinf.Consolidada Then

                    ' Included contributors are mapped and enriched with the responsible person,
                    ' the same way the other list methods do it.
                    Dim ugCVM As ContribuinteReinfViewModel = Mapper.Map(Of ContribuinteReinf, ContribuinteReinfViewModel)(contribuinte)
                    Dim contribuintePessoa As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel

                    contribuintePessoa = pessoaServico.ObterResponsavel(TipoIdentificadorPessoaEnum.CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO, ugCVM.CodigoUnidadeGestora, 0, 0, 0, ugCVM.DataVigenciaContribuinte, parDataBasePPA)

                    If contribuintePessoa IsNot Nothing Then
                        ugCVM.CPFResponsavel = contribuintePessoa.nrCPFFormatado
                        ugCVM.NomeResponsavel = contribuintePessoa.nmPessoa
                    End If

                    ugVMList.Add(ugCVM)
                End If
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao consultar o cadastro de Unidade Gestora.")
            End If
        Next


        Return ugVMList
    End Function

    ''' <summary>
    ''' Obtém a lista de Contribuinte Reinf Vigente
    ''' </summary>
    Public Function ObterListaContribuinteVigente(ByVal parDataBasePPA As DAODatabase) As List(Of ContribuinteReinfViewModel) Implements IContribuinteReinfServico.ObterListaContribuinteVigente
        ' Same list as ObterUGSporContribuinte uses, but every effective contributor is returned,
        ' with no UG filter.
        Dim listContribuinte As ICollection(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf) = contribuinteReinfDAO.ObterListaContribuinteVigente(parDataBasePPA)
        Dim listaContribuintesViewModel As New List(Of ContribuinteReinfViewModel)

        For Each contribuinte As GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf In listContribuinte

            Dim contribuinteViewModel As ContribuinteReinfViewModel = Mapper.Map(Of GARMETIX.Financeira.REINF.Dominio.ContribuinteReinf, ContribuinteReinfViewModel)(contribuinte)
            Dim contribuintePessoa As GARMETIX.Financeira.Aplicacao.PPAPessoaViewModel

            contribuintePessoa = pessoaServico.ObterResponsavel(TipoIdentificadorPessoaEnum.CPF_RESPONSAVEL_UG_REINF_COMO_GABARITO, contribuinte.CodigoUnidadeGestora, 0, 0, 0, contribuinte.DataVigenciaContribuinte, parDataBasePPA)

            If contribuintePessoa IsNot Nothing Then
                contribuinteViewModel.CPFResponsavel = contribuintePessoa.nrCPFFormatado
                contribuinteViewModel.NomeResponsavel = contribuintePessoa.nmPessoa
            End If

            listaContribuintesViewModel.Add(contribuinteViewModel)

        Next

        Return listaContribuintesViewModel
    End Function

    ''' <summary>
    ''' Verifica se a data de vigencia do contribuinte é a mais recente
    ''' </summary>
    ''' <param name="parId">Id do contribuinte</param>
    ''' <param name="parDataBasePPA">Database PPA</param>
    Public Function EhUltimaDataVigencia(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IContribuinteReinfServico.EhUltimaDataVigencia

        ' Passes the call straight to the DAO, which decides whether this record's effective date
        ' is the latest one.
        Return contribuinteReinfDAO.EhUltimaDataVigencia(parId, parDataBasePPA)

    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Disposes the Shared DAO and log service. Because other instances share them, disposing one
    ''' instance also affects every other instance. The person service is not disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        contribuinteReinfDAO.Dispose()
        logSistemaServico.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
