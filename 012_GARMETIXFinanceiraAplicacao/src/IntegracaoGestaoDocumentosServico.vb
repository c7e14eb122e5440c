' Publishes empenho and subempenho documents to an external document-management service through
' SULibrary.clsGestaoDocumentos, cancels earlier publications, and records each attempt through
' the integration DAO. Publicar drives the flow. It may ask the user before resending, loads the
' empenho and its deduplicated signers, and fills an IntegracaoGestaoDocumentosViewModel. It then
' cancels any active publication, and EnviarDocumentoPublicacaoGD validates, publishes and stores
' the result. The Provedor value selects the mode: above zero enables integration, 2 enables the
' 1Doc behaviour and 1 the D4 document types. In mock mode all three checks report True, and
' publishing and status lookups return fixed values. The DAO, factory, movement service and client
' are Shared, so every instance uses, replaces and disposes the same objects.
Imports AutoMapper
Imports GARMETIX.Financeira.[Dados]
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Configuration
Imports System.Linq
Imports System.Reflection
Imports VBLibrary


Public Class IntegracaoGestaoDocumentosServico
    Implements IIntegracaoGestaoDocumentosServico, IDisposable


#Region "Campos"

    ''' <summary>
    ''' Shared by all instances. Each constructor replaces it and any instance's Dispose disposes
    ''' it. ObterTodos uses it to read the subempenho sequence of each stored record.
    ''' </summary>
    Private Shared movimentoServico As IMovimentoServico

    ''' <summary>
    ''' Provider key handed to DaoFactories.GetFactory. A constructor in mock mode overwrites it
    ''' with the DataProviderMock app setting, and the change holds for the whole class, not just
    ''' that instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    ''' <summary>
    ''' The factory and the DAO below are built when the class is first used, from the "ado.net"
    ''' provider. Only a constructor called with dataProviderMock True replaces them.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Single DAO used by every instance for each read and write of integration records.
    ''' </summary>
    Private Shared integracaoGestaoDocumentosDAO As IIntegracaoGestaoDocumentosDAO = factory.IntegracaoGestaoDocumentosDAO

    ''' <summary>
    ''' Shared client for Publica, Cancela, Obtem, Status, GravaUsuario and ListaSetor. Each
    ''' constructor creates a new one. Dispose sets it to Nothing for every instance until another
    ''' instance is constructed.
    ''' </summary>
    Private Shared gestaoDocumentosServico As SULibrary.clsGestaoDocumentos
    ''' <summary>
    ''' Per-instance flag. When True, the three Integrado checks return True, and PublicarDadosGD
    ''' and ObterStatusSite return fixed values without contacting the service.
    ''' </summary>
    Private ReadOnly providerMock As Boolean

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Releases the shared DAO and movement service and drops the shared client whatever disposing
    ''' says. Because these are Shared, other live instances lose them too.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        'Incluir Aqui o Dispose dos DAOS
        integracaoGestaoDocumentosDAO.Dispose()

        movimentoServico.Dispose

        gestaoDocumentosServico = Nothing

    End Sub

    ''' <summary>
    ''' Public entry of the dispose pattern; it delegates to the overridable overload so derived
    ''' classes can extend cleanup.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' In mock mode, reads the DataProviderMock setting from the executing assembly's own config
    ''' file and rebuilds the shared factory and DAO from it. If that setting is absent, the Value
    ''' access raises. When the flag is False, the current shared factory and DAO are kept as they
    ''' are.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock = True Then
            provider = ConfigurationManager _
                .OpenExeConfiguration(Assembly.GetExecutingAssembly().Location) _
                .AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            integracaoGestaoDocumentosDAO = factory.IntegracaoGestaoDocumentosDAO
        End If

        ' The movement service receives the same mock flag as this instance.
        movimentoServico = New MovimentoServico(dataProviderMock)
        gestaoDocumentosServico = New SULibrary.clsGestaoDocumentos
        providerMock = dataProviderMock

        ' The mappings between IntegracaoGestaoDocumentos and its view model must exist before
        ' Adicionar, ObterPublicacaoAtiva or ObterTodos map. Calling this on every construction
        ' keeps that precondition.
        Call AutoMapperConfig.InicializarAutoMapperIntegracaoGestaoDocumentos()

    End Sub

#End Region

    ''' <summary>
    ''' True when any provider is configured, meaning Provedor is above zero. Publicar, Cancelar,
    ''' ValidarAssinantes and EnviarDocumentoPublicacaoGD return success without doing anything when
    ''' this is False.
    ''' </summary>
    Public Function Integrado() As Boolean Implements IIntegracaoGestaoDocumentosServico.Integrado
        If providerMock = True Then
            Return True
        End If

        Return gestaoDocumentosServico.Provedor > 0
    End Function

    ''' <summary>
    ''' Narrower check for Provedor equal to 2. It gates the signer IntegradoGD requirement, the
    ''' ".pdf" suffix, user and sector registration, and opening documents.
    ''' </summary>
    Public Function Integrado1Doc() As Boolean Implements IIntegracaoGestaoDocumentosServico.Integrado1Doc
        If providerMock = True Then
            Return True
        End If

        Return gestaoDocumentosServico.Provedor = 2
    End Function

    ''' <summary>
    ''' Provedor equal to 1. Only ObterTipoDocumento uses it, to pick fixed document types instead
    ''' of report parameters. It is also True in mock mode, so mock runs always take the fixed
    ''' types.
    ''' </summary>
    Private Function IntegradoD4() As Boolean
        If providerMock = True Then
            Return True
        End If

        Return gestaoDocumentosServico.Provedor = 1
    End Function

    ''' <summary>
    ''' Checks signers in order and stops at the first problem, writing a user-facing message into
    ''' parMensagemErro. For each person, the CPF is checked before the e-mail, so a person with
    ''' both invalid is reported for the CPF. With three signers where only the third is invalid,
    ''' the message names the third. Returns True without inspecting anything when not integrated.
    ''' </summary>
    Public Function ValidarAssinantes(parListaAssinantes As ICollection(Of PPAPessoaViewModel),
                                      ByRef parMensagemErro As String) As Boolean Implements IIntegracaoGestaoDocumentosServico.ValidarAssinantes
        If Integrado() = False Then
            Return True
        End If

        ' Nothing and empty lists are rejected alike. The message points to the form formatting
        ' parameters where signers are configured.
        If parListaAssinantes Is Nothing OrElse parListaAssinantes.Count = 0 Then
            parMensagemErro = "Não foram informados os assinantes do documento." & vbCrLf & vbCrLf &
                    "Verifique na Formatação de Formulários se os mesmos estão parametrizados corretamente."
            Return False
        End If

        For Each Pessoa In parListaAssinantes
            If FuncoesValidacaoGenericas.fugValidaCPF(Pessoa.nrCPFFormatado, False) = False Then
                parMensagemErro = "O CPF da pessoa " & Pessoa.cdPessoa & "-" & Pessoa.nmPessoa & " não é válido." & vbCrLf & vbCrLf &
                     "Realize os ajustes necessários no cadastro de Pessoa (PL/LOA \ Tabelas \ Pessoa )."
                Return False
            End If
            If FuncoesValidacaoGenericas.fugValidaEmail(Pessoa.dsEnderecoEletronico, False) = False Then
                parMensagemErro = "O e-mail da pessoa " & Pessoa.cdPessoa & "-" & Pessoa.nmPessoa & " não é válido." & vbCrLf & vbCrLf &
                     "Realize os ajustes necessários no cadastro de Pessoa (PL/LOA \ Tabelas \ Pessoa )."
                Return False
            End If
            ' Only in 1Doc mode must each signer already be registered with the service, marked by
            ' IntegradoGD equal to "S". In other modes the flag is ignored.
            If Integrado1Doc() = True AndAlso Pessoa.IntegradoGD <> "S" Then
                parMensagemErro = "O cadastro da pessoa " & Pessoa.cdPessoa & "-" & Pessoa.nmPessoa & " não está integrado para a assinatura eletrônica." & vbCrLf & vbCrLf &
                    "Acesse o cadastro de Pessoa (PL/LOA \ Tabelas \ Pessoa ) e preencha as informações do quadro 'Integração com o Processo Digital'."
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Only the municipality code is checked. A cdMunicipio of zero blocks publishing, and any
    ''' non-zero value passes.
    ''' </summary>
    Private Function ValidarDemaisDados(parIntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel,
                                        ByRef parMensagemErro As String) As Boolean
        If parIntegracaoGDViewModel.cdMunicipio = 0 Then
            parMensagemErro = "Não foi informado o código do IBGE nos Dados da Instituição (CP / Utilitários / Parâmetros)."
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs the signer checks before the municipality check, so parMensagemErro holds only the
    ''' first failure. When not integrated it returns True, like ValidarAssinantes.
    ''' </summary>
    Private Function ValidarDados(parIntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel,
                               ByRef parMensagemErro As String) As Boolean
        If Integrado() = False Then
            Return True
        End If

        If ValidarAssinantes(parIntegracaoGDViewModel.ListaAssinantes, parMensagemErro) = False Then
            Return False
        End If

        If ValidarDemaisDados(parIntegracaoGDViewModel, parMensagemErro) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds one container row per signer. "tipo" is always "I", and the CPF is sent as digits
    ''' only, so "123.456.789-09" becomes "12345678909". The loop does not guard against a Nothing
    ''' list; in this class's flow, ValidarAssinantes is what rejects a missing or empty list.
    ''' </summary>
    Public Function MontaContainerAssinantes(parListaAssinantes As ICollection(Of PPAPessoaViewModel)) As SULibrary.clsContainer Implements IIntegracaoGestaoDocumentosServico.MontaContainerAssinantes
        Dim cnt As New SULibrary.clsContainer
        For Each Pessoa In parListaAssinantes
            cnt.Insert()
            cnt.Fields("tipo").AsString = "I"
            cnt.Fields("cpf").AsString = Pessoa.nrCPFFormatado.Replace(".", "").Replace("-", "")
            cnt.Fields("nome").AsString = Pessoa.nmPessoa
            cnt.Fields("email").AsString = Pessoa.dsEnderecoEletronico
        Next

        Return cnt
    End Function

    ''' <summary>
    ''' Flattens the view model into the data container passed to Publica. Signers go in as a nested
    ''' container under "assinantes", built again from ListaAssinantes, and ChavePai is sent as
    ''' "hash_pai".
    ''' </summary>
    Private Function MontaContainerDados(parIntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel) As SULibrary.clsContainer
        Dim cntDados As New SULibrary.clsContainer
        Dim cntAssinantes As SULibrary.clsContainer

        cntAssinantes = MontaContainerAssinantes(parIntegracaoGDViewModel.ListaAssinantes)

        cntDados.Fields("municipio").AsString = parIntegracaoGDViewModel.cdMunicipio
        cntDados.Fields("entidade").AsString = parIntegracaoGDViewModel.cdEntidade
        cntDados.Fields("orgao").AsString = parIntegracaoGDViewModel.cdOrgao
        cntDados.Fields("unidade_orcamentaria").AsString = parIntegracaoGDViewModel.cdUnidadeOrcamentaria
        cntDados.Fields("unidade_executora").AsString = parIntegracaoGDViewModel.cdUnidadeExecutora
        cntDados.Fields("nome_documento").AsString = parIntegracaoGDViewModel.nmArquivo
        cntDados.Fields("numero_documento").AsString = parIntegracaoGDViewModel.nrDocumento
        cntDados.Fields("mensagem").AsString = parIntegracaoGDViewModel.CampoMensagem
        cntDados.Fields("exercicio").AsString = parIntegracaoGDViewModel.dtExercicio
        cntDados.Fields("tipo_documento").AsString = parIntegracaoGDViewModel.tpDocumento
        cntDados.Fields("assinantes").AsObject = cntAssinantes
        cntDados.Fields("hash_pai").AsString = parIntegracaoGDViewModel.ChavePai

        Return cntDados
    End Function

    ''' <summary>
    ''' The parent key comes from IntegracaoLCServico.ObterChaveProcesso using only the empenho's
    ''' UG, year and number. A subempenho therefore gets the same parent key as its empenho.
    ''' </summary>
    Private Function ObterHashPai(parDocumento As EmpenhoViewModel,
                                  parDatabaseCPC As DAODatabase,
                                  parDatabaseMovto As DAODatabase) As String


        Dim servicoIntegracaoLC As IIntegracaoLCServico
        servicoIntegracaoLC = New IntegracaoLCServico


        Return servicoIntegracaoLC.ObterChaveProcesso(parDocumento.cdUnidadeGestora,
                                                      parDocumento.dtAnoEmissao,
                                                      parDocumento.nrEmpenho,
                                                      parDatabaseCPC, parDatabaseMovto)

    End Function

    ''' <summary>
    ''' D4 mode uses fixed types: 3 for a subempenho (sequence above zero) and 1 otherwise. Other
    ''' modes load the parameters of report parCodigoRelatorio and return its tpDocumentoGD, so the
    ''' type follows the report used for printing.
    ''' </summary>
    Private Function ObterTipoDocumento(parnrSequenciaSubEmpenho As Short, parCodigoRelatorio As Integer) As Integer

        If IntegradoD4() = True Then
            Return If(parnrSequenciaSubEmpenho > 0, 3, 1)
        End If

        Dim parametrosRelEmpenho As SULibrary.clsParametrosRelatorio
        parametrosRelEmpenho = New SULibrary.clsParametrosRelatorio

        parametrosRelEmpenho.Carrega(parCodigoRelatorio)

        Return parametrosRelEmpenho.tpDocumentoGD
    End Function

    ''' <summary>
    ''' Label sent as "mensagem". With UG 7, year Y, number 15 and subempenho 2, it gives
    ''' "Subempenho: 0007-Y-15-002". With sequence 0 it gives "Empenho: 0007-Y-15". The UG is padded
    ''' to four digits and the sequence to three. A negative sequence would take the "Subempenho"
    ''' prefix but no suffix.
    ''' </summary>
    Private Function MontarCampoMensagem(parDocumento As EmpenhoViewModel,
                                         parnrSequenciaSubEmpenho As Short) As String

        Dim CampoMensagem As String

        If parnrSequenciaSubEmpenho = 0 Then
            CampoMensagem = "Empenho: "
        Else
            CampoMensagem = "Subempenho: "
        End If
        CampoMensagem = CampoMensagem & String.Format("{0:0000}-{1}-{2}", parDocumento.cdUnidadeGestora, parDocumento.dtAnoEmissao, parDocumento.nrEmpenho)
        If parnrSequenciaSubEmpenho > 0 Then
            CampoMensagem = CampoMensagem & String.Format("-{0:000}", parnrSequenciaSubEmpenho)
        End If

        Return CampoMensagem
    End Function

    ''' <summary>
    ''' Name sent as "nome_documento", for example "EMP-0007-Y-15-002" for subempenho 2 or
    ''' "EMP-0007-Y-15" for the empenho. Only 1Doc mode appends ".pdf". It carries the "EMP-"
    ''' prefix, unlike the local file name built by ObterDiretorioCaminhoComArquivo.
    ''' </summary>
    Private Function MontarNomeArquivo(parDocumento As EmpenhoViewModel, parnrSequenciaSubEmpenho As Short) As String
        Dim nmArquivo As String

        nmArquivo = String.Format("EMP-{0:0000}-{1}-{2}", parDocumento.cdUnidadeGestora, parDocumento.dtAnoEmissao, parDocumento.nrEmpenho)
        If parnrSequenciaSubEmpenho > 0 Then
            nmArquivo = nmArquivo & String.Format("-{0:000}", parnrSequenciaSubEmpenho)
        End If
        If Integrado1Doc() = True Then
            nmArquivo = nmArquivo & ".pdf"
        End If

        Return nmArquivo
    End Function

    ''' <summary>
    ''' The number omits the UG: year, number and, for subempenhos, the three-digit sequence. For
    ''' example, year Y, number 15 and subempenho 2 gives "Y/15/002".
    ''' </summary>
    Private Function MontarNumeroDocumento(parDocumento As EmpenhoViewModel, parnrSequenciaSubEmpenho As Short) As String
        Dim nrDocumento As String

        nrDocumento = String.Format("{0}/{1}", parDocumento.dtAnoEmissao, parDocumento.nrEmpenho)
        If parnrSequenciaSubEmpenho > 0 Then
            nrDocumento = nrDocumento & String.Format("/{0:000}", parnrSequenciaSubEmpenho)
        End If

        Return nrDocumento
    End Function

    ''' <summary>
    ''' Assembles the whole publication model from the empenho, global parameters and the signer
    ''' list. Municipality and exercise come from ParametrosSistema rather than from the empenho.
    ''' The parent-key lookup reads parDatabaseCPC and parDatabaseMovto, so database errors surface
    ''' here, before anything is cancelled or sent. Mensagem starts empty, so later steps see only
    ''' messages from this attempt.
    ''' </summary>
    Private Function PreencherParametrosEmissaoEmpenho(parDocumento As EmpenhoViewModel,
                                                       parnrSequenciaSubEmpenho As Short,
                                                       parLocalNomeArquivo As String,
                                                       parListaAssinantes As ICollection(Of PPAPessoaViewModel),
                                                       parnrSequencia As Integer,
                                                       parcdUsuario As Integer,
                                                       parCodigoRelatorio As Integer,
                                                       parDatabaseCPC As DAODatabase,
                                                       parDatabaseMovto As DAODatabase) As IntegracaoGestaoDocumentosViewModel
        Dim resposta As New IntegracaoGestaoDocumentosViewModel

        resposta.cdOrgao = parDocumento.Despesa.CodigoOrgao
        resposta.cdUnidadeOrcamentaria = parDocumento.Despesa.CodigoUnidadeOrcamentaria
        resposta.cdUnidadeExecutora = parDocumento.Despesa.CodigoUnidadeExecutora
        resposta.cdEntidade = Format6(parDocumento.cdUnidadeGestora, "0000")
        resposta.cdMunicipio = ParametrosSistema.CodigoIBGE
        resposta.nrDocumento = MontarNumeroDocumento(parDocumento, parnrSequenciaSubEmpenho)
        resposta.dtExercicio = ParametrosSistema.Exercicio
        resposta.tpDocumento = ObterTipoDocumento(parnrSequenciaSubEmpenho, parCodigoRelatorio)
        ' nmArquivoFisico is the local file handed to Publica. nmArquivo is only the name reported
        ' to the service.
        resposta.nmArquivoFisico = parLocalNomeArquivo
        resposta.nmArquivo = MontarNomeArquivo(parDocumento, parnrSequenciaSubEmpenho)
        resposta.CampoMensagem = MontarCampoMensagem(parDocumento, parnrSequenciaSubEmpenho)
        resposta.ListaAssinantes = parListaAssinantes
        resposta.cdUnidadeGestora = parDocumento.cdUnidadeGestora
        resposta.nrSequencia = parnrSequencia
        resposta.cdUsuario = parcdUsuario
        resposta.dtInclusao = FuncoesCalendario.fugObterDataCorrente
        resposta.Mensagem = ""
        resposta.ChavePai = ObterHashPai(parDocumento, parDatabaseCPC, parDatabaseMovto)

        Return resposta
    End Function

    ''' <summary>
    ''' In mock mode, marks the model published with a fixed key and contacts nothing. Otherwise it
    ''' clears key and message, marks both statuses EmProcessamento, and sends the physical file
    ''' with the data container. A successful call without an "ID" field returns True but leaves the
    ''' key empty and the statuses EmProcessamento. Exceptions become the model's Mensagem with a
    ''' False result, so callers read errors from the model.
    ''' </summary>
    Private Function PublicarDadosGD(ByRef parIntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel) As Boolean
        Try

            If providerMock = True Then
                parIntegracaoGDViewModel.Chave = "XXXXXXXXX"
                parIntegracaoGDViewModel.Status = StatusIntegracaoGDEnum.Publicado
                parIntegracaoGDViewModel.StatusGD = StatusIntegracaoSiteGDEnum.Publicado
                Return True
            End If

            parIntegracaoGDViewModel.Mensagem = ""
            parIntegracaoGDViewModel.Chave = ""
            parIntegracaoGDViewModel.Status = StatusIntegracaoGDEnum.EmProcessamento
            parIntegracaoGDViewModel.StatusGD = StatusIntegracaoSiteGDEnum.EmProcessamento
            Dim ContainerDados As SULibrary.clsContainer
            ContainerDados = MontaContainerDados(parIntegracaoGDViewModel)
            Dim ContainerRetorno As SULibrary.clsContainer
            ContainerRetorno = New SULibrary.clsContainer()
            If Not gestaoDocumentosServico.Publica(parIntegracaoGDViewModel.nmArquivoFisico, ContainerDados, ContainerRetorno) Then
                If ContainerRetorno IsNot Nothing Then
                    ' Service errors are cut to their first 250 characters. A 400-character error
                    ' keeps characters 1 to 250.
                    parIntegracaoGDViewModel.Mensagem = Mid(ContainerRetorno.Fields("Erro").AsString, 1, 250)
                End If
                Return False
            End If
            'Alterar informações de status após retorno da Gestão de Documentos
            If ContainerRetorno.FieldExists("ID") Then
                parIntegracaoGDViewModel.Chave = ContainerRetorno.FieldByName("ID").AsString
                parIntegracaoGDViewModel.Status = StatusIntegracaoGDEnum.Publicado
                parIntegracaoGDViewModel.StatusGD = StatusIntegracaoSiteGDEnum.Publicado
            End If

            Return True
        Catch ex As Exception
            parIntegracaoGDViewModel.Mensagem = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing both when the empenho is missing and when it has no Despesa, because
    ''' PreencherParametrosEmissaoEmpenho reads Despesa's organ and unit codes.
    ''' parnrSequenciaEmissao is set only when a document is returned. That sequence then selects
    ''' the signers and is stored on the record.
    ''' </summary>
    Private Function ObterDadosEmpenho(parcdUnidadeGestora As Integer,
                                       pardtAnoEmissao As Integer,
                                       parnrEmpenho As String,
                                       parnrSequenciaSubempenho As Short,
                                       parDatabaseMovto As DAODatabase,
                                       ByRef parnrSequenciaEmissao As Integer) As EmpenhoViewModel
        Dim empenhoServico As IEmpenhoServico
        empenhoServico = New EmpenhoServico

        Dim documento As EmpenhoViewModel
        documento = empenhoServico.Obter(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDatabaseMovto)

        If documento Is Nothing OrElse documento.Despesa Is Nothing Then
            Return Nothing
        End If

        parnrSequenciaEmissao = empenhoServico.ObterNrSequenciaEmissao(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubempenho, parDatabaseMovto)

        Return documento
    End Function

    ''' <summary>
    ''' Keeps the first occurrence of each cdPessoa, in the order returned. People 10, 20, 10, 30
    ''' yield 10, 20, 30. Every candidate is compared with the whole growing result, so cost grows
    ''' with the square of the list size. parcdUnidadeGestora is Short while Publicar passes an
    ''' Integer, so a value above 32767 raises OverflowException in the implicit narrowing.
    ''' </summary>
    Private Function ObterListaAssinantes(parcdUnidadeGestora As Short,
                                          parnrSequenciaEmissao As Integer,
                                          parDatabaseMovto As DAODatabase,
                                          parDataBasePPA As DAODatabase) As ICollection(Of PPAPessoaViewModel)

        Dim movimentoPessoasServico As IMovimentoPessoaServico
        movimentoPessoasServico = New MovimentoPessoaServico

        Dim resposta As ICollection(Of PPAPessoaViewModel)
        resposta = New List(Of PPAPessoaViewModel)

        Dim ListaCompletaAssinantes As ICollection(Of PPAPessoaViewModel)
        ListaCompletaAssinantes = movimentoPessoasServico.ObterListaPessoas(parcdUnidadeGestora, parnrSequenciaEmissao, parDatabaseMovto, parDataBasePPA)
        Dim jaExiste As Boolean
        For Each assinante As PPAPessoaViewModel In ListaCompletaAssinantes
            jaExiste = False
            For Each pessoaIncluida As PPAPessoaViewModel In resposta
                If pessoaIncluida.cdPessoa = assinante.cdPessoa Then
                    jaExiste = True
                End If
            Next
            If jaExiste = False Then
                resposta.Add(assinante)
            End If
        Next

        Return resposta
    End Function

    ''' <summary>
    ''' Returns False only when the action is Alteracao, an active publication exists and the user
    ''' declines to resend. Publicar treats that as a successful no-op. parExistePublicacaoAtiva
    ''' tells Publicar to cancel the active publication before sending the new one. For any other
    ''' action, no lookup is made and the flag stays False.
    ''' </summary>
    Private Function VerificaSePublicaDocumento(parAcao As AcaoIntegracaoGDEnum,
                                                parcdUnidadeGestora As Integer,
                                                pardtAnoEmissao As Integer,
                                                parnrEmpenho As String,
                                                parnrSequenciaSubempenho As Short,
                                                parDataBaseMovto As DAODatabase,
                                                ByRef parExistePublicacaoAtiva As Boolean) As Boolean

        parExistePublicacaoAtiva = False

        If parAcao = AcaoIntegracaoGDEnum.Alteracao Then

            'verificar se existe publicação ativa
            parExistePublicacaoAtiva = ExistePublicacaoAtiva(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubempenho, parDataBaseMovto)

            'se existir publicaçãoativa
            If parExistePublicacaoAtiva = True Then
                '    --> Se existe SUB empenho pergunta se deve substituir o empenho
                If parnrSequenciaSubempenho > 0 Then
                    ' Both prompts warn that a signed document will need signing again, because
                    ' resending cancels the current publication.
                    If FuncoesGerais.fugConfirmaAcaoUsuario("O empenho " & pardtAnoEmissao & "/" & parnrEmpenho & " - subempenho " & parnrSequenciaSubempenho & " já foi integrado com a Gestão de Documentos. Deseja enviar novamente o documento?" & vbCrLf & vbCrLf &
                                                            "Caso o documento já tenha sido assinado, será necessário assinar o mesmo novamente.") = False Then
                        Return False
                    End If
                Else
                    If FuncoesGerais.fugConfirmaAcaoUsuario("O empenho " & pardtAnoEmissao & "/" & parnrEmpenho & " já foi integrado com a Gestão de Documentos. Deseja enviar novamente o documento?" & vbCrLf & vbCrLf &
                                                            "Caso o documento já tenha sido assinado, será necessário assinar o mesmo novamente.") = False Then
                        Return False
                    End If
                End If

            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes the site-side status of record parID through the DAO. Cancelar and ObterTodos use it
    ''' to mirror what the service reports.
    ''' </summary>
    Public Function AtualizarStatusGD(parID As Integer,
                                      parStatusSite As StatusIntegracaoSiteGDEnum,
                                      parDatabaseMovto As DAODatabase) As Boolean Implements IIntegracaoGestaoDocumentosServico.AtualizarStatusGD


        Return integracaoGestaoDocumentosDAO.AtualizarStatusGD(parID,
                                                               parStatusSite,
                                                               parDatabaseMovto)

    End Function

    ''' <summary>
    ''' Cancels the active publication of an empenho or subempenho on the service and in the local
    ''' records. With no active publication, nothing changes and True is returned. The local
    ''' cancellation and status update both run before any remote error is relayed. Local records
    ''' therefore end up cancelled even when the service refused.
    ''' </summary>
    Public Function Cancelar(parcdUnidadeGestora As Integer,
                              pardtAnoEmissao As Integer,
                              parnrEmpenho As String,
                              parnrSequenciaSubempenho As Short,
                              parcdUsuario As Short,
                              parDataBaseMovto As DAODatabase,
                              ByRef parMensagemErro As String) As Boolean Implements IIntegracaoGestaoDocumentosServico.Cancelar

        Dim publicacaoAtiva As IntegracaoGestaoDocumentosViewModel

        Try
            Dim status As StatusIntegracaoSiteGDEnum
            parMensagemErro = ""

            If Integrado() = False Then
                Return True
            End If

            publicacaoAtiva = ObterPublicacaoAtiva(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubempenho, parDataBaseMovto)
            If publicacaoAtiva IsNot Nothing Then

                Dim cntRetorno As SULibrary.clsContainer
                cntRetorno = New SULibrary.clsContainer

                'Verificar status site e cancelar publicação
                status = ObterStatusSite(publicacaoAtiva.Chave)
                If status = StatusIntegracaoSiteGDEnum.EmProcessamento OrElse
                   status = StatusIntegracaoSiteGDEnum.Localizado OrElse
                   status = StatusIntegracaoSiteGDEnum.Publicado Then
                    If gestaoDocumentosServico.Cancela(publicacaoAtiva.Chave, cntRetorno) = False Then
                        If cntRetorno IsNot Nothing Then
                            parMensagemErro = Mid(cntRetorno.Fields("Erro").AsString, 1, 250)
                        End If

                    End If
                    'Alterar status PW
                    status = StatusIntegracaoSiteGDEnum.Cancelado
                End If

                'Alterar status D6
                If integracaoGestaoDocumentosDAO.Cancelar(publicacaoAtiva.Id, parcdUsuario, parDataBaseMovto) = False Then
                    Return False
                End If

                'Alterar status PW
                If AtualizarStatusGD(publicacaoAtiva.Id, status, parDataBaseMovto) = False Then
                    Return False
                End If
            End If


            ' The remote error is relayed only after the local records have been updated.
            If String.IsNullOrWhiteSpace(parMensagemErro) = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(parMensagemErro)
            End If

            Return True
        Catch ex As Exception
            ' Exceptions become a generic message followed, after a blank line, by the exception
            ' text, and the method returns False.
            parMensagemErro = "Não foi possível cancelar a integração do documento com a gestão de documentos. "
            If String.IsNullOrWhiteSpace(ex.Message) = False Then
                parMensagemErro = parMensagemErro & vbCrLf & vbCrLf
                parMensagemErro = parMensagemErro & "Descrição do Erro: " & ex.Message
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True without work when not integrated or when the user declines a resend. Returns
    ''' False with a message when the empenho or its Despesa cannot be found. The parameters,
    ''' including the parent-key lookup, are built before any cancellation, so a failure there
    ''' leaves the existing publication in place. The physical file path is whatever
    ''' SULibrary.modSUPRINT.glbNomeArquivoDisco holds at call time, not a value from
    ''' parDocumentoIntegracao.
    ''' </summary>
    Public Function Publicar(parDocumentoIntegracao As IntegracaoGestaoDocumentosViewModel,
                             parDataBaseCPC As DAODatabase,
                             parDataBaseMovto As DAODatabase,
                             parDatabasePPA As DAODatabase,
                             ByRef parMensagemErro As String) As Boolean Implements IIntegracaoGestaoDocumentosServico.Publicar

        Try

            Dim documento As EmpenhoViewModel
            Dim listaAssinantes As ICollection(Of PPAPessoaViewModel)
            Dim nrSequenciaEmissao As Integer
            Dim IntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel
            Dim ExistePublicacaoAtiva As Boolean = False

            parMensagemErro = ""

            If Integrado() = False Then
                Return True
            End If

            If VerificaSePublicaDocumento(parDocumentoIntegracao.AcaoIntegracao,
                                          parDocumentoIntegracao.cdUnidadeGestora,
                                          parDocumentoIntegracao.AnoEmissao,
                                          parDocumentoIntegracao.nrDocumento,
                                          parDocumentoIntegracao.nrSequenciaSubEmpenho,
                                          parDataBaseMovto,
                                          ExistePublicacaoAtiva) = False Then
                Return True
            End If

            documento = ObterDadosEmpenho(parDocumentoIntegracao.cdUnidadeGestora,
                                          parDocumentoIntegracao.AnoEmissao,
                                          parDocumentoIntegracao.nrDocumento,
                                          parDocumentoIntegracao.nrSequenciaSubEmpenho,
                                          parDataBaseMovto,
                                          nrSequenciaEmissao)

            If documento Is Nothing Then
                ' The message names parDocumentoIntegracao.nrDocumento, which is the empenho
                ' number passed to every lookup here.
                parMensagemErro = $"Não foi possível localizar as informações da despesa do empenho {parDocumentoIntegracao.nrDocumento}"
                Return False
            End If

            listaAssinantes = ObterListaAssinantes(parDocumentoIntegracao.cdUnidadeGestora,
                                                   nrSequenciaEmissao,
                                                   parDataBaseMovto,
                                                   parDatabasePPA)

            IntegracaoGDViewModel = PreencherParametrosEmissaoEmpenho(documento,
                                                                      parDocumentoIntegracao.nrSequenciaSubEmpenho,
                                                                      SULibrary.modSUPRINT.glbNomeArquivoDisco,
                                                                      listaAssinantes,
                                                                        nrSequenciaEmissao,
                                                                        parDocumentoIntegracao.cdUsuario,
                                                                        parDocumentoIntegracao.CodigoRelatorio,
                                                                        parDataBaseCPC,
                                                                        parDataBaseMovto)

            ' Cancelar looks up the active publication again rather than reusing the earlier
            ' check. If it fails, the send is skipped and parMensagemErro holds Cancelar's text.
            If ExistePublicacaoAtiva = True Then
                'cancelar publicação
                If Cancelar(parDocumentoIntegracao.cdUnidadeGestora,
                            parDocumentoIntegracao.AnoEmissao,
                            parDocumentoIntegracao.nrDocumento,
                            parDocumentoIntegracao.nrSequenciaSubEmpenho,
                            parDocumentoIntegracao.cdUsuario,
                            parDataBaseMovto,
                            parMensagemErro) = False Then
                    Return False
                End If
            End If

            'Enviar para a gestão de documentos o documento e aguardar Retorno - TAREFA #4482
            If EnviarDocumentoPublicacaoGD(IntegracaoGDViewModel,
                                           parDataBaseMovto,
                                           parMensagemErro) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Unexpected exceptions return only their raw message, unlike the wrapped texts of
            ' Cancelar and EnviarDocumentoPublicacaoGD.
            parMensagemErro = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validates, publishes and stores the attempt. A failed publish still reaches Adicionar, so
    ''' failures are recorded next to successes. The service's error text is then relayed through
    ''' sugRepassaMensagemExcecao. Any exception in the Try, including one raised while relaying,
    ''' ends in the catch, whose message says the document can be reissued from the print queue.
    ''' </summary>
    Private Function EnviarDocumentoPublicacaoGD(parIntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel,
                                                 parDatabaseMovto As DAODatabase,
                                                 ByRef parMensagemErro As String) As Boolean
        Try

            'Validar dados antes enviar para a Publicação
            'Gerar Container com as informações da Publicação
            'Publicar documento
            parMensagemErro = ""

            If Integrado() = False Then
                Return True
            End If

            ' Validation failures are relayed rather than returned. Publishing proceeds past here
            ' only if sugRepassaMensagemExcecao returns.
            If ValidarDados(parIntegracaoGDViewModel, parMensagemErro) = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(parMensagemErro)
            End If

            'Alterar informação no Protege Web com o Resultado do Processo de Integração
            If PublicarDadosGD(parIntegracaoGDViewModel) = False Then
                ' The model's Mensagem from PublicarDadosGD becomes the caller's message. Both
                ' statuses are overwritten so the stored record reads as a failed, cancelled
                ' attempt.
                parMensagemErro = parIntegracaoGDViewModel.Mensagem
                parIntegracaoGDViewModel.Status = StatusIntegracaoGDEnum.ErroProcessamento
                parIntegracaoGDViewModel.StatusGD = StatusIntegracaoSiteGDEnum.Cancelado
            End If

            ' Adicionar persists the model whatever the outcome. If the entity fails validation,
            ' Adicionar relays the entity errors itself, and this line relays parMensagemErro,
            ' which may be empty after a successful publish.
            If Adicionar(parIntegracaoGDViewModel, parDatabaseMovto) = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(parMensagemErro)
            End If

            If String.IsNullOrWhiteSpace(parMensagemErro) = False Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(parMensagemErro)
            End If

            Return True
        Catch ex As Exception
            parMensagemErro = "Não foi possível integrar o documento com a gestão de documentos. "
            parMensagemErro = parMensagemErro & "O documento ficará disponível para reemissão a partir da Fila de Impressão (CP / Movimentações / Empenhos)."
            If String.IsNullOrWhiteSpace(ex.Message) = False Then
                parMensagemErro = parMensagemErro & vbCrLf & vbCrLf
                parMensagemErro = parMensagemErro & "Descrição do Erro: " & ex.Message
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Maps the view model to the domain entity with the AutoMapper configuration set up in the
    ''' constructor. The entity is written only when its own EhValido rules pass. Otherwise its
    ''' Erros are relayed and False is returned.
    ''' </summary>
    Private Function Adicionar(parIntegracaoGDViewModel As IntegracaoGestaoDocumentosViewModel,
                               parDatabaseMovto As DAODatabase) As Boolean
        Dim IntegracaoGestaoDocumentos As IntegracaoGestaoDocumentos
        IntegracaoGestaoDocumentos = Mapper.Map(Of IntegracaoGestaoDocumentosViewModel, IntegracaoGestaoDocumentos)(parIntegracaoGDViewModel)

        If IntegracaoGestaoDocumentos.EhValido = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(IntegracaoGestaoDocumentos.Erros)
            Return False
        Else
            Return integracaoGestaoDocumentosDAO.Adicionar(IntegracaoGestaoDocumentos, parDatabaseMovto)
        End If

    End Function

    ''' <summary>
    ''' Delegates to the DAO query for empenho emissions. The parameters are Short, and
    ''' VerificaSePublicaDocumento passes Integers, so UG and year must fit in 16 bits or the
    ''' implicit narrowing raises OverflowException.
    ''' </summary>
    Public Function ExistePublicacaoAtiva(parcdUnidadeGestora As Short,
                                           pardtAnoEmissao As Short,
                                           parnrEmpenho As String,
                                           parnrSequenciaSubempenho As Short,
                                           parDataBaseMovto As DAODatabase) As Boolean Implements IIntegracaoGestaoDocumentosServico.ExistePublicacaoAtiva

        Return integracaoGestaoDocumentosDAO.ExistePublicacaoAtivaEmissaoEmpenho(parcdUnidadeGestora,
                                                                              pardtAnoEmissao,
                                                                              parnrEmpenho,
                                                                              parnrSequenciaSubempenho,
                                                                              parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Builds the local PDF path for a document. UG 7, year Y, number 15 and subempenho 2 give the
    ''' directory followed by "0007-Y-15-002.pdf". The name is appended with no separator, so the
    ''' PROCESSO_DIGITAL_GD directory must already end with one. ".pdf" is added here in every mode.
    ''' </summary>
    Public Function ObterDiretorioCaminhoComArquivo(parcdUnidadeGestora As Integer,
                                                    pardtAnoEmissao As Integer,
                                                    parnrEmpenho As String,
                                                    parnrSequenciaSubempenho As Short) As String Implements IIntegracaoGestaoDocumentosServico.ObterDiretorioCaminhoComArquivo
        Dim diretorio As String
        Dim NomeArquivo As String

        diretorio = FuncoesGerais.fugObterDiretorioGeracao(DiretorioGeracaoEnum.PROCESSO_DIGITAL_GD)
        NomeArquivo = Format6(parcdUnidadeGestora, "0000") & "-" & pardtAnoEmissao & "-" & parnrEmpenho
        If parnrSequenciaSubempenho > 0 Then
            NomeArquivo = NomeArquivo & "-" & Format6(parnrSequenciaSubempenho, "000")
        End If
        NomeArquivo = NomeArquivo & ".pdf"
        diretorio = diretorio & NomeArquivo

        Return diretorio

    End Function

    ''' <summary>
    ''' Maps the DAO's active record to a view model. Cancelar treats a Nothing result as "no active
    ''' publication", which relies on the mapper returning Nothing for a Nothing source.
    ''' </summary>
    Public Function ObterPublicacaoAtiva(parcdUnidadeGestora As Short,
                                         pardtAnoEmissao As Short,
                                         parnrEmpenho As String,
                                         parnrSequenciaSubempenho As Short,
                                         parDataBaseMovto As DAODatabase) As IntegracaoGestaoDocumentosViewModel Implements IIntegracaoGestaoDocumentosServico.ObterPublicacaoAtiva

        Return Mapper.Map(Of IntegracaoGestaoDocumentos, IntegracaoGestaoDocumentosViewModel)(
            integracaoGestaoDocumentosDAO.ObterPublicacaoAtiva(parcdUnidadeGestora,
                                                         pardtAnoEmissao,
                                                         parnrEmpenho,
                                                         parnrSequenciaSubempenho,
                                                         parDataBaseMovto))


    End Function

    ''' <summary>
    ''' Returns every stored integration of the document. Each entry gets its subempenho sequence
    ''' from the movement record found by nrSequencia and cdUnidadeGestora. A changed site status is
    ''' written back through AtualizarStatusGD, whose result is ignored, so a listing call can
    ''' update the database. Each entry costs one movement lookup, and each refreshed entry also
    ''' costs one service call.
    ''' </summary>
    Public Function ObterTodos(parcdUnidadeGestora As Short,
                               pardtAnoEmissao As Short,
                               parnrEmpenho As String,
                               parnrSequenciaSubempenho As Short,
                               parDataBaseMovto As DAODatabase) As ICollection(Of IntegracaoGestaoDocumentosViewModel) Implements IIntegracaoGestaoDocumentosServico.ObterTodos
        Dim listaIntegracao As ICollection(Of IntegracaoGestaoDocumentos)
        listaIntegracao = integracaoGestaoDocumentosDAO.ObterTodos(parcdUnidadeGestora,
                                                                   pardtAnoEmissao,
                                                                   parnrEmpenho,
                                                                   parnrSequenciaSubempenho,
                                                                   parDataBaseMovto)

        Dim integracaoViewModel As IntegracaoGestaoDocumentosViewModel

        Dim resposta As ICollection(Of IntegracaoGestaoDocumentosViewModel)
        resposta = New List(Of IntegracaoGestaoDocumentosViewModel)

        Dim statusAtual As StatusIntegracaoSiteGDEnum
        For Each integracao As IntegracaoGestaoDocumentos In listaIntegracao
            integracaoViewModel = Mapper.Map(Of IntegracaoGestaoDocumentos, IntegracaoGestaoDocumentosViewModel)(integracao)
            integracaoViewModel.nrSequenciaSubEmpenho = movimentoServico.ObterDadosMovimento(integracaoViewModel.nrSequencia,
                                                                                             integracaoViewModel.cdUnidadeGestora,
                                                                                             parDataBaseMovto).NrSequenciaSubEmpenho

            ' Only Publicado and Localizado entries are refreshed. Entries in Cancelado, Assinado
            ' or EmProcessamento are returned as stored. In mock mode the refresh always yields
            ' Assinado.
            If integracaoViewModel.StatusGD = StatusIntegracaoSiteGDEnum.Publicado OrElse
               integracaoViewModel.StatusGD = StatusIntegracaoSiteGDEnum.Localizado Then
                statusAtual = ObterStatusSite(integracaoViewModel.Chave)
                If statusAtual <> integracaoViewModel.StatusGD Then
                    integracaoViewModel.StatusGD = statusAtual
                    AtualizarStatusGD(integracaoViewModel.Id, integracaoViewModel.StatusGD, parDataBaseMovto)
                End If
            End If

            resposta.Add(integracaoViewModel)
        Next

        Return resposta
    End Function

#Region "Gestao Documentos"

    ''' <summary>
    ''' Returns the service's StatusID converted to the enum. It returns EmProcessamento when the
    ''' lookup fails or the field is absent, and Assinado in mock mode without any call. The integer
    ''' is assigned through implicit conversion, so any number the service sends passes through even
    ''' if no enum member matches it.
    ''' </summary>
    Public Function ObterStatusSite(parChaveDocumento As String) As StatusIntegracaoSiteGDEnum Implements IIntegracaoGestaoDocumentosServico.ObterStatusSite

        Dim cntRetorno As SULibrary.clsContainer
        Dim Resposta As StatusIntegracaoSiteGDEnum

        If providerMock = True Then
            Return StatusIntegracaoSiteGDEnum.Assinado
        End If

        Resposta = StatusIntegracaoSiteGDEnum.EmProcessamento

        cntRetorno = New SULibrary.clsContainer

        'Obter o Status definitivo
        If gestaoDocumentosServico.Obtem(parChaveDocumento, cntRetorno) = True Then
            If cntRetorno IsNot Nothing Then
                If cntRetorno.FieldExists("statusID") Then
                    Resposta = cntRetorno.FieldByName("StatusID").AsInteger
                End If
            End If
        End If

        Return Resposta

    End Function

#End Region

#Region "USUÁRIO"

#Region "Gestao Documentos"

    ''' <summary>
    ''' Registers a person as a service user, only in 1Doc mode; other modes return True at once.
    ''' The five fields go into a single container. A failed call relays the service error cut to
    ''' 250 characters, and the method still returns True if that relay returns.
    ''' </summary>
    Public Function GravarUsuario(parUsuario As IntegracaoGestaoDocumentosUsuarioViewModel) As Boolean Implements IIntegracaoGestaoDocumentosServico.GravarUsuario
        Dim cntUsuario As SULibrary.clsContainer
        Dim cntRetorno As SULibrary.clsContainer
        Dim sucesso As Boolean


        If Integrado1Doc() = False Then
            Return True
        End If

        cntUsuario = New SULibrary.clsContainer
        cntRetorno = New SULibrary.clsContainer


        cntUsuario.Fields("nome").AsString = parUsuario.Nome
        cntUsuario.Fields("email").AsString = parUsuario.Email
        cntUsuario.Fields("idSetor").AsInteger = parUsuario.CodigoSetor
        cntUsuario.Fields("perfil").AsString = parUsuario.Perfil
        cntUsuario.Fields("cpfCnpj").AsString = parUsuario.CPF

        sucesso = gestaoDocumentosServico.GravaUsuario(cntUsuario, cntRetorno)

        If sucesso = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível integrar o cadastro da Pessoa com a gestão de documentos. " & vbCrLf & vbCrLf & Mid(cntRetorno.Fields("Erro").AsString, 1, 250))
        End If

        Return True
    End Function

    ''' <summary>
    ''' Lists service sectors ordered by "setor" for selection. Outside 1Doc mode the list is empty
    ''' rather than Nothing. On any exception the error is relayed and Nothing is returned, so
    ''' callers must handle both an empty list and Nothing.
    ''' </summary>
    Public Function ObterTodosSetores() As ICollection(Of IntegracaoGestaoDocumentosSetorViewModel) Implements IIntegracaoGestaoDocumentosServico.ObterTodosSetores
        Dim lista As ICollection(Of IntegracaoGestaoDocumentosSetorViewModel)


        lista = New List(Of IntegracaoGestaoDocumentosSetorViewModel)


        Dim cntSetores As SULibrary.clsContainer
        Try

            If Integrado1Doc() = True Then
                cntSetores = gestaoDocumentosServico.ListaSetor

                ' The container is sorted and positioned on its first row before the loop reads
                ' rows until EOF.
                cntSetores.OrderBy("setor")
                cntSetores.MoveFirst()

                Do While Not cntSetores.EOF
                    lista.Add(New IntegracaoGestaoDocumentosSetorViewModel With {
                              .Codigo = cntSetores.Fields("id_setor").AsInteger,
                              .Nome = cntSetores.Fields("setor").AsString
                              })
                    cntSetores.MoveNext()
                Loop
            End If

            Return lista

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter os Setores na integração com o Processo Digital." & vbCrLf & vbCrLf & ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Opens a document on the service for the current user. Returns False outside 1Doc mode, and
    ''' True once ObterURLDocumento has run.
    ''' </summary>
    Public Function AbrirDocumento1Doc(parChave As String) As Boolean Implements IIntegracaoGestaoDocumentosServico.AbrirDocumento1Doc
        If VerificaIntegracaoUsuario() = False Then
            Return False
        End If

        Call ObterURLDocumento(parChave)
        Return True
    End Function

    ''' <summary>
    ''' Runs three checks in order: the client must report Integrado, the mode must be 1Doc, and the
    ''' current user's inIntegradoGD flag must be set. Only the mode check returns False. The other
    ''' two relay a message and the method returns True if the relay returns.
    ''' </summary>
    Private Function VerificaIntegracaoUsuario() As Boolean
        If gestaoDocumentosServico.Integrado = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Comando não suportado quando não integrado com a Gestão de Documentos")
        End If

        If Integrado1Doc() = False Then
            Return False
        End If

        ' The flag is read from the Usuario table for SULibrary.modSULIB.glbCdUsuario, formatted
        ' into the SQL text, through the ODBC database global.
        Dim IntegradoGD As Boolean = SULibrary.modSUSQL.supValorSQL(String.Format("SELECT inIntegradoGD from Usuario where cdUsuario = {0}", SULibrary.modSULIB.glbCdUsuario), 512, SULibrary.modSUSQL.glbDataBaseODBC, "inIntegradoGD", False)
        If IntegradoGD = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("O usuário atual do sistema não encontra-se integrado com a Gestão de Documentos. Acesse o cadastro do usuário para ajustar a integração.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Asks the service for the document status and requires a non-EOF container with a non-empty
    ''' "url". It opens that URL with Process.Start, which hands it to the operating system's
    ''' default handler. A missing key, a failed status call and a missing URL each relay a message.
    ''' Process.Start is reached only if those relays return.
    ''' </summary>
    Private Sub ObterURLDocumento(parChave As String)
        If String.IsNullOrEmpty(parChave) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi informada a chave do documento."
                                                         )
        End If

        Dim ContainerStatus As SULibrary.clsContainer
        ContainerStatus = New SULibrary.clsContainer
        If gestaoDocumentosServico.Status(parChave, ContainerStatus) = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível consultar o status do documento com a gestão de documentos." & vbCrLf & vbCrLf & Mid(ContainerStatus.Fields("Erro").AsString, 1, 250))
        End If
        If ContainerStatus Is Nothing OrElse ContainerStatus.EOF OrElse String.IsNullOrEmpty(ContainerStatus.FieldByName("url").AsString) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter a URL do documento com a gestão de documentos.")
        End If

        Call System.Diagnostics.Process.Start(ContainerStatus.FieldByName("url").AsString)
    End Sub

#End Region

#End Region

End Class
