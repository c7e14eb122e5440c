Option Explicit On

Imports SulLibrary.modSULIB
Imports CP.Geral.modGeral
Imports CP.Geral
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modFuncoes
Imports Torravo.CP.modFuncoesGerais
Imports Torravo.CP.modFuncoesString
Imports Torravo.CP.modRotinas
Imports SUControls
Imports SUControls.SUComboBox
Imports SUControls.SUForm
Imports SUControls.SUMask
Imports SUControls.SUTextBox
Imports SUControls.SUMessageBox
Imports SUControls.SUCodMemo
Imports SUControls.SUDate
Imports System.ComponentModel
Imports VBLibrary

Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.UtilitariosEnumeracoes
Imports GARMETIX.Financeira.Utils.UtilitariosFuncoesGerais

''' <summary>
''' Classe responsável por definir o comportamento dos componentes de tela
''' para buscar um Fundamento Legal.
''' A busca no servidor é feita quando o usuário sair do campo 'fundamento legal'.
''' Existe uma propriedade (CondicaoSQLFundamentoLegal) para ser passada a condição que
''' restringirá a pesquisa do fundamento legal.
''' Pode-se configurar para restringir a pesquisa de 'Fundamento Legal' pelo tipo.
''' Se o fundamento não estiver cadstrado, é possível iniciar o cadastro.
''' </summary>
Public Class FundamentoLegalPadraoCamposTela

    'Objetos e variaveis utilizados para pesquisa de Fundamento Legal
    Private WithEvents glfmsknrFundamentoLegal As SUMask

    ''' <summary>
    ''' Raised at the end of a successful Leave. Setting CancelaExecucao clears the fields and
    ''' returns focus, and Mensagem is shown first when it is not empty.
    ''' </summary>
    Public Event ValidacoesAdicionaisLeaveFundamentoLegal(ByVal sender As Object, ByVal e As FundamentoLegalPadraoCamposEventArgs)
    Public Event ValidacoesAdicionaisLeaveSempPreencherCampoFundamentoLegal()
    Public Event ValidacoesAdicionaisGotFocusFundamentoLegal(ByVal e As FundamentoLegalPadraoCamposEventArgs)

    'Evento retirado do formulário frmAnulacaoEmpenhoOrdinario para ser disparado também no frmOrdemFornecimento
    Public Event glfFundamentoLegalCamposPadrao_ValidacoesAdicionaisLeaveFundamentoLegal(ByVal sender As Object,
         ByVal e As FundamentoLegalPadraoCamposEventArgs)

    Private WithEvents glfmskcdEmenta As SUMask
    Private glfmskdtCriacao As SUMask
    Private glfmskdtPublicacao As SUMask
    Private glfmskdtInicioVigencia As SUMask
    Private glfTiposValidosPesquisaFundamentoLegal As New List(Of TipoFundamentoLegalEnum)
    Private glfmskcdUG As SUMask
    Private glfcboTipoFundamento As SUComboBox
    Private glfStatusProcesso As Short
    Private glfConsultandoFundamento As Boolean ' Uso: 09.2010
    Private glfCadastraFundamentoLegal As Boolean

    Public Sub New()
        NumeroFundamentoObrigatorio = False
        NumeroFundamentoDesabilitaAoSairCampo = False
        CadastraFundamentoLegal = False
        RestringeUGsPelaFormaContabilizacao = False
        ' Every date check in this class treats values not later than #12/30/1899# as unset.
        ' At this value the validity check on Leave is off.
        VigenciaDocumento = #12/30/1899#
        MensagemVigenciaDocumento = ""
        CondicaoSQLRestricaoExercicio = False
        CondicaoSQLFundamentoLegal = ""
        ListaUnidadesGestorasPermitidasPelaTela = ""
        CondicaoSQLRestricaoUsoEmenta90 = False
        ' Only the button search dialog uses this limit; the Leave search uses
        ' ParametrosSistema.Exercicio through CondicaoSQLRestricaoExercicio.
        AnoExercicioLimite = ParametrosSistema.Exercicio
    End Sub

    'Ajustes para disparar o evento 'ValidacoesAdicionaisLeaveFundamentoLegal' na tela 'frmOrdemFornecimento'
    Private _VigenciaDocumento As Date
    Public Property VigenciaDocumento() As Date
        Get
            Return _VigenciaDocumento
        End Get
        Set(value As Date)
            _VigenciaDocumento = value
        End Set
    End Property

    Private _MensagemVigenciaDocumento As String
    ''' <summary>
    ''' When not empty, it is appended to the validity message before the document date in
    ''' parentheses. When empty, only "a" and the date are appended.
    ''' </summary>
    Public Property MensagemVigenciaDocumento() As String
        Get
            Return _MensagemVigenciaDocumento
        End Get
        Set(value As String)
            _MensagemVigenciaDocumento = value
        End Set
    End Property
    Private _FundamentoLegalSelecionadoModel As FundamentoLegalViewModel
    Public Property FundamentoLegalSelecionadoModel() As FundamentoLegalViewModel
        Get
            Return _FundamentoLegalSelecionadoModel
        End Get
        Set(value As FundamentoLegalViewModel)
            _FundamentoLegalSelecionadoModel = value
        End Set
    End Property

    Private _UnidadeGestora As Short
    Public Property UnidadeGestora() As Short
        Get
            Return _UnidadeGestora
        End Get
        Set(value As Short)
            _UnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Preenchido com a list de UG separadas por ',' para indicar quais UGs que poderão ser escolhidas no cadastramento dos
    ''' fundamentos legais.
    ''' </summary>
    Private _ListaUnidadesGestorasPermitidasPelaTela As String
    ''' <summary>
    ''' Appended as written to both UG IN lists, so it must be digits separated by commas, for
    ''' example "30,40", with no trailing comma.
    ''' </summary>
    Public Property ListaUnidadesGestorasPermitidasPelaTela() As String
        Get
            Return _ListaUnidadesGestorasPermitidasPelaTela
        End Get
        Set(value As String)
            _ListaUnidadesGestorasPermitidasPelaTela = value
        End Set
    End Property

    ''' <summary>
    ''' Alguns formulários possuem condição diferenciada para a pesquisa do fundamento legal.
    ''' </summary>
    Private _CondicaoSQLFundamentoLegal As String
    ''' <summary>
    ''' Appended after " AND " in the Leave search and passed to the service in the button
    ''' search. It must be a complete condition over the FL and E aliases; an empty value adds
    ''' no filter.
    ''' </summary>
    Public Property CondicaoSQLFundamentoLegal() As String
        Get
            Return _CondicaoSQLFundamentoLegal
        End Get
        Set(value As String)
            _CondicaoSQLFundamentoLegal = value
        End Set
    End Property

    Private _CondicaoSQLRestricaoExercicio As Boolean
    Public Property CondicaoSQLRestricaoExercicio() As Boolean
        Get
            Return _CondicaoSQLRestricaoExercicio
        End Get
        Set(value As Boolean)
            _CondicaoSQLRestricaoExercicio = value
        End Set
    End Property

    Private _CondicaoSQLRestricaoUsoEmenta90 As Boolean
    Public Property CondicaoSQLRestricaoUsoEmenta90() As Boolean
        Get
            Return _CondicaoSQLRestricaoUsoEmenta90
        End Get
        Set(value As Boolean)
            _CondicaoSQLRestricaoUsoEmenta90 = value
        End Set
    End Property

    Private _NumeroFundamentoObrigatorio As Boolean
    Public Property NumeroFundamentoObrigatorio() As Boolean
        Get
            Return _NumeroFundamentoObrigatorio
        End Get
        Set(value As Boolean)
            _NumeroFundamentoObrigatorio = value
        End Set
    End Property

    ''' <summary>
    ''' Alguns forms que são usados no último estágio. Uma vez que tenha sido informado o 'Nr do Fundamento Legal',
    ''' ele não pode ser mais desabilitado ou alterado. No caso da Anulação Parcial do Empenho Ordinário, por exemplo,
    ''' o estágio que será considerado será o último que o usuário estiver anulando.
    ''' </summary>
    Private _NumeroFundamentoDesabilitaAoSairCampo As Boolean

    ''' <summary>
    ''' Re-enabled by subLimpaCampos, which runs whenever the selection is cleared or rejected.
    ''' </summary>
    Public Property NumeroFundamentoDesabilitaAoSairCampo() As Boolean
        Get
            Return _NumeroFundamentoDesabilitaAoSairCampo
        End Get
        Set(value As Boolean)
            _NumeroFundamentoDesabilitaAoSairCampo = value
        End Set
    End Property

    'Uso: 09.2010
    Public Property CadastraFundamentoLegal() As Boolean
        Get
            Return glfCadastraFundamentoLegal
        End Get
        Set(ByVal pCadastraFundamentoLegal As Boolean)
            glfCadastraFundamentoLegal = pCadastraFundamentoLegal
            If glfCadastraFundamentoLegal Then
                ' Setting True keeps True only when the user has access to the registration
                ' screen, so reading back can give False.
                glfCadastraFundamentoLegal = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.FundamentoLegal, True)
            End If
        End Set
    End Property


    Private _FormularioPrincipal As SUForm
    Public Property FormularioPrincipal() As SUForm
        Get
            Return _FormularioPrincipal
        End Get
        Set(value As SUForm)
            _FormularioPrincipal = value
        End Set
    End Property

    '-------------------------------------------------------------------------------------------------------
    'UG
    'Funções da forma de contabilização
    Private _RestringeUGsPelaFormaContabilizacao As Boolean
    ''' <summary>
    ''' Affects both the 9999 expansion in FunRetornaUGsRelacionadas and
    ''' ObterUGsRelacionadasFundamentoLegal.
    ''' </summary>
    Public Property RestringeUGsPelaFormaContabilizacao() As Boolean
        Get
            Return _RestringeUGsPelaFormaContabilizacao
        End Get
        Set(value As Boolean)
            _RestringeUGsPelaFormaContabilizacao = value
        End Set
    End Property

    Private _AnoExercicioLimite As Short
    Public Property AnoExercicioLimite() As Short
        Get
            Return _AnoExercicioLimite
        End Get
        Set(value As Short)
            _AnoExercicioLimite = value
        End Set
    End Property

    Public Function ObterUGsRelacionadasFundamentoLegal() As String
        Dim lstUGs As ICollection(Of UnidadeGestoraViewModel)

        If FundamentoLegalSelecionadoModel Is Nothing Then
            ' Returns "-1" instead of an empty string here and at 274, so the result is never
            ' empty.
            Return "-1"
        Else
            'Caso esteja trabalhando restringido a uma UG na forma de contabilizacao da entidade,
            'elimina as UGs que são de outra forma de contabilização.
            If RestringeUGsPelaFormaContabilizacao Then

                lstUGs = (New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)).ObterTodasAtivas(glbDatabaseMvtoODBC)

                ' UGsRelacionadas must be a comma list of integers, because CInt throws on an
                ' empty or non-numeric item. Output keeps the input order. Example: "10,20,30"
                ' where only 10 and 30 are active UGs in this accounting form gives "10,30".
                Dim arrayUGs = Split(FundamentoLegalSelecionadoModel.UGsRelacionadas, ",")
                Dim strNovaListaUG As String = ""

                For Each strUG In arrayUGs
                    For Each objUGs In lstUGs
                        If objUGs.CdUnidadeGestora = CInt(strUG) AndAlso
                           objUGs.IdFormaContabilizacao = glbParametroDTO.idFormaContabilizacao Then

                            If strNovaListaUG.Length > 0 Then
                                strNovaListaUG = strNovaListaUG & ","
                            End If

                            strNovaListaUG = strNovaListaUG & strUG
                        End If
                    Next
                Next

                If strNovaListaUG.Length = 0 Then
                    strNovaListaUG = "-1"
                End If

                Return strNovaListaUG
            Else
                Return FundamentoLegalSelecionadoModel.UGsRelacionadas
            End If
        End If
    End Function

    Public Function VerificaCampoFundamentoEstaPreenchido() As Boolean
        ' Testa se esta prenchido o campo 'Nr Fundamento Legal'
        If Not supCampoPreenchido(glfmsknrFundamentoLegal) Then
            Return False
        End If

        ' Testa se existe um Fundamento Legal selecionado
        If FundamentoLegalSelecionadoModel Is Nothing OrElse FundamentoLegalSelecionadoModel.Id = 0 Then
            Return False
        End If

        ' Verifica se o campo tem o mesmo numero que o fundamento selecionado
        If FundamentoLegalSelecionadoModel.NrFundamentoLegal.Trim <> glfmsknrFundamentoLegal.Text.Trim Then
            Return False
        End If

        Return True
    End Function

    Sub subLimpaCampos()
        glfmsknrFundamentoLegal.Text = ""
        glfmskdtCriacao.Text = ""
        glfmskdtPublicacao.Text = ""
        glfmskdtInicioVigencia.Text = ""

        glfcboTipoFundamento.ListIndex = -1

        glfmskcdEmenta.Text = ""

        ' An empty model is set, not Nothing. VerificaCampoFundamentoEstaPreenchido then fails
        ' on Id = 0, and GotFocus (933) still raises its event.
        FundamentoLegalSelecionadoModel = New FundamentoLegalViewModel()

        'caso a propriedade NumeroFundamentoDesabilitaAoSairCampo tenha sido setada como True, reabilita o campo para
        'permitir novas alterações.
        If NumeroFundamentoDesabilitaAoSairCampo Then
            glfmsknrFundamentoLegal.Enabled = True
        End If
    End Sub

    Private Sub subDesabilitaCampos()
        glfmskdtCriacao.Enabled = False
        glfmskdtPublicacao.Enabled = False
        glfmskdtInicioVigencia.Enabled = False
    End Sub

    Private Sub subInsereListaTiposValidosFundamento(parTipoPesquisaFundamentoLegal As enumTipoPesquisaFundamentoLegal)

        Dim objTipoFundamento As ICollection(Of GARMETIX.Financeira.PL.Aplicacao.TipoFundamentoLegalViewModel)
        Dim objFundamento As GARMETIX.Financeira.PL.Aplicacao.TipoFundamentoLegalViewModel

        ' Cleared first so that calling subAssociaCamposTela again replaces the allowed types
        ' instead of adding to them.
        glfTiposValidosPesquisaFundamentoLegal.Clear()

        Select Case parTipoPesquisaFundamentoLegal
            Case enumTipoPesquisaFundamentoLegal.Contrato
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)

            Case enumTipoPesquisaFundamentoLegal.Convenio
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)

                'Permite Nota de Crédito (1) ou Portaria (5) ou Resolução (11)
            Case enumTipoPesquisaFundamentoLegal.NotaDeCreditoOuPortaria
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Resolução)

                'Permite ser emitido somente via 'Nota de Crédito (1) ou 'Portaria'
            Case enumTipoPesquisaFundamentoLegal.NotaDeCreditoOuPortariaExcetoOutros
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)

            Case enumTipoPesquisaFundamentoLegal.Licitacao
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_ordinaria)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Decreto)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_orcamentaria_anual)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Contrato)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Convenio)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Convenio_Bi_Nacional)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Convenio_Tri_Estadual)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Convenio_Bi_Estadual)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Convenio_Municipal)

            Case enumTipoPesquisaFundamentoLegal.Contabilizacao_Manutencao_Despesa
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_orcamentaria_anual)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Decreto)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_complementar)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Outros)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Resolução)

            Case enumTipoPesquisaFundamentoLegal.ApropriacaoReceita
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Resolução)

            Case enumTipoPesquisaFundamentoLegal.Id_Fundamento_Legal_SALDO_INICIAL
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Decreto)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Resolução)

                ' Example: PR adds Lei complementar; RJ and SC add LOA, Portaria and Outros;
                ' every other UF adds LOA and Outros.
                If glbUFPrefeitura = "PR" Then
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_complementar)
                ElseIf glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "SC" Then
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_orcamentaria_anual)
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Outros)
                Else
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_orcamentaria_anual)
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Outros)
                End If

            Case enumTipoPesquisaFundamentoLegal.ContabilizacaoConvenio
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)

                ' Example: ES gets Nota de crédito and Outros; PR gets Nota de crédito, Lei
                ' complementar and Decreto; PE gets those two plus Outros and LOA.
                If glbUFPrefeitura <> "ES" Then
                    'Se não foi o ES
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_complementar)
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Decreto)
                End If

                If glbUFPrefeitura <> "PR" Then
                    'Se não foi o PR
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Outros)
                End If

                If glbUFPrefeitura = "PE" Then
                    glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_orcamentaria_anual)
                End If

            Case enumTipoPesquisaFundamentoLegal.Contabilizacao_APD_RPV
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Portaria)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Nota_de_credito)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Lei_orcamentaria_anual)
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.Decreto)

            Case enumTipoPesquisaFundamentoLegal.Todos
                ' Reads every type from the database, so this case depends on a database call
                ' at association time.
                objTipoFundamento = (New TipoFundamentoLegalServico(False)).ObterTodos(glbDataBasePAODBC)

                For Each objFundamento In objTipoFundamento
                    glfTiposValidosPesquisaFundamentoLegal.Add(objFundamento.Codigo)
                Next

            Case Else
                ' An unknown search kind still yields one entry, so the allowed-type list is
                ' never empty.
                glfTiposValidosPesquisaFundamentoLegal.Add(TipoFundamentoLegalEnum.NaoDefinido)
        End Select
    End Sub

    Sub subAssociaCamposTela(parmskcdUG As SUMask,
                             parmsknrFundamentoLegal As SUMask,
                             parcboTipoFundamento As SUComboBox,
                             parmskdtCriacao As SUMask,
                             parmskdtPublicacao As SUMask,
                             parmskdtInicioVigencia As SUMask,
                             parmskcdEmenta As SUMask,
                             parTipoPesquisaFundamentoLegal As enumTipoPesquisaFundamentoLegal)

        ' A missing UG control is replaced by a hidden mask holding UnidadeGestora as it is at
        ' this call. Set UnidadeGestora first; later changes to the property do not reach the
        ' mask.
        If parmskcdUG Is Nothing Then
            glfmskcdUG = New SUMask()
            glfmskcdUG.Text = UnidadeGestora.ToString
        Else
            glfmskcdUG = parmskcdUG
        End If

        ' Condição para inicializar caso não seja passado o combo no frm
        If parcboTipoFundamento Is Nothing Then
            glfcboTipoFundamento = New SUComboBox()
        Else
            glfcboTipoFundamento = parcboTipoFundamento
        End If

        ' preenchendo combo
        sugPreencherComboTipoFundamentoLegal(glfcboTipoFundamento)

        ' The number field and the three date controls are used as given, with no substitute,
        ' so they must not be Nothing.
        glfmsknrFundamentoLegal = parmsknrFundamentoLegal
        ' Caps the typed number at 16 characters.
        glfmsknrFundamentoLegal.MaxLength = 16


        glfmskdtCriacao = parmskdtCriacao
        glfmskdtPublicacao = parmskdtPublicacao
        glfmskdtInicioVigencia = parmskdtInicioVigencia

        'UC: 10228203
        'OC: 107726
        'Cancelar Ordem Fornecimento/Contrato
        If parmskcdEmenta Is Nothing Then
            ' The hidden substitute holds "0" so that the ementa comparison at 809 and the
            ' CInt/Val6 conversions always have a number.
            glfmskcdEmenta = New SUMask()
            glfmskcdEmenta.Text = "0"
        Else
            glfmskcdEmenta = parmskcdEmenta
        End If
        '-------------------------------------------------------------------------------------------------------

        subInsereListaTiposValidosFundamento(parTipoPesquisaFundamentoLegal)
        ' Date fields are display-only; they are filled from the selected record.
        subDesabilitaCampos()
    End Sub

    Private Function FunRetornaUGsRelacionadas() As String
        Dim strUGs As String = "-1"

        'Se através da tela foi selecionada a UG 9999, filtra as ultimas UGs primeiro
        If CInt(glfmskcdUG.Text) = 9999 Then

            Dim lstUnidadeGestora As ICollection(Of UnidadeGestoraViewModel)

            lstUnidadeGestora = (New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)).ObterTodasAtivas(glbDatabaseMvtoODBC)

            For Each obUnidadeGestora In lstUnidadeGestora

                If RestringeUGsPelaFormaContabilizacao Then
                    If obUnidadeGestora.IdFormaContabilizacao = glbParametroDTO.idFormaContabilizacao Then
                        strUGs = strUGs & "," & obUnidadeGestora.CdUnidadeGestora
                    End If
                Else
                    strUGs = strUGs & "," & obUnidadeGestora.CdUnidadeGestora
                End If

            Next

        Else
            ' Any other UG is used as typed. Example: "15" with the allowed list "30" gives
            ' "15,30".
            strUGs = glfmskcdUG.Text
        End If

        'Caso tenha mais alguma ug de outra forma de contabilizacao, adiciona na lista
        If ListaUnidadesGestorasPermitidasPelaTela.Length > 0 Then
            strUGs = strUGs & "," & ListaUnidadesGestorasPermitidasPelaTela
        End If

        Return strUGs
    End Function

    Private Function funRetornaCondicaoComUGs() As String


        Dim strUGs As String = FunRetornaUGsRelacionadas()

        ' The fragment refers to the aliases FL and, when CondicaoSQLRestricaoUsoEmenta90 is
        ' set, E. The query it is appended to must expose both aliases.
        Dim strSQL = " FL.TIPO IN (" & FunObterTipoPesquisaFundamento() & ")"


        'Verifica se foi especificada uma condição no SQL para restringir os fundamentos que carregam
        'Ex: somente que tenha algumas emissões relacionadas para apropriar...
        If CondicaoSQLFundamentoLegal.Length > 0 Then
            strSQL = strSQL & " AND " & CondicaoSQLFundamentoLegal
        End If

        If CondicaoSQLRestricaoExercicio Then
            ' A missing start date falls back to the creation date, and a missing end date
            ' falls back to '9999'. So a basis with no end date stays valid for every exercise
            ' from its start year onward.
            strSQL = strSQL & " AND (" & ParametrosSistema.Exercicio & " " & _
            " BETWEEN YEAR(COALESCE(FL.DT_INICIO_VIGENCIA,FL.DT_CRIACAO)) " & vbNewLine & _
            "                        AND YEAR(COALESCE(FL.DT_TERMINO_VIGENCIA,'9999'))) "
        End If

        If CondicaoSQLRestricaoUsoEmenta90 Then
            strSQL = strSQL & " AND E.CD_EMENTA <> 90"
        End If


        'Este SQL foi movido do XML pra cá devido a regra descrita abaixo. Caso for necessário mude-a no XML também:
        'Retorna aqueles fundamentos onde a unidade gestora é a própria que foi selecionada ou outra também vinculada, 
        'caso esteja vinculado através da tabela RELACIONA_FUND_LEGAL_UGS, onde o ID_FUNDAMENTO_LEGAL 
        'é igual ao CODIGOFL da tabela FUNDAMENTO_LEGAL. Esta regra foi desenvolvida por causa
        'da atividade 10965423 (Unificação), onde um mesmo fundamento legal pode ser utilizado por mais de uma
        'unidade gestora. 
        '30/03/2012

        strSQL = strSQL & " AND ( FL.CD_UNIDADE_GESTORA IN ( " & strUGs & ") "
        strSQL = strSQL & "       OR EXISTS (SELECT 1 "
        strSQL = strSQL & "                    FROM RELACIONA_FUND_LEGAL_UGS R"
        strSQL = strSQL & "                   WHERE R.ID_FUNDAMENTO_LEGAL = FL.ID"
        strSQL = strSQL & "                     AND R.CD_UNIDADE_GESTORA IN ( " & strUGs & ") "
        strSQL = strSQL & "                 ))"

        Return strSQL

    End Function

    Private Sub glfmsknrFundamentoLegal_ButtonClick() Handles glfmsknrFundamentoLegal.ButtonClick
        'UC: 21631202 / OC: 136608 / DATA: 23/02/2012
        'COMENTÁRIOS: 'Fundamento Legal' (FundamentoLegal ou Fundamento da emenda parlamentar) - Apropriação Receita Vinculada

        'Pesquisar no Fundamento Legal mesmo com o campo "Descrição" do campo "Emenda parlamentar" diferente de nulo
        'REGRA: A pesquisa realizada ao sair do campo deve incluir nula ou diferente de nula

        'Cria o serviço do Fundamento Legal para poder realizar a consulta com o SQL personalizado.
        Dim fundamentoServico As New FundamentoLegalServico(False)

        'Monta o SQL inicial buscando pelas UGs, Tipo de consulta(Passando as constantes de variáveis)
        Dim strRestricao As String = fundamentoServico.ObterSQLRestricaoUGeTipoeCamposAdicionais(FunRetornaUGsRelacionadas(),
                                                                                                  FunObterTipoPesquisaFundamento(),
                                                                                                  CondicaoSQLFundamentoLegal)

        If CondicaoSQLRestricaoExercicio Then
            ' This exercise filter uses YEAR(FL.DT_INICIO_VIGENCIA) without the DT_CRIACAO
            ' fallback used at 528. A row with a null start date gives a null BETWEEN here, so
            ' it is excluded from this dialog even when the Leave search can accept it.
            strRestricao = strRestricao & " AND (" & ParametrosSistema.Exercicio & " BETWEEN YEAR(FL.DT_INICIO_VIGENCIA) AND " & _
            "YEAR(COALESCE(FL.DT_TERMINO_VIGENCIA,'9999'))) "
        End If

        If CondicaoSQLRestricaoUsoEmenta90 Then
            strRestricao = strRestricao & " AND E.CD_EMENTA <> 90"
        End If

        'Caso algo tenha sido digitado ele vai adicionar uma nova condição sql na consulta
        If Trim(glfmsknrFundamentoLegal.Text).Length > 0 Then
            ' Typed text becomes a prefix match. An empty field lists everything the other
            ' filters allow.
            strRestricao = strRestricao & " AND FL.NR_FUNDAMENTO_LEGAL LIKE " & funSQLAjustaString_SQLSemConversao(glfmsknrFundamentoLegal.Text & "%")
        End If

        'Passa os valores que o usuário selecionou na tela de pesquisa do Fundamento Legal
        'Depois é feita uma consulta através do serviço do Fundamento Legal
        Dim objconsultaFundamentoVM As FundamentoLegalViewModel = fundamentoServico.ConsultaFundamentoLegal(strRestricao,
                                                                                                            -1,
                                                                                                            AnoExercicioLimite,
                                                                                                            glbDataBasePAODBC)
        'Caso um item seja válido na consulta será envia os valores para o componente principal e é feito um SendKeys sendo enviado um comando de "TAB" ao formulário
        If Not objconsultaFundamentoVM Is Nothing Then
            FundamentoLegalSelecionadoModel = objconsultaFundamentoVM
            subPreencherCamposFundamento(FundamentoLegalSelecionadoModel)
            ' Moving focus on runs the Leave validation for the chosen record. The False
            ' argument does not wait for the keystroke to be processed.
            SendKeys("{TAB}", False)
        End If

    End Sub

    Sub subPreencherDadosFundamentoID(parIDFundamentoLegal As Integer)
        Dim objFundamento As FundamentoLegalViewModel

        objFundamento = (New FundamentoLegalServico(False)).Obter(parIDFundamentoLegal, glbDataBasePAODBC)

        ' The lookup runs before clearing. If nothing is found, the fields stay blank with an
        ' empty model, and a disabled number field is re-enabled.
        subLimpaCampos()

        If Not objFundamento Is Nothing Then
            FundamentoLegalSelecionadoModel = objFundamento
            subPreencherCamposFundamento(FundamentoLegalSelecionadoModel)
        End If
    End Sub

    Sub subPreencherDadosFundamentoLegal(parcdUnidadeGestora As Short,
                                         parnrFundamentoLegal As String,
                                         paridFundamentoLegal As TipoFundamentoLegalEnum,
                                         parcdEmenta As Short)
        Dim objFundamento As FundamentoLegalViewModel

        objFundamento = (New FundamentoLegalServico(False)).Obter(parcdUnidadeGestora, parnrFundamentoLegal, paridFundamentoLegal, parcdEmenta, glbDataBasePAODBC)
        subLimpaCampos()

        If Not objFundamento Is Nothing Then
            FundamentoLegalSelecionadoModel = objFundamento
            subPreencherCamposFundamento(FundamentoLegalSelecionadoModel)
        End If
    End Sub

    ''' <summary>
    ''' The model's Ementa must not be Nothing. Start-of-validity and publication dates stay
    ''' blank when they are not later than #12/30/1899#; the creation date is always written.
    ''' </summary>
    Private Sub subPreencherCamposFundamento(parFundamentoLegalModel As FundamentoLegalViewModel)

        glfmsknrFundamentoLegal.Text = parFundamentoLegalModel.NrFundamentoLegal
        glfmsknrFundamentoLegal.Description = parFundamentoLegalModel.Descricao

        glfmskdtCriacao.Text = VB6Methods.Format6(parFundamentoLegalModel.DtCriacao, "dd/mm/yyyy", 0, 0)
        glfmskdtInicioVigencia.Text = ""

        If parFundamentoLegalModel.DtInicioVigencia > #12/30/1899# Then
            glfmskdtInicioVigencia.Text = VB6Methods.Format6(parFundamentoLegalModel.DtInicioVigencia, "dd/mm/yyyy", 0, 0)
        End If

        glfmskdtPublicacao.Text = ""
        If parFundamentoLegalModel.DtPublicacao > #12/30/1899# Then
            glfmskdtPublicacao.Text = VB6Methods.Format6(parFundamentoLegalModel.DtPublicacao, "dd/mm/yyyy", 0, 0)
        End If

        sugPosicionaCombo(glfcboTipoFundamento, CInt(parFundamentoLegalModel.Tipo))

        If Not glfmskcdEmenta Is Nothing Then
            glfmskcdEmenta.Text = parFundamentoLegalModel.Ementa.CdEmenta.ToString
            glfmskcdEmenta.Description = parFundamentoLegalModel.Ementa.Descricao
        End If

    End Sub

    ''' <summary>
    '''    Serve para verificar se o fundamento esta cadastrado ou não.
    '''    Caso esteja não cadastrado o usuário pode cadastrá-lo.
    '''</summary>
    Public Function ChamaCadastroFundamentoLegal(parConsultaFundamento As Boolean) As Boolean
        ' Uso: 09.2010
        Dim lngUG As Short
        Dim lngCdEmenta As String
        Dim lngTipoFundamento As Integer
        Dim lngDtExercicio As Date

        lngCdEmenta = ""
        lngTipoFundamento = 0

        lngDtExercicio = #12/30/1899#

        If Not CadastraFundamentoLegal Then
            Return False
        End If
        ' Uso: 09.2010
        If FormularioPrincipal Is Nothing Then
            Return False
        End If

        ' Kept in a field because FundamentoLegalPadrao_FormCadastroFundamentoClosed branches
        ' on it after this method has returned.
        glfConsultandoFundamento = parConsultaFundamento

        ' Reset before any exit, so the result is Confirmado only if the Closing handler of
        ' the registration form has set it by the time sugPreencheFundamentoLegal returns.
        glfStatusProcesso = StatusProcessoEnum.Cancelado

        ' In consult mode the question is skipped and the form opens directly. Otherwise a
        ' "No" answer returns False with the status still Cancelado.
        If glfConsultandoFundamento OrElse supFMsgBox("Fundamento Legal não cadastrado. Deseja cadastra-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
            subVoltaCampo(glfmsknrFundamentoLegal)
            ' Re-enabled in FundamentoLegalPadrao_FormCadastroFundamentoClosed.
            FormularioPrincipal.Enabled = False


            ' Uso: 09.2010
            If glfConsultandoFundamento Then
                ' Consult mode requires FundamentoLegalSelecionadoModel to be set. Its UG, the
                ' ementa field, the combo type and the creation date prefill the registration
                ' form.
                lngUG = FundamentoLegalSelecionadoModel.CdUnidadeGestora
                lngCdEmenta = glfmskcdEmenta.Text

                lngTipoFundamento = fugRetornaValorCombo(glfcboTipoFundamento)

                lngDtExercicio = FundamentoLegalSelecionadoModel.DtCriacao

            Else
                ' 9999 stands for "all UGs" in this class (see 483), so a new basis is
                ' registered under glbCdUgCriacao instead. CShort throws on an empty or
                ' non-numeric UG field.
                If CShort(glfmskcdUG.Text) = 9999 Then
                    lngUG = CShort(glbCdUgCriacao)
                Else
                    lngUG = CShort(glfmskcdUG.Text)
                End If
            End If

            ' Uso: 09.2010
            If fugPreparaAberturaFormulario(glbSistema, enuFormulario.FundamentoLegal, True, True, True) Then
                supFechaForm2(PLGeral.frmFundamentoLegal)
                AddHandler PLGeral.frmFundamentoLegal.FormClosing, AddressOf FundamentoLegalPadrao_FormCadastroFundamentoClosing
                AddHandler PLGeral.frmFundamentoLegal.FormClosed, AddressOf FundamentoLegalPadrao_FormCadastroFundamentoClosed
                PLGeral.frmFundamentoLegal.MDIChild = False

                PLGeral.frmFundamentoLegal.sugPreencheFundamentoLegal(glfmsknrFundamentoLegal.Text, lngUG, lngCdEmenta,
                                                                      lngTipoFundamento, lngDtExercicio, glfConsultandoFundamento)
            End If
            ' Uso: 09.2010
        Else
            Return False
        End If
        '------------------------------------------------------------------------
        Return glfStatusProcesso = StatusProcessoEnum.Confirmado
    End Function


    Private Sub FundamentoLegalPadrao_FormCadastroFundamentoClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        Dim objFundamentoLegalModel As FundamentoLegalViewModel

        ' Uso: 09.2010
        glfStatusProcesso = DirectCast(sender, frmFundamentoLegal).StatusProcesso
        If glfStatusProcesso = StatusProcessoEnum.Confirmado Then

            'Alteração para o Pregão WEB
            'Logo após o Cadastro do Fundamento Legal é realizada uma nova consulta para trazer o Fundamento Legal Criado
            Dim objSevicoFundamentoLegalPadrao As New FundamentoLegalServico(False)

            'Recupera o Objeto do Fundamento Legal a ser criado 
            objFundamentoLegalModel = DirectCast(sender, frmFundamentoLegal).FundamentoLegalModel
            'Faz a consulta para trazer o Fundamento Legal que for criado
            FundamentoLegalSelecionadoModel = objSevicoFundamentoLegalPadrao.Obter(objFundamentoLegalModel.CdUnidadeGestora,
                                                                                   objFundamentoLegalModel.NrFundamentoLegal,
                                                                                   objFundamentoLegalModel.Tipo,
                                                                                   objFundamentoLegalModel.Ementa.CdEmenta,
                                                                                   objFundamentoLegalModel.DtCriacao,
                                                                                   glbDataBasePAODBC)


        End If
    End Sub

    Private Sub FundamentoLegalPadrao_FormCadastroFundamentoClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        FormularioPrincipal.Enabled = True

        'Caso a criação do Fundamento Legal finalize de forma correta
        If glfStatusProcesso = StatusProcessoEnum.Confirmado AndAlso
            FundamentoLegalSelecionadoModel IsNot Nothing AndAlso
            FundamentoLegalSelecionadoModel.Id > 0 Then

            subPreencherCamposFundamento(FundamentoLegalSelecionadoModel)

            If Not glfConsultandoFundamento Then
                SendKeys("{TAB}", False)
            End If
        Else
            If glfConsultandoFundamento Then
                subVoltaCampo(glfmsknrFundamentoLegal)
            Else
                subLimpaCampos()
            End If
        End If
    End Sub

    Private Sub FrmFundamentoLegal_FormCadastroFundamentoClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        glfStatusProcesso = DirectCast(sender, frmFundamentoLegal).StatusProcesso
    End Sub

    Private Sub glfmsknrFundamentoLegal_Leave(sender As Object, e As System.EventArgs) Handles glfmsknrFundamentoLegal.Leave
        Dim strMensagemValidadcaoVigencia As String  'OC 107726
        Dim objFundamentoLegalSelecionadoController As FundamentoLegalServico
        Dim lstFundamentoLegalViewModel As ICollection(Of FundamentoLegalViewModel)

        If Not supValidaCampo(glfmsknrFundamentoLegal) Then
            Exit Sub
        End If

        ' When the number is mandatory and empty, Leave ends here. The selection is not
        ' cleared and ValidacoesAdicionaisLeaveSempPreencherCampoFundamentoLegal is not
        ' raised.
        If NumeroFundamentoObrigatorio AndAlso Not supCampoPreenchido(glfmsknrFundamentoLegal) Then
            Exit Sub
        End If

        'Caso o usuário desfaça os dados do Fundamento Legal, esta condição resetará as variáveis.
        If glfmsknrFundamentoLegal.Text = "" Then
            subLimpaCampos()

            ValidacoesAdicionaisLeaveSemPreencherCampoFundamentoLegal()

            Exit Sub
        End If

        '1) Pesquisar se o Fundamento Legal + a ug selecionada pelo usuário existe
        '2) Crirar se existe apenas um fundamento com esta ug selecionada pelo usuário.
        '2.1) Caso exista apenas um fundamente este será carregado
        '2.2) Caso não exite pode ser exibido duas mensagens ou é exibido a tela de pesquisa WEBTELA, eu acho que deve ser exibindo a tela da WEBTELA
        '2.3) Caso tenha mais de um fundamento existente é exibido a tela da WEBTELA solicitando que o usuário selecione um item

        'Se não estiver selecionado um Fundamento Legal ou o usuário alterou os dados do enventual fundamento legal selecionado 
        'então dispara a busca. Uso: 08.2010 AC-62877962
        If (FundamentoLegalSelecionadoModel Is Nothing OrElse
            FundamentoLegalSelecionadoModel.NrFundamentoLegal <> glfmsknrFundamentoLegal.Text OrElse
            FundamentoLegalSelecionadoModel.Tipo <> fugRetornaValorCombo(glfcboTipoFundamento) OrElse
            FundamentoLegalSelecionadoModel.Ementa.CdEmenta <> CShort(VB6VariantMethods.Val6(glfmskcdEmenta.Text))
            ) Then

            objFundamentoLegalSelecionadoController = New FundamentoLegalServico(False)

            'Chama um consulta que passe apenas pelo Nome e pela condição
            'Inclui na Consulta o Tipo, a Ementa e a Unidade Gestora que esta associada com o Fundamento Legal

            'Motivo: Adicionado condição pois estava retornando diversos fundamentos legais, muitos deles inválidos. 
            lstFundamentoLegalViewModel = objFundamentoLegalSelecionadoController.ObterListaFundamentoLegalPorUgNrFundamentoLegal(-1,
                                                                          glfmsknrFundamentoLegal.Text.Trim,
                                                                          funRetornaCondicaoComUGs(),
                                                                          glbDataBasePAODBC)

            ' Cleared before the count branches so that any path that ends without a choice
            ' reaches the "not registered or not valid" message at 853. That includes a
            ' cancelled registration, a cancelled selection dialog, or a failed re-read.
            FundamentoLegalSelecionadoModel = Nothing
            If lstFundamentoLegalViewModel.Count = 0 Then
                'É chamada uma mensagem "Fundamento Legal não cadastrado. Deseja cadastra-lo?"

                'Caso confirme é aberto uma tela para o usuário cadatrar o Fundamento Legal
                'Caso não deseje cadastrar é cancelada a operação e nada é retornada
                'Depois que o que foi escolhido pelo usuário é resetado o valor da caixa de seleção para ficar em branco para poder selecionar uma nova opção

                'Chama o formulário de cadastro do Fundamento Legal, caso o usuário cadastre C codigo
                '   então testa para saber se existe apenas um Objeto dentro do resultado do Objeto de Fundamento Legal
                If ChamaCadastroFundamentoLegal(False) Then
                    ' FundamentoLegalSelecionadoModel here is the record loaded by
                    ' FundamentoLegalPadrao_FormCadastroFundamentoClosing. It is read again
                    ' with funRetornaCondicaoComUGs, so the new basis must also pass the same
                    ' UG, type and extra-condition filter as the search at 817.
                    FundamentoLegalSelecionadoModel = objFundamentoLegalSelecionadoController.Obter(FundamentoLegalSelecionadoModel.CdUnidadeGestora,
                            FundamentoLegalSelecionadoModel.NrFundamentoLegal,
                            FundamentoLegalSelecionadoModel.Tipo,
                            FundamentoLegalSelecionadoModel.Ementa.CdEmenta,
                            FundamentoLegalSelecionadoModel.DtCriacao,
                            funRetornaCondicaoComUGs(),
                            glbDataBasePAODBC)

                End If
            ElseIf lstFundamentoLegalViewModel.Count = 1 Then
                'Caso exista apenas um item é carregado automáticamente o Fundamento Legal
                FundamentoLegalSelecionadoModel = lstFundamentoLegalViewModel.ElementAtOrDefault(0)
            ElseIf lstFundamentoLegalViewModel.Count > 1 Then
                'Caso exista mais de um Fundamento Legal é chamada uma tela com uma lista de opção para o usuário escolher qual será carregado
                FundamentoLegalSelecionadoModel = objFundamentoLegalSelecionadoController.ConsultaFundamentoLegalPorListaFundamento(lstFundamentoLegalViewModel, glbDataBasePAODBC)

            End If

        End If

        ' Id > 0 is required, so an empty model counts as not found.
        If Not FundamentoLegalSelecionadoModel Is Nothing AndAlso FundamentoLegalSelecionadoModel.Id > 0 Then
            subPreencherCamposFundamento(FundamentoLegalSelecionadoModel)
        Else
            SULibrary.modSULIB.supSMsgBox("O Fundamento Legal não está cadastrado ou o mesmo não é válido.", vbOKOnly + vbInformation)
            'Verificar se é necessário apresentar os dados


            subLimpaCampos()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            subVoltaCampo(glfmsknrFundamentoLegal)
            Exit Sub
        End If

        'Verifica se foi setada uma Vigência de Documento e se o Fundamento Legal esta fora da Vigencia do Documeno
        'OC 107726
        If VigenciaDocumento > #12/30/1899# AndAlso
          FundamentoLegalSelecionadoModel.DtInicioVigencia > #12/30/1899# AndAlso
          (FundamentoLegalSelecionadoModel.DtInicioVigencia > VigenciaDocumento OrElse
          (FundamentoLegalSelecionadoModel.DtTerminoVigencia > #12/30/1899# AndAlso
          FundamentoLegalSelecionadoModel.DtTerminoVigencia < VigenciaDocumento)) Then

            strMensagemValidadcaoVigencia = "A emissão do documento de despesa de viagem deve estar entre a data de inicio (" &
                                                FundamentoLegalSelecionadoModel.DtInicioVigencia.ToString("dd/MM/yyyy") &
                                                ") e data de término (" &
                                                FundamentoLegalSelecionadoModel.DtTerminoVigencia.ToString("dd/MM/yyyy") &
                                                ") " &
                                                "da vigência do Fundamento Legal "

            'Verificar se foi atribuido um valor de referência para vigência então incluir ao final do texto da mensagem
            If MensagemVigenciaDocumento.Length > 0 Then
                strMensagemValidadcaoVigencia = strMensagemValidadcaoVigencia & MensagemVigenciaDocumento
                strMensagemValidadcaoVigencia = strMensagemValidadcaoVigencia & " (" & VigenciaDocumento.ToString("dd/MM/yyyy") & ")."
            Else
                strMensagemValidadcaoVigencia = strMensagemValidadcaoVigencia & "a " & VigenciaDocumento.ToString("dd/MM/yyyy") & "."
            End If

            SULibrary.modSULIB.supSMsgBox(strMensagemValidadcaoVigencia, vbOKOnly + vbInformation)
            'Verificar se é necessário apresentar os dados
            subLimpaCampos()
            subVoltaCampo(glfmsknrFundamentoLegal)
            Exit Sub

        End If

        subDisparaEventoValidacoesAdicionaisLeave(sender)

    End Sub

    Private Sub subDisparaEventoValidacoesAdicionaisLeave(sender As Object)

        ' Handlers receive a clone, so changes made through e do not alter the selected basis.
        Dim e As New FundamentoLegalPadraoCamposEventArgs(DirectCast(FundamentoLegalSelecionadoModel.Clone, FundamentoLegalViewModel))

        RaiseEvent ValidacoesAdicionaisLeaveFundamentoLegal(sender, e)

        'Cancela a validação caso tenha alguma msg
        If e.CancelaExecucao Then

            If e.Mensagem.Length > 0 Then
                SULibrary.modSULIB.supSMsgBox(e.Mensagem, vbOKOnly + vbInformation)
            End If

            subLimpaCampos()

            subVoltaCampo(glfmsknrFundamentoLegal)
        Else
            'Desabilita o campo caso tenha sido definido com TRUE nesta propriedade
            If NumeroFundamentoDesabilitaAoSairCampo Then
                glfmsknrFundamentoLegal.Enabled = False
            End If
        End If
    End Sub

    Private Sub ValidacoesAdicionaisLeaveSemPreencherCampoFundamentoLegal()

        RaiseEvent ValidacoesAdicionaisLeaveSempPreencherCampoFundamentoLegal()

    End Sub

    Private Sub subDisparaEventoValidacoesAdicionaisGotFocus()

        ' Only Nothing skips the event; the empty model left by subLimpaCampos still raises
        ' it.
        If FundamentoLegalSelecionadoModel Is Nothing Then
            Exit Sub
        End If

        Dim e As New FundamentoLegalPadraoCamposEventArgs(DirectCast(FundamentoLegalSelecionadoModel.Clone, FundamentoLegalViewModel))

        RaiseEvent ValidacoesAdicionaisGotFocusFundamentoLegal(e)

    End Sub

    ''' <summary>
    ''' keyAscii is ByRef so the helper can replace or drop the typed character.
    ''' </summary>
    Private Sub glfmsknrFundamentoLegal_KeyPress(ByRef keyAscii As Short) Handles glfmsknrFundamentoLegal.KeyPress
        '
        '   Sobrepõe valores indevidos através do KeyAscii.
        '
        TratamentoCamposTela.sugDesconsideraCaracteresInvalidos(keyAscii)

    End Sub

    Private Sub glfmsknrFundamentoLegal_GotFocus() Handles glfmsknrFundamentoLegal.GotFocus

        subDisparaEventoValidacoesAdicionaisGotFocus()

    End Sub

    Private Sub glfmskcdEmenta_ButtonClick() Handles glfmskcdEmenta.ButtonClick

        Dim objRetornoEmentaModal As EmentaViewModel

        objRetornoEmentaModal = (New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False)).ObterModalEmenta(glbUFPrefeitura,
                                                                            glbExercicio,
                                                                            glbDtMovimento,
                                                                            glbUsaSICOM,
                                                                            glbDataBasePAODBC)

        If Not objRetornoEmentaModal Is Nothing Then
            glfmskcdEmenta.Text = objRetornoEmentaModal.CdEmenta.ToString
            ' Moving focus on runs glfmskcdEmenta_Leave, which loads the ementa description.
            SendKeys("{TAB}", False)
        End If


    End Sub

    ''' <summary>
    ''' This only checks the code and loads its description. A new ementa differs from the
    ''' selection, so the next Leave of the number field searches again.
    ''' </summary>
    Private Sub glfmskcdEmenta_Leave(sender As Object, e As System.EventArgs) Handles glfmskcdEmenta.Leave
        Dim objEmentaModel As EmentaViewModel

        ' An empty ementa is accepted without validation.
        If glfmskcdEmenta.Text = "" Then
            Exit Sub
        End If
        If Not supValidaCampo(glfmskcdEmenta) Then
            Exit Sub
        End If

        objEmentaModel = (New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False)).ObterPorCodigo(CInt(glfmskcdEmenta.Text),
                                                                   glbDataBasePAODBC)

        If objEmentaModel Is Nothing Then
            supSMsgBox("Código de Ementa não cadastrado!", vbOKOnly + vbInformation)
            supVoltaCampo(glfmskcdEmenta)
            Exit Sub
        End If

        glfmskcdEmenta.Description = objEmentaModel.Descricao

    End Sub

End Class
