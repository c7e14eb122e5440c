' Holds the state of a double-entry posting screen as bindable properties. The screen has a
' posting tab and a movements tab. Each setter raises EstadoAlterado with the name of every
' property the view must re-read, including derived read-only ones such as GravacaoHabilitada and
' EstornoHabilitado. Every lookup, validation, posting, reversal and print request goes to the one
' LancamentoContabilController in glfController, and its flag and message pass through
' funTratarRetornoExecucao before any state changes. A posting follows a fixed order: construct,
' call subCarregarParametros, set IndiceTabAtual and call subCarregarSecao, fill unit, date, debit
' account, credit account, value and history, then call funLancar, which clears the screen and
' flags the movements grid for reload. On the movements tab three things decide which rows are
' reversed or printed: the container Movimentacoes, its added "selecionado" column and the
' highlighted row index NrRegistroMovimentacoesSelecionado.
#Region "Imports"

Imports SULibrary.JalbeniaInfra
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Servico
Imports TORRAVO.Components
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils.Constantes

#End Region

Public Class LancamentoContabilVM

#Region "Declarações Locais"

    ''' <summary>
    ''' True marks the posting as coming from the GP flow. subPreencherObjetoLancamento reads it
    ''' only to choose the idSistema number written into the posting DTO: 4 when set, 1 otherwise.
    ''' </summary>
    Private glfLancamentoContabilGP As Boolean

    ''' <summary>
    ''' Raw unit code as typed or as returned by the controller. The public getter never returns it
    ''' unchanged; it pads it through Format6 with the mask "0000", so every reader sees the
    ''' formatted form and controller calls wrap it in Val.
    ''' </summary>
    Private glfCodigoUnidadeGestora As String = ""

    Private glfDescricaoUnidadeGestora As String = ""

    ''' <summary>
    ''' This flag stores only the requested value, like the other enabled-state fields. The public
    ''' getters also require IndiceTabAtual = 0, so the field can be True while the control shows as
    ''' disabled on the movements tab. The getters reflect tab changes because the IndiceTabAtual
    ''' setter re-raises their names.
    ''' </summary>
    Private glfUnidadeGestoraHabilitada As Boolean

    Private glfdtMovimento As Date

    Private glfDtMovimentoHabilitada As Boolean

    ''' <summary>
    ''' Posting type chosen on screen, compared with enuTipoLancamento members. Several lookups also
    ''' pass the literal test OpcaoTipoLancamentoSelecionada = 1 to the controller. The
    ''' conta-corrente member turns on current-balance reads, five-space description prefixes,
    ''' application codes and the financial-superávit rule.
    ''' </summary>
    Private glfOpcaoTipoLancamentoSelecionada As Short

    Private glfOpcaoTipoLancamentoHabilitado As Boolean

    Private glfTextoOpcaoTipoLancamentoSelecionada As String = ""

    Private glfOpcaoTransposicaoContaBancaria As Boolean

    ''' <summary>
    ''' Short rather than Boolean because it holds an option value. Code compares it with 1 and with
    ''' enuSimNao, and also combines it with a Boolean through And, where any nonzero value acts as
    ''' true.
    ''' </summary>
    Private glfUsarLcp As Short

    Private glfCdLcp As String = ""

    Private glfDsLcp As String = ""

    Private glfLcpHabilitado As Boolean

    Private glfContaDebitoSintetica As Boolean

    Private glfcdContaDebito As String = ""

    Private glfCampoCodigoContaDebitoHabilitado As Boolean

    Private glfCampoCodigoContaCreditoHabilitado As Boolean

    Private glfDsContaDebito As String = ""

    Private glfNrNivelContaDebito As String = ""

    ''' <summary>
    ''' Account balance kept as the text received from the DTO. The getter turns it into an absolute
    ''' value with two decimals, so the sign is lost there. Only glfNaturezaSaldoDebito tells
    ''' whether the balance sits on the debit or credit side.
    ''' </summary>
    Private glfVlSaldoDebito As String = ""

    ''' <summary>
    ''' Projected balance after the typed value is applied. Only subCalcularSaldoProjetadoDebito
    ''' writes it, from the controller result. The stored Double may carry a sign, but the
    ''' presentation property always shows its absolute value.
    ''' </summary>
    Private glfVlSaldoProjetadoDebito As Double

    ''' <summary>
    ''' Current balance for the chosen account, source and application, filled only in
    ''' conta-corrente postings. funCalcularSaldoCorrenteConta already stores it as a non-negative
    ''' number and puts the side in glfNaturezaSaldoCorrenteDebito.
    ''' </summary>
    Private glfVlSaldoCorrenteDebito As Double

    Private glfNaturezaSaldoDebito As String = ""

    Private glfNaturezaSaldoProjDebito As String = ""

    Private glfNaturezaSaldoCorrenteDebito As String = ""

    Private glfContaCreditoSintetica As Boolean

    Private glfcdContaCredito As String = ""

    Private glfDsContaCredito As String = ""

    Private glfNrNivelContaCredito As String = ""

    Private glfVlSaldoCredito As String = ""

    Private glfVlSaldoProjetadoCredito As Double

    Private glfVlSaldoCorrenteCredito As Double

    Private glfNaturezaSaldoCredito As String = ""

    Private glfNaturezaSaldoProjCredito As String = ""

    Private glfNaturezaSaldoCorrenteCredito As String = ""

    Private glfContaDebitoMista As Boolean

    Private glfIndSuperavitPermanenteDebito As Boolean

    Private glfIndSuperavitFinanceiroDebito As Boolean

    ''' <summary>
    ''' Each side has two application codes. glfCdAplicacaoDebito is the internal code sent in the
    ''' posting DTO; glfCdAplicacaoDebitoTela is the code typed and shown on screen.
    ''' funObterDetalhesCodigoAplicacao fills both and receives the internal one back from
    ''' funBuscaCodigoAplicacao through a ByRef argument.
    ''' </summary>
    Private glfCdAplicacaoDebito As String = ""

    Private glfCdAplicacaoDebitoTela As String = ""

    Private glfdsAplicacaoDebito As String = ""

    Private glfCdFonteRecursoDebito As String = ""

    Private glfDsFonteRecursoDebito As String = ""

    Private glfContaCreditoMista As Boolean

    Private glfIndSuperavitPermanenteCredito As Boolean

    Private glfIndSuperavitFinanceiroCredito As Boolean

    Private glfCdAplicacaoCredito As String = ""

    Private glfCdAplicacaoCreditoTela As String = ""

    Private glfdsAplicacaoCredito As String = ""

    Private glfCdFonteRecursoCredito As String = ""

    Private glfDsFonteRecursoCredito As String = ""

    Private glfCdHistorico As String = ""

    Private glfDsHistorico As String = ""

    Private glfDsComplHistorico As String = ""

    ''' <summary>
    ''' Copy-history option stored as a Short. Any value above zero makes
    ''' OpcaoCopiarHistoricoSelecionada true. While it is true, every change of the history
    ''' description is copied into the complement text by subAtualizaComplementoHistorico.
    ''' </summary>
    Private glfCopiarHistorico As Short

    Private glfArtigoCaixa As Integer

    Private glfUsaArtigoCaixa As Boolean

    Private glfdtDocumento As String = ""

    Private glfNrDocumento As String = ""

    Private glfVlLancamento As String = ""

    ''' <summary>
    ''' When True, subLimpar keeps the accounts and codes the user typed and only empties the value.
    ''' The account detail reloads then skip overwriting the source of funds and application codes,
    ''' so manual choices survive the next posting.
    ''' </summary>
    Private glfMantemValoresDigitados As Boolean

    Private glfIndiceTabAtual As Short

    ''' <summary>
    ''' Busy flags. Their setters raise the tab-title properties, so the tab header reads "Aguarde
    ''' ..." while movements load and "Processando ..." while a posting is saved.
    ''' </summary>
    Private glfCarregandoMovimentacoes As Boolean

    Private glfGravandoLancamento As Boolean

    ''' <summary>
    ''' Set by funLancar after a successful posting. While it is True, subCarregarSecao reloads the
    ''' grid on a later visit to the movements tab; once the first-visit setup has run, it is the
    ''' only trigger for that reload.
    ''' </summary>
    Private glfCarregarMovimentacoes As Boolean

    Private glfFiltroDataInicial As String = ""

    Private glfFiltroDataFinal As String = ""

    Private glfFiltro As String = ""

    Private glfOpcaoFiltroSelecionada As Short

    Private glfTextoOpcaoFiltroSelecionada As String = ""

    Private glfNrRegistrosSelecionados As String = ""

    Private glfImpressaoNotaLancamentoHabilitada As Boolean

    Private glfImpressaoNotaLancamentoDiretoHabilitada As Boolean

    Private glfExibeMensagemFinal As Boolean

    Private glfUtilizaAutenticacao As Boolean

    ''' <summary>
    ''' Index of the highlighted grid row, separate from the checkbox column; 0 means none. Reversal
    ''' and printing use it only when no row is checked. Its setter re-announces both action states.
    ''' </summary>
    Private glfNrRegistroMovimentacoesSelecionado As Integer

    ''' <summary>
    ''' DTO of the chosen debit account; Nothing means no valid account, which disables saving.
    ''' Setting CodigoContaDebito to an empty string clears it through subLimparContaContabil, so
    ''' code and DTO are kept in step.
    ''' </summary>
    Private glfContaDebito As ContaContabilDTO

    ''' <summary>
    ''' Accounts loaded from the selected LCP, kept apart from the working debit and credit DTOs so
    ''' the LCP pair survives while those are cleared or replaced. LcpCarregado is True only when
    ''' both LCP accounts are set.
    ''' </summary>
    Private glfContaDebitoLcp As ContaContabilDTO

    Private glfContaCredito As ContaContabilDTO

    Private glfContaCreditoLcp As ContaContabilDTO

    ''' <summary>
    ''' Grid row used by the conta-corrente detail loaders. They move Movimentacoes.Index to it
    ''' before reading account codes and the debit or credit sequence numbers.
    ''' </summary>
    Private glfLinhaMovimentacaoSelecionada As Integer

    Private glfDetalheMovDebito As String = ""

    Private glfDetalheMovCredito As String = ""

    Private glfDetalheMovValor As String = ""

    Private glfDetalheMovSaldo As String = ""

    Private glfDetalheMovData As String = ""

    Private glfDetalheMovHistorico As String = ""

    Private glfDetalheMovUsuario As String = ""

    Private glfCodigoContaCorrenteDebito As Short

    Private glfCodigoContaCorrenteCredito As Short

    Private glfDetalhesContaCorrenteDebitoVisivel As Boolean

    Private glfDetalhesContaCorrenteCreditoVisivel As Boolean

    Private glfCodigoContaCorrenteDebito_MSC As Short

    Private glfDetalhesContaCorrenteDebitoVisivel_MSC As Boolean

    Private glfCodigoContaCorrenteCredito_MSC As Short

    Private glfDetalhesContaCorrenteCreditoVisivel_MSC As Boolean

    ''' <summary>
    ''' Container behind the movements grid. Each load adds an extra Boolean column "selecionado",
    ''' which the selection, reversal and printing routines read and write.
    ''' </summary>
    Private glfMovimentacoes As clsContainer

    Private glfDetalhesContaCorrenteDbt As clsContainer

    Private glfDetalhesContaCorrenteCrt As clsContainer

    Private glfDetalhesContaCorrenteDbt_MSC As clsContainer

    Private glfDetalhesContaCorrenteCrt_MSC As clsContainer

    ''' <summary>
    ''' Toggle state of the select-all action. ImpressaoHabilitada accepts it as a selection in its
    ''' own right, while the reversal routines read the checkbox values written into the rows.
    ''' </summary>
    Private glfTodasMovimentacoesSelecionadas As Boolean

    ''' <summary>
    ''' First-visit flags for the two tabs. subCarregarSecao runs the full initial load only while
    ''' the flag is False and then sets it, so later visits only refresh the date or the grid.
    ''' </summary>
    Private glfTabLancamentoCarregada As Boolean

    Private glfTabMovimentacoesCarregada As Boolean

    ''' <summary>
    ''' Suppresses the two projected-balance recalculations in the ValorLancamento setter. subLimpar
    ''' raises it around emptying the value, so no projection is computed from stale balances before
    ''' the accounts are reloaded.
    ''' </summary>
    Private glfNaoCalculaSaldoProjetado As Boolean

    Private glfProcessandoEstorno As Boolean

    ''' <summary>
    ''' The single controller behind every data call. subReiniciarController replaces it with a new
    ''' instance and drops whatever it held, such as the synthetic-account answers that funObterLcp
    ''' reads right after ObterLCP.
    ''' </summary>
    Private glfController As LancamentoContabilController

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised with a property name after each state change; the view is expected to re-read that
    ''' property. Derived read-only properties have no setter, so the setters of their inputs raise
    ''' those names as well. For example, ValorLancamento also raises ValorLancamentoFormatado and
    ''' GravacaoHabilitada.
    ''' </summary>
    Public Event EstadoAlterado(parNomePropriedade As String)

#End Region

    ''' <summary>
    ''' Called from New after the controller exists. Both balance fields already start as empty
    ''' strings, so these assignments stop at the setters' equality check and raise no event and no
    ''' projection request.
    ''' </summary>
    Public Sub Class_Initialize_VB6()

        'Parâmetros de saldo negativo para DÉBITO e CRÉDITO.
        'Duas variáveis de corre,ão da mensagem que era apresentada: Valor digitado ###.### - Saldo ##.## - Saldo insuficiente para realizar o lançamento.
        ValorSaldoDebito = ""
        ValorSaldoCredito = ""
        'fim das variáveis de correção

    End Sub

    ''' <summary>
    ''' Indica que está sendo realizado um lançamento de GP.
    ''' </summary>
    Public Property LancamentoContabilGP As Boolean
        Get
            Return glfLancamentoContabilGP
        End Get
        Set(value As Boolean)
            glfLancamentoContabilGP = value
        End Set
    End Property

    ''' <summary>
    ''' Indica se deve exibir mensagem de lançamento com sucesso.
    ''' </summary>
    Public Property ExibeMensagemFinal As Boolean
        Get
            Return glfExibeMensagemFinal
        End Get
        Set(value As Boolean)
            glfExibeMensagemFinal = value
        End Set
    End Property

#Region "Lançamento"

    Public Property CodigoUnidadeGestora As String
        Get
            ' Example: a stored "7" is returned as "0007". Controller calls that need a number
            ' therefore wrap this getter in Val, which reads "0007" as 7.
            Return VB6Methods.Format6(glfCodigoUnidadeGestora, "0000", 0, 0)
        End Get
        Set(value As String)
            glfCodigoUnidadeGestora = value
            ' GravacaoHabilitada depends on the unit code, so it is announced here as well.
            Call subChamarEvento("CodigoUnidadeGestora")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public Property DescricaoUnidadeGestora As String
        Get
            Return glfDescricaoUnidadeGestora
        End Get
        Set(value As String)
            glfDescricaoUnidadeGestora = value
            Call subChamarEvento("DescricaoUnidadeGestora")
        End Set
    End Property

    Public Property UnidadeGestoraHabilitada As Boolean
        Get
            ' Non-short-circuit And: the result is True only on tab index 0 with the flag set.
            Return IndiceTabAtual = 0 And glfUnidadeGestoraHabilitada
        End Get
        Set(value As Boolean)
            glfUnidadeGestoraHabilitada = value
            Call subChamarEvento("UnidadeGestoraHabilitada")
        End Set
    End Property

    Public Property DataMovimento As Date
        Get
            Return glfdtMovimento
        End Get
        Set(value As Date)
            glfdtMovimento = value
            Call subChamarEvento("DataMovimento")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public Property DataMovimentoHabilitada As Boolean
        Get
            Return IndiceTabAtual = 0 And glfDtMovimentoHabilitada
        End Get
        Set(value As Boolean)
            glfDtMovimentoHabilitada = value
            Call subChamarEvento("DataMovimentoHabilitada")
        End Set
    End Property

    Public Property UsarLcp As Short
        Get
            Return glfUsarLcp
        End Get
        Set(value As Short)
            ' The equality guard keeps the LCP-code and credit-field states from being
            ' re-announced when the option is set again to the same value, as subLimpar does.
            If value = glfUsarLcp Then Return
            glfUsarLcp = value
            Call subChamarEvento("UsarLcp")
            Call subChamarEvento("CodigoLcpHabilitado")
            Call subChamarEvento("CampoCodigoContaCreditoHabilitado")
        End Set
    End Property

    Public Property CodigoLcp As String
        Get
            Return glfCdLcp
        End Get
        Set(value As String)
            glfCdLcp = value
            Call subChamarEvento("CodigoLcp")
        End Set
    End Property

    Public Property DescricaoLcp As String
        Get
            Return glfDsLcp
        End Get
        Set(value As String)
            glfDsLcp = value
            Call subChamarEvento("DescricaoLcp")
        End Set
    End Property

    Public ReadOnly Property CodigoLcpHabilitado As Boolean
        Get
            ' Comparison binds before And, so this reads LcpHabilitado And (UsarLcp = 1). The LCP
            ' code field is editable only on the posting tab with the LCP option equal to 1.
            Return LcpHabilitado And UsarLcp = 1
        End Get
    End Property

    Public Property LcpHabilitado As Boolean
        Get
            Return IndiceTabAtual = 0 And glfLcpHabilitado
        End Get
        Set(value As Boolean)
            glfLcpHabilitado = value
            Call subChamarEvento("LcpHabilitado")
        End Set
    End Property

    Public Property OpcaoTransposicaoContaBancaria As Boolean
        Get
            Return IndiceTabAtual = 0 AndAlso glfOpcaoTransposicaoContaBancaria
        End Get
        Set(value As Boolean)
            glfOpcaoTransposicaoContaBancaria = value
            Call subChamarEvento("OpcaoTransposicaoContaBancaria")
        End Set
    End Property

    Public Property OpcaoTipoLancamentoHabilitado As Boolean
        Get
            Return IndiceTabAtual = 0 AndAlso glfOpcaoTipoLancamentoHabilitado
        End Get
        Set(value As Boolean)
            glfOpcaoTipoLancamentoHabilitado = value
            Call subChamarEvento("OpcaoTipoLancamentoHabilitado")
        End Set
    End Property

    Public Property OpcaoTipoLancamentoSelecionada As Short
        Get
            Return glfOpcaoTipoLancamentoSelecionada
        End Get
        Set(value As Short)
            ' Only this name is raised. Views showing the option label follow
            ' TextoOpcaoTipoLancamentoSelecionada, whose setter also raises CampoTipoLancamento.
            If value = glfOpcaoTipoLancamentoSelecionada Then Return
            glfOpcaoTipoLancamentoSelecionada = value
            Call subChamarEvento("OpcaoTipoLancamentoSelecionada")
        End Set
    End Property

    Public Property TextoOpcaoTipoLancamentoSelecionada As String
        Get
            Return glfTextoOpcaoTipoLancamentoSelecionada
        End Get
        Set(value As String)
            If value = glfTextoOpcaoTipoLancamentoSelecionada Then Return
            glfTextoOpcaoTipoLancamentoSelecionada = value
            Call subChamarEvento("TextoOpcaoTipoLancamentoSelecionada")
            Call subChamarEvento("CampoTipoLancamento")
        End Set
    End Property

    Public ReadOnly Property CampoTipoLancamento As String
        Get
            ' Label built from the option text, e.g. "Normal" becomes "Normal: ". With no text
            ' chosen it is just ": ".
            Return TextoOpcaoTipoLancamentoSelecionada & ": "
        End Get
    End Property

#Region "ContaDebito"

    Public Property ContaDebito As ContaContabilDTO
        Get
            Return glfContaDebito
        End Get
        Private Set(value As ContaContabilDTO)
            ' There is no equality check, so assigning Nothing again still raises the dependent
            ' names. ExisteFonteRecursoDebito reads FonteRecurso from this DTO, which is why it is
            ' announced with it.
            glfContaDebito = value
            Call subChamarEvento("ExisteContaDebito")
            Call subChamarEvento("GravacaoHabilitada")
            Call subChamarEvento("ExisteFonteRecursoDebito")
        End Set
    End Property

    Public Property ContaDebitoLcp As ContaContabilDTO
        Get
            Return glfContaDebitoLcp
        End Get
        Private Set(value As ContaContabilDTO)
            glfContaDebitoLcp = value
        End Set
    End Property

    Public ReadOnly Property LcpCarregado As Boolean
        Get
            ' True only when funObterLcp loaded both LCP sides. Clearing either one through
            ' subLimparContaContabilLcp makes it False.
            Return ContaDebitoLcp IsNot Nothing And ContaCreditoLcp IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ExisteContaDebito As Boolean
        Get
            Return glfContaDebito IsNot Nothing
        End Get
    End Property

    Public Property ContaDebitoSintetica As Boolean
        Get
            Return glfContaDebitoSintetica
        End Get
        Set(value As Boolean)
            If value = glfContaDebitoSintetica Then Return
            glfContaDebitoSintetica = value
        End Set
    End Property

    Public Property CodigoContaDebito As String
        Get
            Return glfcdContaDebito
        End Get
        Set(value As String)
            ' An unchanged value exits at once. Empty input first drops the debit DTO, which
            ' raises ExisteContaDebito and GravacaoHabilitada, and only then stores the empty
            ' code.
            If value = glfcdContaDebito Then Exit Property
            If value = "" Then
                Call subLimparContaContabil(enuTipoConta.enuTipoContaDebito)
            End If
            glfcdContaDebito = value
            Call subChamarEvento("CodigoContaDebito")
            Call subChamarEvento("ExisteContaDebito")
        End Set
    End Property

    Public Property DescricaoContaDebito As String
        Get
            Return glfDsContaDebito
        End Get
        Set(value As String)
            glfDsContaDebito = value
            Call subChamarEvento("DescricaoContaDebito")
        End Set
    End Property

    Public Property NivelContaDebito As String
        Get
            Return glfNrNivelContaDebito
        End Get
        Set(value As String)
            If value = glfNrNivelContaDebito Then Exit Property
            glfNrNivelContaDebito = value
            Call subChamarEvento("NivelContaDebito")
        End Set
    End Property

    Public Property ContaDebitoMista As Boolean
        Get
            Return glfContaDebitoMista
        End Get
        Set(value As Boolean)
            If value = glfContaDebitoMista Then Exit Property
            glfContaDebitoMista = value
            Call subChamarEvento("ContaDebitoMista")
        End Set
    End Property

    Public Property IndicadorSuperavitPermanenteDebito As Boolean
        Get
            Return glfIndSuperavitPermanenteDebito
        End Get
        Set(value As Boolean)
            If value = glfIndSuperavitPermanenteDebito Then Return
            glfIndSuperavitPermanenteDebito = value
            Call subChamarEvento("IndicadorSuperavitPermanenteDebito")
            Call subChamarEvento("IndicadorSuperavitDebitoSelecionado")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public Property IndicadorSuperavitFinanceiroDebito As Boolean
        Get
            Return glfIndSuperavitFinanceiroDebito
        End Get
        Set(value As Boolean)
            If value = glfIndSuperavitFinanceiroDebito Then Return
            glfIndSuperavitFinanceiroDebito = value
            Call subChamarEvento("IndicadorSuperavitFinanceiroDebito")
            Call subChamarEvento("IndicadorSuperavitDebitoSelecionado")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public ReadOnly Property IndicadorSuperavitDebitoSelecionado As Boolean
        Get
            ' An account that is not mixed needs no choice, so the check passes. A mixed account
            ' needs at least one of the permanent or financial flags. GravacaoHabilitada and
            ' funValidarIndicadorSuperavit both rely on this rule.
            If Not ContaDebitoMista Then
                Return True
            Else
                Return IndicadorSuperavitPermanenteDebito Or IndicadorSuperavitFinanceiroDebito
            End If
        End Get
    End Property

    Public Property ValorSaldoDebito As String
        Get
            ' Empty text counts as 0. Example: a stored "-1500.5" becomes 1500.5 and is formatted
            ' with grouping and two decimals under the current culture, such as 1,500.50.
            Return FormatNumber(CDbl(VB6Methods.Abs6(If(glfVlSaldoDebito = "", 0, glfVlSaldoDebito))), 2)
        End Get
        Set(value As String)
            If value = glfVlSaldoDebito Then Exit Property
            glfVlSaldoDebito = value
            Call subChamarEvento("ValorSaldoDebito")
            ' Changing the balance re-runs the debit projection, which reads this property back in
            ' its formatted absolute form.
            Call subCalcularSaldoProjetadoDebito()
        End Set
    End Property

    Public Property ValorSaldoProjetadoDebito As Double
        Get
            Return glfVlSaldoProjetadoDebito
        End Get
        Private Set(value As Double)
            If value = glfVlSaldoProjetadoDebito Then Exit Property
            glfVlSaldoProjetadoDebito = value
            Call subChamarEvento("ValorSaldoProjetadoDebitoApresentacao")
        End Set
    End Property

    Public ReadOnly Property ValorSaldoProjetadoDebitoApresentacao As String
        Get
            Return FormatNumber(VB6Methods.Abs6(ValorSaldoProjetadoDebito), 2)
        End Get
    End Property

    Public Property ValorSaldoCorrenteDebito As Double
        Get
            Return glfVlSaldoCorrenteDebito
        End Get
        Private Set(value As Double)
            If value = glfVlSaldoCorrenteDebito Then Exit Property
            glfVlSaldoCorrenteDebito = value
            Call subChamarEvento("ValorSaldoCorrenteDebitoApresentacao")
        End Set
    End Property

    Public ReadOnly Property ValorSaldoCorrenteDebitoApresentacao As String
        Get
            Return FormatNumber(VB6Methods.Abs6(ValorSaldoCorrenteDebito), 2)
        End Get
    End Property

    Public Property NaturezaSaldoDebito As String
        Get
            Return glfNaturezaSaldoDebito
        End Get
        Set(value As String)
            glfNaturezaSaldoDebito = value
            Call subChamarEvento("NaturezaSaldoDebitoApresentacao")
            Call subChamarEvento("ValorSaldoProjetadoDebito")
        End Set
    End Property

    Public Property NaturezaSaldoProjDebito As String
        Get
            Return glfNaturezaSaldoProjDebito
        End Get
        Set(value As String)
            glfNaturezaSaldoProjDebito = value
            Call subChamarEvento("NaturezaSaldoProjDebitoApresentacao")
        End Set
    End Property

    Public Property NaturezaSaldoCorrenteDebito As String
        Get
            Return glfNaturezaSaldoCorrenteDebito
        End Get
        Set(value As String)
            glfNaturezaSaldoCorrenteDebito = value
            Call subChamarEvento("NaturezaSaldoCorrenteDebitoApresentacao")
            Call subChamarEvento("ValorSaldoCorrenteDebito")
        End Set
    End Property

    Public ReadOnly Property NaturezaSaldoDebitoApresentacao As String
        Get
            ' Val of the stored text is compared with the enuNaturezaSaldo members, since the text
            ' holds the enum's number. A match yields "D" or "C". Any other value, including empty
            ' text, falls through and returns Nothing, so no side letter is shown.
            If Val(NaturezaSaldoDebito) = enuNaturezaSaldo.enuNaturezaDebito Then
                Return "D"
            ElseIf Val(NaturezaSaldoDebito) = enuNaturezaSaldo.enuNaturezaCredito Then
                Return "C"
            End If
        End Get
    End Property

    Public ReadOnly Property NaturezaSaldoProjDebitoApresentacao As String
        Get
            If Val(NaturezaSaldoProjDebito) = enuNaturezaSaldo.enuNaturezaDebito Then
                Return "D"
            ElseIf Val(NaturezaSaldoProjDebito) = enuNaturezaSaldo.enuNaturezaCredito Then
                Return "C"
            End If
        End Get
    End Property

    Public ReadOnly Property NaturezaSaldoCorrenteDebitoApresentacao As String
        Get
            If Val(NaturezaSaldoCorrenteDebito) = enuNaturezaSaldo.enuNaturezaDebito Then
                Return "D"
            ElseIf Val(NaturezaSaldoCorrenteDebito) = enuNaturezaSaldo.enuNaturezaCredito Then
                Return "C"
            End If
        End Get
    End Property

    Public Property CampoCodigoContaDebitoHabilitado As Boolean
        Get
            Return glfCampoCodigoContaDebitoHabilitado
        End Get
        Private Set(value As Boolean)
            ' Editable state of the debit code field. funObterLcp sets it to the LCP account's
            ' synthetic flag, and subHabilitarCamposCodigoConta turns it back on.
            If value = glfCampoCodigoContaDebitoHabilitado Then Return
            glfCampoCodigoContaDebitoHabilitado = value
            Call subChamarEvento("CampoCodigoContaDebitoHabilitado")
        End Set
    End Property

    Public Property CampoCodigoContaCreditoHabilitado As Boolean
        Get
            Return glfCampoCodigoContaCreditoHabilitado
        End Get
        Private Set(value As Boolean)
            If value = glfCampoCodigoContaCreditoHabilitado Then Return
            glfCampoCodigoContaCreditoHabilitado = value
            Call subChamarEvento("CampoCodigoContaCreditoHabilitado")
        End Set
    End Property
#End Region

#Region "ContaCredito"

    Public Property ContaCredito As ContaContabilDTO
        Get
            Return glfContaCredito
        End Get
        Private Set(value As ContaContabilDTO)
            glfContaCredito = value
            Call subChamarEvento("ExisteContaCredito")
            Call subChamarEvento("GravacaoHabilitada")
            Call subChamarEvento("ExisteFonteRecursoCredito")
        End Set
    End Property

    Public Property ContaCreditoLcp As ContaContabilDTO
        Get
            Return glfContaCreditoLcp
        End Get
        Private Set(value As ContaContabilDTO)
            glfContaCreditoLcp = value
        End Set
    End Property

    Public Property ContaCreditoSintetica As Boolean
        Get
            Return glfContaCreditoSintetica
        End Get
        Private Set(value As Boolean)
            ' Unlike the debit flag, a change here also announces
            ' CampoCodigoContaCreditoHabilitado, whose state funObterLcp ties to this value.
            If value = glfContaCreditoSintetica Then Return
            glfContaCreditoSintetica = value
            Call subChamarEvento("CampoCodigoContaCreditoHabilitado")
        End Set
    End Property

    Public ReadOnly Property ExisteContaCredito As Boolean
        Get
            Return glfContaCredito IsNot Nothing
        End Get
    End Property

    Public Property CodigoContaCredito As String
        Get
            Return glfcdContaCredito
        End Get
        Set(value As String)
            If value = glfcdContaCredito Then Exit Property
            If value = "" Then
                Call subLimparContaContabil(enuTipoConta.enuTipoContaCredito)
            End If
            glfcdContaCredito = value
            Call subChamarEvento("CodigoContaCredito")
            Call subChamarEvento("ExisteContaCredito")
        End Set
    End Property

    Public Property DescricaoContaCredito As String
        Get
            Return glfDsContaCredito
        End Get
        Set(value As String)
            glfDsContaCredito = value
            Call subChamarEvento("DescricaoContaCredito")
        End Set
    End Property

    Public Property NivelContaCredito As String
        Get
            Return glfNrNivelContaCredito
        End Get
        Set(value As String)
            If value = glfNrNivelContaCredito Then Exit Property
            glfNrNivelContaCredito = value
            Call subChamarEvento("NivelContaCredito")
        End Set
    End Property

    Public Property ContaCreditoMista As Boolean
        Get
            Return glfContaCreditoMista
        End Get
        Set(value As Boolean)
            If value = glfContaCreditoMista Then Exit Property
            glfContaCreditoMista = value
            Call subChamarEvento("ContaCreditoMista")
        End Set
    End Property

    Public Property IndicadorSuperavitPermanenteCredito As Boolean
        Get
            Return glfIndSuperavitPermanenteCredito
        End Get
        Set(value As Boolean)
            If value = glfIndSuperavitPermanenteCredito Then Return
            glfIndSuperavitPermanenteCredito = value
            Call subChamarEvento("IndicadorSuperavitPermanenteCredito")
            Call subChamarEvento("IndicadorSuperavitCreditoSelecionado")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public Property IndicadorSuperavitFinanceiroCredito As Boolean
        Get
            Return glfIndSuperavitFinanceiroCredito
        End Get
        Set(value As Boolean)
            If value = glfIndSuperavitFinanceiroCredito Then Return
            glfIndSuperavitFinanceiroCredito = value
            Call subChamarEvento("IndicadorSuperavitFinanceiroCredito")
            Call subChamarEvento("IndicadorSuperavitCreditoSelecionado")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public ReadOnly Property IndicadorSuperavitCreditoSelecionado As Boolean
        Get
            ' Same rule as the debit side: only a mixed credit account needs one of its two
            ' indicator flags set.
            If Not ContaCreditoMista Then
                Return True
            Else
                Return IndicadorSuperavitPermanenteCredito Or IndicadorSuperavitFinanceiroCredito
            End If
        End Get
    End Property

    Public Property ValorSaldoCredito As String
        Get
            Return FormatNumber(CDbl(VB6Methods.Abs6(If(glfVlSaldoCredito = "", 0, glfVlSaldoCredito))), 2)
        End Get
        Set(value As String)
            If value = glfVlSaldoCredito Then Exit Property
            glfVlSaldoCredito = value
            Call subChamarEvento("ValorSaldoCredito")
            Call subCalcularSaldoProjetadoCredito()
        End Set
    End Property

    Public Property ValorSaldoProjetadoCredito As Double
        Get
            Return glfVlSaldoProjetadoCredito
        End Get
        Private Set(value As Double)
            If value = glfVlSaldoProjetadoCredito Then Exit Property
            glfVlSaldoProjetadoCredito = value
            Call subChamarEvento("ValorSaldoProjetadoCreditoApresentacao")
        End Set
    End Property

    Public ReadOnly Property ValorSaldoProjetadoCreditoApresentacao As String
        Get
            Return FormatNumber(VB6Methods.Abs6(ValorSaldoProjetadoCredito), 2)
        End Get
    End Property

    Public Property ValorSaldoCorrenteCredito As Double
        Get
            Return glfVlSaldoCorrenteCredito
        End Get
        Private Set(value As Double)
            If value = glfVlSaldoCorrenteCredito Then Exit Property
            glfVlSaldoCorrenteCredito = value
            Call subChamarEvento("ValorSaldoCorrenteCreditoApresentacao")
        End Set
    End Property

    Public ReadOnly Property ValorSaldoCorrenteCreditoApresentacao As String
        Get
            Return FormatNumber(VB6Methods.Abs6(ValorSaldoCorrenteCredito), 2)
        End Get
    End Property

    Public Property NaturezaSaldoCredito As String
        Get
            Return glfNaturezaSaldoCredito
        End Get
        Set(value As String)
            glfNaturezaSaldoCredito = value
            Call subChamarEvento("NaturezaSaldoCreditoApresentacao")
            Call subChamarEvento("ValorSaldoProjetadoCredito")
        End Set
    End Property

    Public Property NaturezaSaldoProjCredito As String
        Get
            Return glfNaturezaSaldoProjCredito
        End Get
        Set(value As String)
            glfNaturezaSaldoProjCredito = value
            Call subChamarEvento("NaturezaSaldoProjCreditoApresentacao")
        End Set
    End Property

    Public Property NaturezaSaldoCorrenteCredito As String
        Get
            Return glfNaturezaSaldoCorrenteCredito
        End Get
        Set(value As String)
            glfNaturezaSaldoCorrenteCredito = value
            Call subChamarEvento("NaturezaSaldoCorrenteCreditoApresentacao")
            Call subChamarEvento("ValorSaldoCorrenteCredito")
        End Set
    End Property

    Public ReadOnly Property NaturezaSaldoProjCreditoApresentacao As String
        Get
            If Val(NaturezaSaldoProjCredito) = enuNaturezaSaldo.enuNaturezaDebito Then
                Return "D"
            ElseIf Val(NaturezaSaldoProjCredito) = enuNaturezaSaldo.enuNaturezaCredito Then
                Return "C"
            End If
        End Get
    End Property

    Public ReadOnly Property NaturezaSaldoCreditoApresentacao As String
        Get
            If Val(NaturezaSaldoCredito) = enuNaturezaSaldo.enuNaturezaDebito Then
                Return "D"
            ElseIf Val(NaturezaSaldoCredito) = enuNaturezaSaldo.enuNaturezaCredito Then
                Return "C"
            End If
        End Get
    End Property

    Public ReadOnly Property NaturezaSaldoCorrenteCreditoApresentacao As String
        Get
            If Val(NaturezaSaldoCorrenteCredito) = enuNaturezaSaldo.enuNaturezaDebito Then
                Return "D"
            ElseIf Val(NaturezaSaldoCorrenteCredito) = enuNaturezaSaldo.enuNaturezaCredito Then
                Return "C"
            End If
        End Get
    End Property
#End Region

#Region "Fonte de Recurso"
    Public ReadOnly Property ExisteFonteRecursoDebito As Boolean
        Get
            ' False when no debit account is loaded. subConverterFonteRecursoParaViewModel checks
            ' it before reading the DTO's source, so an account without a source leaves the source
            ' fields as they were.
            If ContaDebito Is Nothing Then Return False
            Return ContaDebito.FonteRecurso IsNot Nothing
        End Get
    End Property

    Public Property CodigoFonteRecursoDebito As String
        Get
            Return glfCdFonteRecursoDebito
        End Get
        Set(value As String)
            If value = glfCdFonteRecursoDebito Then Exit Property
            glfCdFonteRecursoDebito = value
            Call subChamarEvento("CodigoFonteRecursoDebito")
            Call subChamarEvento("ApresentacaoFonteRecursoDebito")
        End Set
    End Property

    Public Property DescricaoFonteRecursoDebito As String
        Get
            Return glfDsFonteRecursoDebito
        End Get
        Set(value As String)
            If value = glfDsFonteRecursoDebito Then Return
            glfDsFonteRecursoDebito = value
            Call subChamarEvento("DescricaoFonteRecursoDebito")
            Call subChamarEvento("ApresentacaoFonteRecursoDebito")
        End Set
    End Property

    Public ReadOnly Property ApresentacaoFonteRecursoDebito As String
        Get
            ' Example: code "100" and description "Livre" give "100 - Livre". With both empty the
            ' text is " - ".
            Return CodigoFonteRecursoDebito & " - " & DescricaoFonteRecursoDebito
        End Get
    End Property

    Public Property CodigoAplicacaoDebito As String
        Get
            Return glfCdAplicacaoDebito
        End Get
        Set(value As String)
            If value = glfCdAplicacaoDebito Then Exit Property
            glfCdAplicacaoDebito = value
        End Set
    End Property

    Public Property CodigoAplicacaoDebitoTela As String
        Get
            Return glfCdAplicacaoDebitoTela
        End Get
        Set(value As String)
            If value = glfCdAplicacaoDebitoTela Then Return
            glfCdAplicacaoDebitoTela = value
            Call subChamarEvento("CodigoAplicacaoDebitoTela")
        End Set
    End Property

    Public ReadOnly Property ExisteCdAplicacaoDebito As Boolean
        Get
            Return glfCdAplicacaoDebito IsNot Nothing
        End Get
    End Property

    Public Property DescricaoCodigoAplicacaoDebito As String
        Get
            Return glfdsAplicacaoDebito
        End Get
        Set(value As String)
            If value = glfdsAplicacaoDebito Then Exit Property
            glfdsAplicacaoDebito = value
            Call subChamarEvento("DescricaoCodigoAplicacaoDebito")
        End Set
    End Property

    Public Property CodigoAplicacaoCredito As String
        Get
            Return glfCdAplicacaoCredito
        End Get
        Set(value As String)
            If value = glfCdAplicacaoCredito Then Exit Property
            glfCdAplicacaoCredito = value
        End Set
    End Property

    Public Property CodigoAplicacaoCreditoTela As String
        Get
            Return glfCdAplicacaoCreditoTela
        End Get
        Set(value As String)
            If value = glfCdAplicacaoCreditoTela Then Exit Property
            glfCdAplicacaoCreditoTela = value
            Call subChamarEvento("CodigoAplicacaoCreditoTela")
        End Set
    End Property

    Public ReadOnly Property ExisteCdAplicacaoCredito As Boolean
        Get
            Return glfCdFonteRecursoCredito IsNot Nothing
        End Get
    End Property

    Public Property DescricaoCodigoAplicacaoCredito As String
        Get
            Return glfdsAplicacaoCredito
        End Get
        Set(value As String)
            If value = glfdsAplicacaoCredito Then Exit Property
            glfdsAplicacaoCredito = value
            Call subChamarEvento("DescricaoCodigoAplicacaoCredito")
        End Set
    End Property

    Public ReadOnly Property ExisteFonteRecursoCredito As Boolean
        Get
            If ContaCredito Is Nothing Then Return False
            Return ContaCredito.FonteRecurso IsNot Nothing
        End Get
    End Property

    Public Property CodigoFonteRecursoCredito As String
        Get
            Return glfCdFonteRecursoCredito
        End Get
        Set(value As String)
            If value = glfCdFonteRecursoCredito Then Exit Property
            glfCdFonteRecursoCredito = value
            Call subChamarEvento("CodigoFonteRecursoCredito")
            Call subChamarEvento("ApresentacaoFonteRecursoCredito")
        End Set
    End Property

    Public Property DescricaoFonteRecursoCredito As String
        Get
            Return glfDsFonteRecursoCredito
        End Get
        Set(value As String)
            If value = glfDsFonteRecursoCredito Then Exit Property
            glfDsFonteRecursoCredito = value
            Call subChamarEvento("DescricaoFonteRecursoCredito")
            Call subChamarEvento("ApresentacaoFonteRecursoCredito")
        End Set
    End Property

    Public ReadOnly Property ApresentacaoFonteRecursoCredito As String
        Get
            Return CodigoFonteRecursoCredito & " - " & DescricaoFonteRecursoCredito
        End Get
    End Property
#End Region

    Public Property CodigoHistorico As String
        Get
            Return glfCdHistorico
        End Get
        Set(value As String)
            ' The order of steps matters. After the names are raised,
            ' subAtualizarDescricaoHistorico clears the description when the code is emptied. That
            ' description setter in turn refreshes the complement when copying is on.
            If value = glfCdHistorico Then Exit Property
            glfCdHistorico = value
            Call subChamarEvento("CodigoHistorico")
            Call subChamarEvento("GravacaoHabilitada")
            Call subAtualizarDescricaoHistorico()
        End Set
    End Property

    Public Property DescricaoHistorico As String
        Get
            Return glfDsHistorico
        End Get
        Set(value As String)
            If value = glfDsHistorico Then Exit Property
            glfDsHistorico = value
            Call subChamarEvento("DescricaoHistorico")
            Call subAtualizaComplementoHistorico()
        End Set
    End Property

    Public Property DescricaoComplHistorico As String
        Get
            Return glfDsComplHistorico
        End Get
        Set(value As String)
            If value = glfDsComplHistorico Then Exit Property
            glfDsComplHistorico = value
            Call subChamarEvento("DescricaoComplHistorico")
        End Set
    End Property

    Public Property CopiarHistorico As Short
        Get
            Return glfCopiarHistorico
        End Get
        Set(value As Short)
            If value = glfCopiarHistorico Then Exit Property
            glfCopiarHistorico = value
            Call subChamarEvento("CopiarHistorico")
            Call subChamarEvento("OpcaoCopiarHistoricoSelecionada")
            ' Turning copying on copies the current description into the complement at once.
            ' Turning it off leaves the complement unchanged.
            Call subAtualizaComplementoHistorico()
        End Set
    End Property

    Public ReadOnly Property OpcaoCopiarHistoricoSelecionada As Boolean
        Get
            Return CopiarHistorico > 0
        End Get
    End Property

    Public Property ArtigoCaixa As Integer
        Get
            Return glfArtigoCaixa
        End Get
        Set(value As Integer)
            If value = glfArtigoCaixa Then Exit Property
            glfArtigoCaixa = value
            Call subChamarEvento("ArtigoCaixa")
        End Set
    End Property

    Public Property UsaArtigoCaixa As Boolean
        Get
            Return glfUsaArtigoCaixa
        End Get
        Set(value As Boolean)
            If value = glfUsaArtigoCaixa Then Exit Property
            glfUsaArtigoCaixa = value
            Call subChamarEvento("UsaArtigoCaixa")
        End Set
    End Property

    Public Property DataDocumento As String
        Get
            Return glfdtDocumento
        End Get
        Set(value As String)
            If value = glfdtDocumento Then Exit Property
            glfdtDocumento = value
            Call subChamarEvento("DataDocumento")
        End Set
    End Property

    Public Property NumeroDocumento As String
        Get
            Return glfNrDocumento
        End Get
        Set(value As String)
            If value = glfNrDocumento Then Exit Property
            glfNrDocumento = value
            Call subChamarEvento("NumeroDocumento")
        End Set
    End Property

    Public ReadOnly Property ValorLancamentoFormatado As String
        Get
            ' Raw text passed through Format6 with a grouped two-decimal mask. The ValorLancamento
            ' setter raises this name, since the property has no setter of its own.
            Return VB6Methods.Format6(ValorLancamento, "###,###,###,##0.00", 0, 0)
        End Get
    End Property

    Public Property ValorLancamento As String
        Get
            Return glfVlLancamento
        End Get
        Set(value As String)
            If value = glfVlLancamento Then Exit Property
            glfVlLancamento = value
            Call subChamarEvento("ValorLancamento")
            Call subChamarEvento("ValorLancamentoFormatado")
            Call subChamarEvento("GravacaoHabilitada")
            ' Only subLimpar raises this flag. Otherwise every change of the value recomputes both
            ' projected balances through the controller.
            If Not glfNaoCalculaSaldoProjetado Then
                Call subCalcularSaldoProjetadoDebito()
                Call subCalcularSaldoProjetadoCredito()
            End If
        End Set
    End Property

    Public Property MantemValoresDigitados As Boolean
        Get
            Return glfMantemValoresDigitados
        End Get
        Set(value As Boolean)
            glfMantemValoresDigitados = value
        End Set
    End Property
#End Region

#Region "Movimentações"

    Public Property IndiceTabAtual As Short
        Get
            Return glfIndiceTabAtual
        End Get
        Set(value As Short)
            If value = glfIndiceTabAtual Then Exit Property
            ' Every tab-dependent enabled state is computed in its getter from IndiceTabAtual, so
            ' this list must name each of them. A new tab-dependent property needs its name added
            ' here, or the view keeps a stale state after switching tabs.
            glfIndiceTabAtual = value
            Call subChamarEvento("IndiceTabAtual")
            Call subChamarEvento("EstornoHabilitado")
            Call subChamarEvento("ConsultaHabilitada")
            Call subChamarEvento("UnidadeGestoraHabilitada")
            Call subChamarEvento("DataMovimentoHabilitada")
            Call subChamarEvento("OpcaoTipoLancamentoHabilitado")
            Call subChamarEvento("LcpHabilitado")
            Call subChamarEvento("CodigoLcpHabilitado")
            Call subChamarEvento("ImpressaoHabilitada")
            Call subChamarEvento("GravacaoHabilitada")
        End Set
    End Property

    Public Property CarregandoMovimentacoes As Boolean
        Get
            Return glfCarregandoMovimentacoes
        End Get
        Private Set(value As Boolean)
            If value = glfCarregandoMovimentacoes Then Exit Property
            glfCarregandoMovimentacoes = value
            Call subChamarEvento("TituloTabMovimentacoes")
        End Set
    End Property

    Public Property GravandoLancamento As Boolean
        Get
            Return glfGravandoLancamento
        End Get
        Private Set(value As Boolean)
            If value = glfGravandoLancamento Then Exit Property
            glfGravandoLancamento = value
            Call subChamarEvento("TituloTabLancamento")
        End Set
    End Property

    Public Property CarregarMovimentacoes As Boolean
        Get
            Return glfCarregarMovimentacoes
        End Get
        Set(value As Boolean)
            If value = glfCarregarMovimentacoes Then Exit Property
            glfCarregarMovimentacoes = value
        End Set
    End Property

    Public ReadOnly Property TituloTabMovimentacoes As String
        Get
            If CarregandoMovimentacoes Then Return "Aguarde ..." Else Return "Movimentações"
        End Get
    End Property

    Public ReadOnly Property TituloTabLancamento As String
        Get
            If GravandoLancamento Then Return "Processando ..." Else Return "Lançamento"
        End Get
    End Property

#End Region

#Region "Detalhes da Movimentação"

    Public ReadOnly Property TotalMovimentacoesEncontradas As Short
        Get
            ' The container's count as a Short. TituloGridMovimentacoes formats it without
            ' decimals, e.g. 1234 rows give "Registros: 1,234" with the culture's separator.
            Return Movimentacoes.Count
        End Get
    End Property

    Public Property LinhaMovimentacaoSelecionada As Integer
        Get
            Return glfLinhaMovimentacaoSelecionada
        End Get
        Set(value As Integer)
            ' Only stores the row and raises no event. Callers set it before calling the detail
            ' loaders that read it.
            glfLinhaMovimentacaoSelecionada = value
        End Set
    End Property

    Public Property CodigoContaCorrenteDebito As Short
        Get
            Return glfCodigoContaCorrenteDebito
        End Get
        Set(value As Short)
            glfCodigoContaCorrenteDebito = value
        End Set
    End Property

    Public Property DetalhesContaCorrenteDebitoVisivel As Boolean
        Get
            Return glfDetalhesContaCorrenteDebitoVisivel
        End Get
        Set(value As Boolean)
            glfDetalhesContaCorrenteDebitoVisivel = value
            Call subChamarEvento("DetalhesContaCorrenteDebitoVisivel")
        End Set
    End Property

    Public Property CodigoContaCorrenteDebito_MSC As Short
        Get
            Return glfCodigoContaCorrenteDebito_MSC
        End Get
        Set(value As Short)
            glfCodigoContaCorrenteDebito_MSC = value
        End Set
    End Property

    Public Property DetalhesContaCorrenteDebitoVisivel_MSC As Boolean
        Get
            Return glfDetalhesContaCorrenteDebitoVisivel_MSC
        End Get
        Set(value As Boolean)
            glfDetalhesContaCorrenteDebitoVisivel_MSC = value
            Call subChamarEvento("DetalhesContaCorrenteDebitoVisivel_MSC")
        End Set
    End Property

    Public Property CodigoContaCorrenteCredito As Short
        Get
            Return glfCodigoContaCorrenteCredito
        End Get
        Set(value As Short)
            glfCodigoContaCorrenteCredito = value
        End Set
    End Property

    Public Property DetalhesContaCorrenteCreditoVisivel As Boolean
        Get
            Return glfDetalhesContaCorrenteCreditoVisivel
        End Get
        Set(value As Boolean)
            glfDetalhesContaCorrenteCreditoVisivel = value
            Call subChamarEvento("DetalhesContaCorrenteCreditoVisivel")
        End Set
    End Property

    Public Property CodigoContaCorrenteCredito_MSC As Short
        Get
            Return glfCodigoContaCorrenteCredito_MSC
        End Get
        Set(value As Short)
            glfCodigoContaCorrenteCredito_MSC = value
        End Set
    End Property

    Public Property DetalhesContaCorrenteCreditoVisivel_MSC As Boolean
        Get
            Return glfDetalhesContaCorrenteCreditoVisivel_MSC
        End Get
        Set(value As Boolean)
            glfDetalhesContaCorrenteCreditoVisivel_MSC = value
            Call subChamarEvento("DetalhesContaCorrenteCreditoVisivel_MSC")
        End Set
    End Property

#End Region

#Region "Filtros"

    Public Property FiltroDataInicial As String
        Get
            Return glfFiltroDataInicial
        End Get
        Set(value As String)
            If value = glfFiltroDataInicial Then Exit Property
            glfFiltroDataInicial = value
            Call subChamarEvento("FiltroDataInicial")
        End Set
    End Property

    Public Property FiltroDataFinal As String
        Get
            Return glfFiltroDataFinal
        End Get
        Set(value As String)
            If value = glfFiltroDataFinal Then Exit Property
            glfFiltroDataFinal = value
            Call subChamarEvento("FiltroDataFinal")
        End Set
    End Property

    Public Property Filtro As String
        Get
            Return glfFiltro
        End Get
        Set(value As String)
            If value = glfFiltro Then Exit Property
            glfFiltro = value
            Call subChamarEvento("Filtro")
            Call subChamarEvento("EstornoHabilitado")
            Call subChamarEvento("ImpressaoHabilitada")
        End Set
    End Property

    Public ReadOnly Property CampoFiltro As String
        Get
            ' Label built from the filter option text, e.g. "Conta" becomes "Conta: ".
            Return TextoOpcaoFiltroSelecionada & ": "
        End Get
    End Property

    Public Property OpcaoFiltroSelecionada As Short
        Get
            Return glfOpcaoFiltroSelecionada
        End Get
        Set(value As Short)
            If value = glfOpcaoFiltroSelecionada Then Exit Property
            glfOpcaoFiltroSelecionada = value
            ' Changing the filter type empties the typed filter value first, so a value typed for
            ' one filter type is not carried into the other. The empty value also affects
            ' EstornoHabilitado and ImpressaoHabilitada, which are raised again below.
            Filtro = ""
            Call subChamarEvento("OpcaoFiltroSelecionada")
            Call subChamarEvento("EstornoHabilitado")
            Call subChamarEvento("CampoFiltroHabilitado")
            Call subChamarEvento("FiltroOpcaoContaContabilSelecionada")
            Call subChamarEvento("ImpressaoHabilitada")
        End Set
    End Property

    Public Property TextoOpcaoFiltroSelecionada As String
        Get
            Return glfTextoOpcaoFiltroSelecionada
        End Get
        Set(value As String)
            If value = glfTextoOpcaoFiltroSelecionada Then Return
            glfTextoOpcaoFiltroSelecionada = value
            Call subChamarEvento("TextoOpcaoFiltroSelecionada")
            Call subChamarEvento("CampoFiltro")
        End Set
    End Property

    Public ReadOnly Property FiltroOpcaoContaContabilSelecionada As Boolean
        Get
            Return OpcaoFiltroSelecionada = enuTipoFiltro.enuTipoFiltroPorContaContabil
        End Get
    End Property
#End Region

    Public Property NrRegistrosSelecionados As String
        Get
            Return glfNrRegistrosSelecionados
        End Get
        Set(value As String)
            If value = glfNrRegistrosSelecionados Then Exit Property
            glfNrRegistrosSelecionados = value
            Call subChamarEvento("NrRegistrosSelecionados")
        End Set
    End Property

    Public ReadOnly Property TituloGridMovimentacoes As String
        Get
            Return "Registros: " & FormatNumber(TotalMovimentacoesEncontradas, 0)
        End Get
    End Property

#Region "Detalhes do Lançamento"

    Public Property DetalheMovDebito As String
        Get
            Return glfDetalheMovDebito
        End Get
        Set(value As String)
            If value = glfDetalheMovDebito Then Exit Property
            glfDetalheMovDebito = value
            Call subChamarEvento("DetalheMovDebito")
        End Set
    End Property

    Public Property DetalheMovCredito As String
        Get
            Return glfDetalheMovCredito
        End Get
        Set(value As String)
            If value = glfDetalheMovCredito Then Exit Property
            glfDetalheMovCredito = value
            Call subChamarEvento("DetalheMovCredito")
        End Set
    End Property

    Public Property DetalheMovValor As String
        Get
            Return glfDetalheMovValor
        End Get
        Set(value As String)
            If value = glfDetalheMovValor Then Exit Property
            glfDetalheMovValor = value
            Call subChamarEvento("DetalheMovValor")
        End Set
    End Property

    Public Property DetalheMovSaldo As String
        Get
            Return glfDetalheMovSaldo
        End Get
        Set(value As String)
            If value = glfDetalheMovSaldo Then Exit Property
            glfDetalheMovSaldo = value
            Call subChamarEvento("DetalheMovSaldo")
        End Set
    End Property

    Public Property DetalheMovData As String
        Get
            Return glfDetalheMovData
        End Get
        Set(value As String)
            If value = glfDetalheMovData Then Exit Property
            glfDetalheMovData = value
            Call subChamarEvento("DetalheMovData")
        End Set
    End Property

    Public Property DetalheMovHistorico As String
        Get
            Return glfDetalheMovHistorico
        End Get
        Set(value As String)
            If value = glfDetalheMovHistorico Then Exit Property
            glfDetalheMovHistorico = value
            Call subChamarEvento("DetalheMovHistorico")
        End Set
    End Property

    Public Property DetalheMovUsuario As String
        Get
            Return glfDetalheMovUsuario
        End Get
        Set(value As String)
            If value = glfDetalheMovUsuario Then Exit Property
            glfDetalheMovUsuario = value
            Call subChamarEvento("DetalheMovUsuario")
        End Set
    End Property

    Public Property Movimentacoes As clsContainer
        Get
            Return glfMovimentacoes
        End Get
        Set(value As clsContainer)
            glfMovimentacoes = value
            ' Reassigning the container, even the same object, re-announces the grid, its count
            ' and its title. subSelecionarTodasMovimentacoes relies on this to refresh after
            ' rewriting every row.
            Call subChamarEvento("Movimentacoes")
            Call subChamarEvento("TotalMovimentacoesEncontradas")
            Call subChamarEvento("TituloGridMovimentacoes")
        End Set
    End Property

    Public Property DetalhesContaCorrenteDebito As clsContainer
        Get
            Return glfDetalhesContaCorrenteDbt
        End Get
        Set(value As clsContainer)
            glfDetalhesContaCorrenteDbt = value
            Call subChamarEvento("DetalhesContaCorrenteDebito")
        End Set
    End Property

    Public Property DetalhesContaCorrenteCredito As clsContainer
        Get
            Return glfDetalhesContaCorrenteCrt
        End Get
        Set(value As clsContainer)
            glfDetalhesContaCorrenteCrt = value
            Call subChamarEvento("DetalhesContaCorrenteCredito")
        End Set
    End Property

    Public Property DetalhesContaCorrenteDebito_MSC As clsContainer
        Get
            Return glfDetalhesContaCorrenteDbt_MSC
        End Get
        Set(value As clsContainer)
            glfDetalhesContaCorrenteDbt_MSC = value
            Call subChamarEvento("DetalhesContaCorrenteDebito_MSC")
        End Set
    End Property

    Public Property DetalhesContaCorrenteCredito_MSC As clsContainer
        Get
            Return glfDetalhesContaCorrenteCrt_MSC
        End Get
        Set(value As clsContainer)
            glfDetalhesContaCorrenteCrt_MSC = value
            Call subChamarEvento("DetalhesContaCorrenteCredito_MSC")
        End Set
    End Property

#End Region

    Public ReadOnly Property CampoFiltroHabilitado As Boolean
        Get
            Return OpcaoFiltroSelecionada <> enuTipoFiltro.enuTipoFiltroNaoDefinido
        End Get
    End Property

    Public ReadOnly Property GravacaoHabilitada As Boolean
        Get
            ' All terms use non-short-circuit And. Example: unit and date set, both accounts
            ' loaded, value "100", posting tab, a non-mixed debit and a mixed credit with neither
            ' indicator checked → False until one credit indicator is set. Each input's setter
            ' raises this name, so the save button follows.
            Return (CodigoUnidadeGestora <> "" And VB6Methods.IsDate6(DataMovimento) _
                    And ExisteContaDebito And ExisteContaCredito _
                    And IndicadorSuperavitDebitoSelecionado _
                    And IndicadorSuperavitCreditoSelecionado _
                    And ValorLancamento <> "" And IndiceTabAtual = enuAbaSelecionada.enuAbaLancamento)
        End Get
    End Property

    Public ReadOnly Property EstornoHabilitado As Boolean
        Get
            ' Computed on each read; selection, filter and tab changes raise this name so the view
            ' re-reads it.
            Return funVerificarSeHabilitaEstorno()
        End Get
    End Property

    Public ReadOnly Property ConsultaHabilitada As Boolean
        Get
            Return IndiceTabAtual = enuAbaSelecionada.enuAbaMovimentacoesFiltradas
        End Get
    End Property

    Public ReadOnly Property ImpressaoHabilitada As Boolean
        Get
            ' Printing needs three things: the movements tab, the note-printing setting loaded by
            ' subCarregarParametros, and a selection. The selection can be any checked row, the
            ' select-all toggle or a highlighted row index above 0.
            Return IndiceTabAtual = enuAbaSelecionada.enuAbaMovimentacoesFiltradas _
                        And ImpressaoNotaLancamentoHabilitada _
                        And (ExisteAlgumaMovimentacaoSelecionada() Or glfTodasMovimentacoesSelecionadas Or NrRegistroMovimentacoesSelecionado > 0)
        End Get
    End Property

    ''' <summary>
    ''' Filled only by subObterConfiguracaoImpressaoNotaLancamento and raises no event.
    ''' ImpressaoHabilitada is re-announced through tab and selection changes instead.
    ''' </summary>
    Public Property ImpressaoNotaLancamentoHabilitada As Boolean
        Get
            Return glfImpressaoNotaLancamentoHabilitada
        End Get
        Private Set(value As Boolean)
            glfImpressaoNotaLancamentoHabilitada = value
        End Set
    End Property

    Public Property ImpressaoNotaLancamentoDiretoHabilitada As Boolean
        Get
            Return glfImpressaoNotaLancamentoDiretoHabilitada
        End Get
        Set(value As Boolean)
            glfImpressaoNotaLancamentoDiretoHabilitada = value
        End Set
    End Property

    Public Property UtilizaAutenticacao As Boolean
        Get
            Return glfUtilizaAutenticacao
        End Get
        Private Set(value As Boolean)
            glfUtilizaAutenticacao = value
        End Set
    End Property

    ''' <summary>
    ''' No equality guard, so each assignment re-announces the print and reversal states even when
    ''' the row did not change.
    ''' </summary>
    Public Property NrRegistroMovimentacoesSelecionado As Integer
        Get
            Return glfNrRegistroMovimentacoesSelecionado
        End Get
        Set(value As Integer)
            glfNrRegistroMovimentacoesSelecionado = value
            Call subChamarEvento("ImpressaoHabilitada")
            Call subChamarEvento("EstornoHabilitado")
        End Set
    End Property

    Public Property ProcessandoEstorno As Boolean
        Get
            Return glfProcessandoEstorno
        End Get
        Private Set(value As Boolean)
            If value = glfProcessandoEstorno Then Exit Property
            glfProcessandoEstorno = value
        End Set
    End Property

    ''' <summary>
    ''' Set by funLancar from the first number in the controller's reply, which the success message
    ''' labels as the debit posting number.
    ''' </summary>
    Public Property NumeroLancamentoGerado As Integer

    Public Property UtilizaFRCA As Integer

    '*****************************************************************************************
#Region "Métodos Públicos"
    '*****************************************************************************************

    '**** Parâmetros ****

    ''' <summary>
    ''' Carrega os parâmetros utilizados por este tela.
    ''' </summary>
    Public Sub subCarregarParametros()

        ' Reads the three screen settings from the controller. Each property keeps its previous
        ' value when the controller reports a message, because funTratarRetornoExecucao then
        ' returns False.
        Call subObterConfiguracaoImpressaoNotaLancamentoDireto()
        Call subObterConfiguracaoImpressaoNotaLancamento()
        Call subObterConfiguracaoAutenticacao()

    End Sub

    '**** Carga de Seção ****

    ''' <summary>
    ''' Carrega a próxima Unidade Gestora disponível para lançamento.
    ''' </summary>
    Public Sub subCarregarUnidadeGestoraPadrao()

        Dim und As New UnidadeGestoraDTO

        ' The controller fills the DTO passed in. Its two fields are then copied into the code and
        ' description properties, raising their change events and GravacaoHabilitada.
        glfController.ObterUnidadeGestoraPadrao(und)

        CodigoUnidadeGestora = und.cdUnidadeGestora
        DescricaoUnidadeGestora = und.dsUnidadeGestora

    End Sub

    Private Function funVerificarSeHabilitaEstorno() As Boolean
        ' The rules are checked in order. Only the movements tab allows reversal. With checked
        ' rows, none may itself be a reversal and every checked row must still have a balance.
        ' Without checked rows, the highlighted row must have estorno 0 and a positive balance.
        ' With neither, reversal is disabled.
        If IndiceTabAtual <> enuAbaSelecionada.enuAbaMovimentacoesFiltradas Then Return False

        If ExisteAlgumaMovimentacaoSelecionada() Then
            'Não é permitido estornar estornos e nem já estornados.
            If funVerificarSeExiteAlgumEstornoSelecionado() Then Return False
            If funVerificarSeTodosLancamentosSelecionadosPossuemSaldo() = False Then Return False
        Else
            If NrRegistroMovimentacoesSelecionado > 0 Then
                'Não é permitido estornar estornos e nem já estornados.
                If funVerificarSeRegistroSelecionadoPodeSerEstornado() = False Then Return False
            Else
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Carrega a seção da tela.
    ''' </summary>
    Public Sub subCarregarSecao()
        ' The first visit to the posting tab loads unit, date, defaults and the cash-article
        ' setting. Later visits only re-read the movement date, which is derived from the current
        ' unit code.
        If IndiceTabAtual = enuAbaSelecionada.enuAbaLancamento Then
            If Not glfTabLancamentoCarregada Then
                Call subCarregarUnidadeGestoraPadrao()
                DataMovimento = FunRetornaDtMovimento(CodigoUnidadeGestora, VariaveisGlobais.glbDtMovimento)
                UnidadeGestoraHabilitada = True
                ' Date editing is blocked while the global glbidDataMovtoGrupoUG flag is set.
                DataMovimentoHabilitada = Not glbidDataMovtoGrupoUG
                OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancNormal
                LcpHabilitado = True
                OpcaoTipoLancamentoHabilitado = True
                Call subCarregarArtigoCaixa()
                Call subHabilitarCamposCodigoConta()
                glfTabLancamentoCarregada = True
            Else
                DataMovimento = FunRetornaDtMovimento(CodigoUnidadeGestora, VariaveisGlobais.glbDtMovimento)
                DataMovimentoHabilitada = Not glbidDataMovtoGrupoUG
            End If
        Else
            If Not glfTabMovimentacoesCarregada Then
                ' CarregandoMovimentacoes is raised around the default filter setup so the tab
                ' title reads "Aguarde ..." meanwhile. The first visit sets the filter type and
                ' the ten-row limit without querying; later visits query only when
                ' CarregarMovimentacoes was set.
                CarregandoMovimentacoes = True
                OpcaoFiltroSelecionada = enuTipoFiltro.enuTipoFiltroPorLancamento
                NrRegistrosSelecionados = "10"
                CarregandoMovimentacoes = False
                glfTabMovimentacoesCarregada = True
            Else
                If CarregarMovimentacoes Then Call funCarregarGridMovimentacoes()
            End If
        End If
    End Sub

    '**** Limpar e Limpar Contas ****

    ''' <summary>
    ''' Executa a rotina de limpeza da tela.
    ''' </summary>
    Public Sub subLimpar()
        ' Resets both flags first, so a clear always leaves the tab title at "Lançamento" and
        ' projections enabled, even when called after a failed posting.
        glfNaoCalculaSaldoProjetado = False
        GravandoLancamento = False
        If IndiceTabAtual = enuAbaSelecionada.enuAbaLancamento Then
            UnidadeGestoraHabilitada = True
            DataMovimentoHabilitada = Not glbidDataMovtoGrupoUG
            If MantemValoresDigitados Then
                ' Keep-values path. The value is emptied with projections suppressed. Then both
                ' accounts are reloaded from their current codes, which recomputes balances and
                ' projections against the emptied value and keeps sources and application codes.
                glfNaoCalculaSaldoProjetado = True
                ValorLancamento = String.Empty
                glfNaoCalculaSaldoProjetado = False
                Call funObterDetalhesContaContabilDebito(CodigoContaDebito)
                Call funObterDetalhesContaContabilCredito(CodigoContaCredito)
            Else
                Call subCarregarUnidadeGestoraPadrao()
                DataMovimento = FunRetornaDtMovimento(CodigoUnidadeGestora, VariaveisGlobais.glbDtMovimento)
                UsarLcp = enuSimNao.enuNao
                OpcaoTipoLancamentoHabilitado = True
                OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancNormal
                LcpHabilitado = True
                ' Full reset path. Account DTOs and LCP accounts are dropped before their codes
                ' are emptied. The controller is recreated at the end, so nothing from the
                ' previous posting stays in it.
                Call subLimparContaContabil(enuTipoConta.enuTipoContaDebito)
                Call subLimparContaContabil(enuTipoConta.enuTipoContaCredito)
                Call subLimparContaContabilLcp(enuTipoConta.enuTipoContaDebito)
                Call subLimparContaContabilLcp(enuTipoConta.enuTipoContaCredito)
                CodigoContaDebito = String.Empty
                CodigoContaCredito = String.Empty
                CodigoFonteRecursoCredito = String.Empty
                CodigoFonteRecursoDebito = String.Empty
                CodigoAplicacaoDebitoTela = String.Empty
                CodigoAplicacaoCreditoTela = String.Empty
                Call subHabilitarCamposCodigoConta()
                ContaDebitoSintetica = False
                ContaCreditoSintetica = False
                ValorLancamento = String.Empty
                ValorSaldoDebito = String.Empty
                ValorSaldoCredito = String.Empty
                DataDocumento = String.Empty
                NumeroDocumento = String.Empty
                CodigoHistorico = String.Empty
                CopiarHistorico = enuCopiarHistorico.enuCopiarHistorico
                DescricaoComplHistorico = String.Empty
                Call subReiniciarController()
            End If
        Else
            ' Movements-tab clear: filters go back to the default lancamento filter, the
            ' highlighted row is reset, details are emptied and the grid is reloaded with the
            ' cleared filter.
            FiltroDataInicial = String.Empty
            FiltroDataFinal = String.Empty
            Filtro = String.Empty
            OpcaoFiltroSelecionada = enuTipoFiltro.enuTipoFiltroPorLancamento
            NrRegistroMovimentacoesSelecionado = 0
            Call subLimparDetalhesLancamento()
            Call funCarregarGridMovimentacoes()
        End If
    End Sub

    ''' <summary>
    ''' Limpa a conta contábil.
    ''' </summary>
    ''' <param name="parTipoContaContabil">Tipo de conta contábil a ser limpada.</param>
    Public Sub subLimparContaContabil(ByVal parTipoContaContabil As enuTipoConta)
        ' Only the DTO is dropped; code, description and balance properties keep their text, and
        ' callers clear those separately. The setter raises ExisteConta*, GravacaoHabilitada and
        ' ExisteFonteRecurso* for that side.
        Select Case parTipoContaContabil
            Case enuTipoConta.enuTipoContaDebito : ContaDebito = Nothing
            Case enuTipoConta.enuTipoContaCredito : ContaCredito = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Limpa a conta contábil.
    ''' </summary>
    ''' <param name="parTipoContaContabil">Tipo de conta contábil a ser limpada.</param>
    Public Sub subLimparContaContabilLcp(ByVal parTipoContaContabil As enuTipoConta)
        Select Case parTipoContaContabil
            Case enuTipoConta.enuTipoContaDebito : ContaDebitoLcp = Nothing
            Case enuTipoConta.enuTipoContaCredito : ContaCreditoLcp = Nothing
        End Select
    End Sub

    '**** Opção Uso de Lcp ****

    ''' <summary>
    ''' Configura a opção de uso de LCP.
    ''' </summary>
    ''' <param name="parValorCampo">Valor atualmente selecionado.</param>
    Public Sub subConfigurarLcp(ByVal parValorCampo As Short)
        ' Switching LCP use discards every account, LCP account, code, source and application on
        ' both sides, and recreates the controller. Accounts chosen under the previous mode
        ' therefore cannot carry over into the new one.
        UsarLcp = parValorCampo
        ContaDebito = Nothing
        ContaCredito = Nothing
        subLimparContaContabilLcp(enuTipoConta.enuTipoContaDebito)
        subLimparContaContabilLcp(enuTipoConta.enuTipoContaCredito)
        CodigoContaDebito = String.Empty
        CodigoContaCredito = String.Empty
        CodigoLcp = String.Empty
        CodigoFonteRecursoDebito = String.Empty
        CodigoFonteRecursoCredito = String.Empty
        CodigoAplicacaoDebito = String.Empty
        CodigoAplicacaoCredito = String.Empty
        subHabilitarCamposCodigoConta()
        Call subReiniciarController()
    End Sub

    ''' <summary>
    ''' Carrega a grid de movimentações.
    ''' </summary>
    ''' <returns>Verdadeiro/Falso.</returns>
    Public Function funCarregarGridMovimentacoes() As Boolean

        Dim locLancamentos As clsContainer
        Dim locFiltro As ConsultaMovimentoDTO

        ' Details are cleared before the query, so even a failed or empty query leaves no stale
        ' detail panel. In that case Movimentacoes keeps the previous rows.
        Call subLimparDetalhesLancamento()

        Call subPrencherFiltroConsulta(locFiltro, False)

        If Not funObterLancamentos(locLancamentos, locFiltro, "Não foram encontradas movimentações para os filtros informados.") Then Exit Function
        ' The checkbox column is added after the query, so every grid load starts with no row
        ' checked.
        locLancamentos.AddField("selecionado", enuContainerDataType.enuContainerBoolean)

        Movimentacoes = locLancamentos

        funCarregarGridMovimentacoes = True

        On Error Resume Next

        locLancamentos = Nothing
        locFiltro = Nothing

    End Function

    Public Sub subCarregarDetalhesLancamento(ByVal parIndiceGrid As Short)

        Dim locSaldoConta As Double

        Movimentacoes.Index = parIndiceGrid

        ' Reversal rows show a balance of 0; other rows show their remaining vlSaldo. Example: a
        ' row with estorno 0 and vlSaldo 250 shows 250.00, while the same row with estorno 1 shows
        ' 0.00.
        If Movimentacoes.FieldByName("estorno").Value = 0 Then
            locSaldoConta = Movimentacoes.FieldByName("vlSaldo").Value
        Else
            locSaldoConta = 0
        End If

        DetalheMovDebito = Movimentacoes.FieldByName("cdContaDebito").AsString & " - " & Movimentacoes.FieldByName("dsContaDebito").AsString
        DetalheMovCredito = Movimentacoes.FieldByName("cdContaCredito").AsString & " - " & Movimentacoes.FieldByName("dsContaCredito").AsString
        DetalheMovValor = FormatNumber(Movimentacoes.FieldByName("vlMovimento").AsString, 2)
        DetalheMovSaldo = FormatNumber(locSaldoConta, 2)
        DetalheMovData = Movimentacoes.FieldByName("dtOperacao").AsString
        DetalheMovHistorico = Movimentacoes.FieldByName("historico").AsString
        ' funObterUsuario turns the user code into a display name. It returns an empty result when
        ' the lookup reports a message.
        DetalheMovUsuario = funObterUsuario(Movimentacoes.FieldByName("cdUsuario").Value)

    End Sub

    '**** Obter Dados para Detalhamento da Movimentação

    ''' <summary>
    ''' Obtem os dados da Contas Corrente creditada e debitada. Capturados no detalhamento da linha selecionada no formato TCE
    ''' </summary>
    Public Sub subCarregarVisaoContaCorrente_TCE()

        Dim locCodigoContaDebito As Integer
        Dim locCodigoContaCredito As Integer
        Dim locSucesso As Boolean
        Dim locMensagem As String = ""
        Dim locContaCorenteVisivel As Boolean
        Dim locCodigoContaCorrente As Short

        ' Reads both account codes of the highlighted row, then asks the controller for the
        ' conta-corrente code and visibility of each. The credit side is queried only when the
        ' debit lookup returned no message. A debit failure therefore leaves the credit fields
        ' from the previous row.
        subObterCodigosDeContaContabil(LinhaMovimentacaoSelecionada, locCodigoContaDebito, locCodigoContaCredito)

        'obtendo a mascara de apresentação, códigos
        locSucesso = glfController.ObterContaCorrente_TCE(locCodigoContaDebito, locContaCorenteVisivel, locCodigoContaCorrente, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            CodigoContaCorrenteDebito = locCodigoContaCorrente
            DetalhesContaCorrenteDebitoVisivel = locContaCorenteVisivel

            'obtendo a mascara de apresentação, códigos
            locSucesso = glfController.ObterContaCorrente_TCE(locCodigoContaCredito, locContaCorenteVisivel, locCodigoContaCorrente, locMensagem)

            If funTratarRetornoExecucao(locSucesso, locMensagem) Then
                CodigoContaCorrenteCredito = locCodigoContaCorrente
                DetalhesContaCorrenteCreditoVisivel = locContaCorenteVisivel
            End If
        End If

    End Sub

    ''' <summary>
    ''' Obtem os dados da Contas Corrente de Natureza Contabil (MSC). Capturados no detalhamento da linha selecionada no formato MSC
    ''' </summary>
    Public Sub subCarregarVisaoContaCorrente_MSC()
        Dim locCodigoContaDebito As Integer
        Dim locCodigoContaCredito As Integer
        Dim locSucesso As Boolean
        Dim locMensagem As String = ""
        Dim locContaCorenteVisivel As Boolean
        Dim locCodigoContaCorrente As Short

        ' Same sequence as the TCE view, but through ObterContaCorrente_MSC and into the _MSC
        ' properties, so the two views are kept apart.
        subObterCodigosDeContaContabil(LinhaMovimentacaoSelecionada, locCodigoContaDebito, locCodigoContaCredito)

        'obtendo a mascara de apresentação, códigos
        locSucesso = glfController.ObterContaCorrente_MSC(locCodigoContaDebito, locContaCorenteVisivel, locCodigoContaCorrente, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            CodigoContaCorrenteDebito_MSC = locCodigoContaCorrente
            DetalhesContaCorrenteDebitoVisivel_MSC = locContaCorenteVisivel

            'obtendo a mascara de apresentação, códigos
            locSucesso = glfController.ObterContaCorrente_MSC(locCodigoContaCredito, locContaCorenteVisivel, locCodigoContaCorrente, locMensagem)

            If funTratarRetornoExecucao(locSucesso, locMensagem) Then
                CodigoContaCorrenteCredito_MSC = locCodigoContaCorrente
                DetalhesContaCorrenteCreditoVisivel_MSC = locContaCorenteVisivel
            End If
        End If

    End Sub

    Public Sub subCarregarDetalhesContaCorrenteDebito()

        Dim locNrSequencia As Integer
        Dim locDadosContaCorrente As clsContainer

        ' The sequence number comes from inLancDebito for "D" and from inLancCredito for anything
        ' else. The container is replaced only when the query returns no message; otherwise the
        ' previous details stay. The three loaders below follow the same steps.
        Call subObterObterNumeroSequenciaLancamento(LinhaMovimentacaoSelecionada, "D", locNrSequencia)

        If funObterDadosContaCorrente(CodigoUnidadeGestora, CodigoContaCorrenteDebito, locNrSequencia, locDadosContaCorrente) Then
            locDadosContaCorrente = funAplicarMascara(locDadosContaCorrente)
            DetalhesContaCorrenteDebito = locDadosContaCorrente
        End If

        On Error Resume Next

        locDadosContaCorrente = Nothing

    End Sub

    Public Sub subCarregarDetalhesContaCorrenteDeb_MSC()

        Dim locNrSequencia As Integer
        Dim locDadosContaCorrente As clsContainer

        Call subObterObterNumeroSequenciaLancamento(LinhaMovimentacaoSelecionada, "D", locNrSequencia)

        If funObterDadosContaCorrente(CodigoUnidadeGestora, CodigoContaCorrenteDebito_MSC, locNrSequencia, locDadosContaCorrente) Then
            locDadosContaCorrente = funAplicarMascara(locDadosContaCorrente)
            DetalhesContaCorrenteDebito_MSC = locDadosContaCorrente
        End If

        On Error Resume Next

        locDadosContaCorrente = Nothing

    End Sub

    Public Sub subCarregarDetalhesContaCorrenteCredito()

        Dim locNrSequencia As Integer
        Dim locDadosContaCorrente As clsContainer

        Call subObterObterNumeroSequenciaLancamento(LinhaMovimentacaoSelecionada, "C", locNrSequencia)

        If funObterDadosContaCorrente(CodigoUnidadeGestora, CodigoContaCorrenteCredito, locNrSequencia, locDadosContaCorrente) Then
            locDadosContaCorrente = funAplicarMascara(locDadosContaCorrente)
            DetalhesContaCorrenteCredito = locDadosContaCorrente
        End If

        On Error Resume Next

        locDadosContaCorrente = Nothing

    End Sub

    Public Sub subCarregarDetalhesContaCorrenteCredito_MSC()

        Dim locNrSequencia As Integer
        Dim locDadosContaCorrente As clsContainer

        Call subObterObterNumeroSequenciaLancamento(LinhaMovimentacaoSelecionada, "C", locNrSequencia)

        If funObterDadosContaCorrente(CodigoUnidadeGestora, CodigoContaCorrenteCredito_MSC, locNrSequencia, locDadosContaCorrente) Then
            locDadosContaCorrente = funAplicarMascara(locDadosContaCorrente)
            DetalhesContaCorrenteCredito_MSC = locDadosContaCorrente
        End If

        On Error Resume Next

        locDadosContaCorrente = Nothing

    End Sub

    Private Sub subObterCodigosDeContaContabil(ByVal parNrLinha As Integer, ByRef parCodigoContaDebito As Integer, ByRef parCodigoContaCredito As Integer)
        ' Moves the grid cursor as a side effect, so later reads of other fields get this row.
        Movimentacoes.Index = parNrLinha

        parCodigoContaDebito = Movimentacoes.FieldByName("cdContaDebito").Value
        parCodigoContaCredito = Movimentacoes.FieldByName("cdContaCredito").Value
    End Sub

    Private Sub subObterObterNumeroSequenciaLancamento(ByVal parNrLinha As Integer, ByVal parTipo As String, ByRef parNrSequencia As Integer)
        Movimentacoes.Index = parNrLinha

        If parTipo = "D" Then
            parNrSequencia = Movimentacoes.FieldByName("inLancDebito").Value
        Else
            parNrSequencia = Movimentacoes.FieldByName("inLancCredito").Value
        End If
    End Sub

    Private Function funObterDadosContaCorrente(ByVal parCodigoUnidadeGestora As Integer, _
                                                ByVal parcdContaCorrente As Short, _
                                                ByVal parNrSequencia As Integer, _
                                                ByRef parDadosContaCorrente As clsContainer) As Boolean
        Dim locMensagens As String
        Dim locSucesso As Boolean

        locMensagens = ""
        locSucesso = glfController.ConsultarContaCorrente(CodigoUnidadeGestora, parcdContaCorrente, parNrSequencia, locMensagens, parDadosContaCorrente)

        ' The result comes from funTratarRetornoExecucao, so any message from
        ' ConsultarContaCorrente counts as failure. The container arrives through the ByRef
        ' argument.
        funObterDadosContaCorrente = funTratarRetornoExecucao(locSucesso, locMensagens)
    End Function

    Private Function funAplicarMascara(ByVal parDadosSemMascara As clsContainer) As clsContainer
        Dim locResultado As clsContainer
        Dim locDadosContaCorrente As clsContainer

        ' Works on a copy, so the container from the controller is left as it was. Rows with an
        ' empty mask keep their raw value, and a Nothing input returns Nothing.
        If Not parDadosSemMascara Is Nothing Then
            locDadosContaCorrente = New clsContainer

            locDadosContaCorrente.LoadFromContainer(parDadosSemMascara, "", False)
            locDadosContaCorrente.MoveFirst()

            Do While Not locDadosContaCorrente.EOF
                If locDadosContaCorrente.FieldByName("vlMascara").Value <> "" Then
                    locDadosContaCorrente.FieldByName("vlCampo").Value = VB6Methods.Format6(locDadosContaCorrente.FieldByName("vlCampo").Value, _
                                                                                CStr(locDadosContaCorrente.FieldByName("vlMascara").Value), 0, 0)
                End If
                locDadosContaCorrente.MoveNext()
            Loop

        End If

        locResultado = locDadosContaCorrente
        locDadosContaCorrente = Nothing

        funAplicarMascara = locResultado
    End Function

    '**** Unidade Gestora ****

    Public Sub ConsultarUnidadeGestora()

        Dim locMensagem As String = ""
        Dim locCodigoUnidadeGestora As Short

        ' Val of the padded code, e.g. "0007" read as 7, goes to the controller, which returns the
        ' chosen code. Only a failed call shows its message.
        If glfController.ConsultarUnidadeGestora(Val(CodigoUnidadeGestora), locCodigoUnidadeGestora, locMensagem) Then
            CodigoUnidadeGestora = locCodigoUnidadeGestora
        Else
            Call subTrataMensagem(locMensagem, MsgCriticadora)
        End If

    End Sub

    ''' <summary>
    ''' Carrega a descrição da Unidade Gestora.
    ''' </summary>
    ''' <returns>Falso em caso de erro.</returns>
    Public Function funCarregarDescricaoUG() As Boolean

        Dim locMensagem As String = ""
        Dim locUnidadeGestora As UnidadeGestoraDTO
        Dim locSucesso As Boolean

        ' An empty code returns False without calling the controller.
        If CodigoUnidadeGestora = "" Then Exit Function

        locSucesso = glfController.ObterUnidadeGestora(CodigoUnidadeGestora, locUnidadeGestora, locMensagem)

        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then Return False

        DescricaoUnidadeGestora = locUnidadeGestora.dsUnidadeGestora

        funCarregarDescricaoUG = True

        On Error Resume Next

        locUnidadeGestora = Nothing

    End Function

    '**** Conta Contábil ****

    Public Function funConsultarContaContabilFiltro() As Boolean

        Dim locMensagem As String = ""
        Dim locSucesso As Boolean
        Dim locCodigoContaFiltro As Integer

        ' The controller's default debit code is the starting value. The query runs with -1 as
        ' counterpart and no group list, and a returned code of 0 leaves the filter unchanged and
        ' returns False.
        locCodigoContaFiltro = glfController.ObterCodigoContaDebitoTipoContabilizacao()

        locSucesso = glfController.ConsultarContaContabilDebito(CodigoUnidadeGestora, DataMovimento, -1, locCodigoContaFiltro, locMensagem, Nothing)

        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then Exit Function

        If locCodigoContaFiltro = 0 Then Exit Function

        Filtro = locCodigoContaFiltro

        funConsultarContaContabilFiltro = True

    End Function

    ''' <summary>
    ''' Consulta a conta contábil no Banco de Dados para validar o lançamento.
    ''' </summary>
    ''' <param name="parcdContaContabil">Codigo da conta contabil a ser consultada.</param>
    ''' <returns>Falso quando a conta não for encontrada ou for sintética.</returns>
    Public Function funConsultarContaContabilDebito(ByVal parcdContaContabil As Integer) As Boolean

        Dim locMensagem As String = ""
        Dim locSucesso As Boolean
        Dim locCodigoContaDebito As Integer
        Dim locCodigoContaCredito As Short
        Dim locContaTransposicaoContaBancaria As Object = Nothing

        ' This And mixes a Short with a Boolean, so it works bitwise: a True comparison is -1 and
        ' keeps UsarLcp's bits. Example: UsarLcp 1 and code 0 gives 1 And -1 = 1, so the
        ' controller's default debit code is used. UsarLcp 1 and code 5 gives 1 And 0 = 0, so 5 is
        ' used.
        If UsarLcp And parcdContaContabil = Nothing Then
            locCodigoContaDebito = glfController.ObterCodigoContaDebitoTipoContabilizacao
        Else
            locCodigoContaDebito = parcdContaContabil
        End If

        ' -1 tells the controller that no credit account is chosen yet. Otherwise the credit
        ' account's system id is sent so the debit can be checked against it.
        If ContaCredito IsNot Nothing Then locCodigoContaCredito = ContaCredito.idSistemaConta Else locCodigoContaCredito = -1

        ' With bank transposition on, the lookup is limited to the four cash and bank account
        ' groups listed.
        If OpcaoTransposicaoContaBancaria Then
            locContaTransposicaoContaBancaria = VB6Methods.Array6(enuCodigoGruposAssuntoPlano.GR_CAIXA_MOVIMENTACAO, _
                                                          enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSFERENCIA, _
                                                          enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSPOSICAO, _
                                                          enuCodigoGruposAssuntoPlano.GR_BANCOS)

        End If

        locSucesso = glfController.ConsultarContaContabilDebito(CodigoUnidadeGestora, DataMovimento, locCodigoContaCredito, locCodigoContaDebito, locMensagem, locContaTransposicaoContaBancaria)

        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then
            Return False
        End If

        ' Nothing compared with an Integer means 0, so a lookup that returned no code ends with
        ' False without touching CodigoContaDebito.
        If locCodigoContaDebito = Nothing Then Return False

        CodigoContaDebito = locCodigoContaDebito

        funConsultarContaContabilDebito = True

    End Function

    ''' <summary>
    ''' Consulta a conta contábil no Banco de Dados para validar o lançamento.
    ''' </summary>
    ''' <param name="parcdContaContabil">Codigo da conta contabil a ser consultada.</param>
    ''' <returns>Falso quando a conta não for encontrada ou for sintética.</returns>
    Public Function funConsultarContaContabilCredito(ByVal parcdContaContabil As Integer) As Boolean

        Dim locMensagem As String = ""
        Dim locSucesso As Boolean
        Dim locCodigoConta As Integer
        Dim locContaTransposicaoContaBancaria As Object = Nothing

        ' A credit lookup needs the debit account's system id as counterpart, so it returns False
        ' until a debit account is loaded.
        If ContaDebito Is Nothing Then Exit Function

        If UsarLcp And parcdContaContabil = Nothing Then
            locCodigoConta = glfController.ObterCodigoContaCreditoTipoContabilizacao
        Else
            locCodigoConta = parcdContaContabil
        End If

        If OpcaoTransposicaoContaBancaria Then
            locContaTransposicaoContaBancaria = VB6Methods.Array6(enuCodigoGruposAssuntoPlano.GR_CAIXA_MOVIMENTACAO, _
                                                          enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSFERENCIA, _
                                                          enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSPOSICAO, _
                                                          enuCodigoGruposAssuntoPlano.GR_BANCOS)
        End If

        locSucesso = glfController.ConsultarContaContabilCredito(CodigoUnidadeGestora, DataMovimento, ContaDebito.idSistemaConta, locCodigoConta, locMensagem, locContaTransposicaoContaBancaria)

        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then
            Return False
        End If

        If locCodigoConta = Nothing Then Return False

        CodigoContaCredito = locCodigoConta

        funConsultarContaContabilCredito = True

    End Function

    '**** LCP ****

    ''' <summary>
    ''' Consulta a Lista de contas pré-definidas (Lcp) no Banco de Dados.
    ''' </summary>
    ''' <returns>Falso em caso de erro.</returns>
    Public Function funConsultarLcp() As Boolean

        Dim locSucesso As Boolean
        Dim locCodigoLcp As Integer

        locSucesso = glfController.ConsultarLCP(DataMovimento, locCodigoLcp)

        If locSucesso Then
            CodigoLcp = locCodigoLcp
            funConsultarLcp = True
        End If

    End Function

    ''' <summary>
    ''' Obtem a Lista de contas pré-definidas (Lcp) no Banco de Dados.
    ''' Considera a descrição, as contas de débito e crédito
    ''' </summary>
    ''' <returns>Falso em caso de erro.</returns>
    Public Function funObterLcp() As Boolean

        Dim locMensagem As String
        Dim locLcpDto As New LanContabilPadronizadoDTO
        Dim locSucesso As Boolean

        locMensagem = ""

        'Limpar as contas exibidas
        ContaDebito = Nothing
        ContaCredito = Nothing

        'Limpar os códigos de contas exibidas 
        CodigoContaDebito = ""
        CodigoContaCredito = ""

        'Limpar as descrições de contas exibidas
        DescricaoContaDebito = ""
        DescricaoContaCredito = ""

        ' The last Boolean tells the controller whether the posting type equals 1. The call fills
        ' locLcpDto.
        locSucesso = glfController.ObterLCP(Val(CodigoUnidadeGestora), Val(CodigoLcp),
                                            DataMovimento, OpcaoTipoLancamentoSelecionada = 1, locLcpDto, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) = False Then
            Exit Function
        End If

        DescricaoLcp = locLcpDto.dsLancamento

        ContaDebitoLcp = locLcpDto.TipoContabilizacaoDebito.ContaContabil
        ContaCreditoLcp = locLcpDto.TipoContabilizacaoCredito.ContaContabil

        ' The controller reports whether each LCP account is synthetic. A synthetic side keeps its
        ' code field open, and the LCP account is not adopted. An analytic side is taken straight
        ' from the LCP, and its code field is locked.
        ContaDebitoSintetica = glfController.ContaContabilDebitoEhSintetica
        ContaCreditoSintetica = glfController.ContaContabilCreditoEhSintetica

        CampoCodigoContaDebitoHabilitado = ContaDebitoSintetica
        CampoCodigoContaCreditoHabilitado = ContaCreditoSintetica

        If Not ContaDebitoSintetica Then
            'Verificar se a conta corrente, caso o tipo de lancamento seja por conta corrente
            If (OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente) Then
                ' For conta-corrente postings the LCP account goes through the group check against
                ' the four cash and bank groups. When the helper returns True, the method exits
                ' with False, that side stays empty, and the credit side is not processed either.
                If fugMensagemContaNaoPertenceGrupo(VB6Methods.Array6(enuCodigoGruposAssuntoPlano.GR_CAIXA_MOVIMENTACAO,
                      enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSFERENCIA,
                      enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSPOSICAO,
                      enuCodigoGruposAssuntoPlano.GR_BANCOS), DataMovimento, Val(CodigoUnidadeGestora), ContaDebitoLcp.cdConta, True, "A") Then Exit Function
            End If

            ' The LCP DTO itself becomes the working account. Its fields, source and application
            ' code are then copied into the screen properties.
            ContaDebito = ContaDebitoLcp
            Call subConverterContaContabilParaViewModel(enuTipoConta.enuTipoContaDebito, ContaDebito)
            Call subConverterFonteRecursoParaViewModel(enuTipoConta.enuTipoContaDebito, ContaDebito.FonteRecurso)
            Call subConverterCodigoAplicacaoParaViewModel(enuTipoConta.enuTipoContaDebito, ContaDebito.CodigoAplicacao)
        End If

        If Not ContaCreditoSintetica Then
            'Verificar se a conta corrente, caso o tipo de lancamento seja por conta corrente
            If (OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente) Then
                If fugMensagemContaNaoPertenceGrupo(VB6Methods.Array6(enuCodigoGruposAssuntoPlano.GR_CAIXA_MOVIMENTACAO,
                      enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSFERENCIA,
                      enuCodigoGruposAssuntoPlano.GR_CAIXA_TRANSPOSICAO,
                      enuCodigoGruposAssuntoPlano.GR_BANCOS), DataMovimento, Val(CodigoUnidadeGestora), ContaCreditoLcp.cdConta, True, "A") Then Exit Function
            End If

            ContaCredito = ContaCreditoLcp
            Call subConverterContaContabilParaViewModel(enuTipoConta.enuTipoContaCredito, ContaCredito)
            Call subConverterFonteRecursoParaViewModel(enuTipoConta.enuTipoContaCredito, ContaCredito.FonteRecurso)
            Call subConverterCodigoAplicacaoParaViewModel(enuTipoConta.enuTipoContaCredito, ContaCredito.CodigoAplicacao)
        End If

        funObterLcp = True

        On Error Resume Next

        locLcpDto = Nothing

    End Function

    ''' <summary>
    ''' Obtem as confgiurações da conta contábil no Banco de Dados para validar o lançamento.
    ''' </summary>
    ''' <param name="parCodigoConta">Codigo da conta contábil a ser consultada.</param>
    ''' <returns>Falso quando a conta não for encontrada ou for sintética.</returns>
    Public Function funObterDetalhesContaContabilDebito(ByVal parCodigoConta As String) As Boolean

        Dim locMensagem As String = ""
        Dim locConta As ContaContabilDTO
        Dim locCodigoConta As Integer
        Dim locSucesso As Boolean

        If parCodigoConta = "" Then Exit Function

        ' Val reads the leading number of the text, so "3110" gives 3110 and text without a
        ' leading number gives 0.
        locCodigoConta = Val(parCodigoConta)

        Dim locCodigoContaCredito As Short = -1
        If ContaCredito IsNot Nothing Then locCodigoContaCredito = ContaCredito.idSistemaConta

        locSucesso = glfController.ObterContaContabilDebito(Val(CodigoUnidadeGestora), DataMovimento, locCodigoConta, locCodigoContaCredito _
                                                            , OpcaoTipoLancamentoSelecionada = 1, locConta, locMensagem)

        ' On a reported message the code is emptied, which through its setter also drops the debit
        ' DTO.
        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then
            CodigoContaDebito = ""
        Else
            ' ContaDebito is set before the code so that subConverterContaContabilParaViewModel
            ' sees ExisteContaDebito as True. In the reverse order the copy of description,
            ' indicators and balances would be skipped.
            ContaDebito = locConta
            CodigoContaDebito = ContaDebito.cdConta

            Call subConverterContaContabilParaViewModel(enuTipoConta.enuTipoContaDebito, locConta)

            If Not glfMantemValoresDigitados Then
                Call subConverterFonteRecursoParaViewModel(enuTipoConta.enuTipoContaDebito, locConta.FonteRecurso)
                Call subConverterCodigoAplicacaoParaViewModel(enuTipoConta.enuTipoContaDebito, locConta.CodigoAplicacao)
            End If

            ' In conta-corrente postings the current balance for account, source and application
            ' is required. If it cannot be read, the code is emptied, which also drops the
            ' account.
            If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente Then
                ' The two balance properties are passed ByRef. Because they are properties, VB
                ' copies the results back through their private setters after the call, which
                ' raises their presentation events.
                If Not funCalcularSaldoCorrenteConta(Val(CodigoUnidadeGestora), CodigoContaDebito, CodigoFonteRecursoDebito, CodigoAplicacaoDebito, _
                                                     DataMovimento, ValorSaldoCorrenteDebito, NaturezaSaldoCorrenteDebito) Then
                    CodigoContaDebito = ""
                    Exit Function
                End If
            End If

            funObterDetalhesContaContabilDebito = True

        End If

        On Error Resume Next

        locConta = Nothing

    End Function

    ''' <summary>
    ''' Obtem as confgiurações da conta contábil no Banco de Dados para validar o lançamento.
    ''' </summary>
    ''' <param name="parCodigoConta">Codigo da conta contábil a ser consultada.</param>
    ''' <returns>Falso quando a conta não for encontrada ou for sintética.</returns>
    Public Function funObterDetalhesContaContabilCredito(ByVal parCodigoConta As String)

        Dim locMensagem As String = ""
        Dim locConta As ContaContabilDTO
        Dim locCodigoConta As Integer
        Dim locSucesso As Boolean

        If parCodigoConta = "" Then Exit Function

        locCodigoConta = Val(parCodigoConta)

        Dim locCodigoContaDebito As Short = -1
        If ContaDebito IsNot Nothing Then locCodigoContaDebito = ContaDebito.idSistemaConta

        locSucesso = glfController.ObterContaContabilCredito(Val(CodigoUnidadeGestora), DataMovimento, locCodigoConta, locCodigoContaDebito _
                                                            , OpcaoTipoLancamentoSelecionada = 1, locConta, locMensagem)

        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then
            CodigoContaCredito = ""
        Else
            ContaCredito = locConta
            CodigoContaCredito = ContaCredito.cdConta

            Call subConverterContaContabilParaViewModel(enuTipoConta.enuTipoContaCredito, locConta)

            ' On the credit side, source and application are copied only outside conta-corrente
            ' postings and only when values are not being kept.
            If Not (OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente) AndAlso Not glfMantemValoresDigitados Then
                Call subConverterFonteRecursoParaViewModel(enuTipoConta.enuTipoContaCredito, locConta.FonteRecurso)
                Call subConverterCodigoAplicacaoParaViewModel(enuTipoConta.enuTipoContaCredito, locConta.CodigoAplicacao)
            End If

            If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente Then
                If Not funCalcularSaldoCorrenteConta(Val(CodigoUnidadeGestora), CodigoContaCredito, CodigoFonteRecursoCredito, CodigoAplicacaoCredito, _
                                                     DataMovimento, ValorSaldoCorrenteCredito, NaturezaSaldoCorrenteCredito) Then
                    CodigoContaCredito = ""
                    Exit Function
                End If
            End If

            funObterDetalhesContaContabilCredito = True

        End If

        On Error Resume Next

        locConta = Nothing

    End Function

    '**** Fonte de Recurso ****

    ''' <summary>
    ''' Carrega os dados da fonte de recurso.
    ''' </summary>
    ''' <param name="parCodigoFonteRecurso">Codigo da fonte de recurso.</param>
    ''' <param name="parFonteRecurso">Fonte de recurso retornada.</param>
    ''' <returns>Verdadeiro/Falso.</returns>
    Public Function funObterFonteRecurso(ByVal parCodigoFonteRecurso As Short, ByRef parFonteRecurso As FonteRecursoDTO) As Boolean

        Dim locMensagem As String = ""
        Dim locFonteRecurso As FonteRecursoDTO
        Dim locSucesso As Boolean

        locSucesso = glfController.ObterFonteRecurso(parCodigoFonteRecurso, locFonteRecurso, locMensagem)

        If Not funTratarRetornoExecucao(locSucesso, locMensagem) Then Exit Function

        parFonteRecurso = locFonteRecurso

        funObterFonteRecurso = True

    End Function

    ''' <summary>
    ''' Carrega o dados da fonte de recurso.
    ''' </summary>
    ''' <param name="parCodigoFonteRecurso">Codigo da fonte de recurso.</param>
    ''' <param name="parDescricaoFonteRecurso">Variável que carregará a descrição da fonte de recurso.</param>
    ''' <returns>Variável com a descrição carregada.</returns>
    Public Function funObterDescricaoFonteRecurso(ByVal parCodigoFonteRecurso As Short, ByRef parDescricaoFonteRecurso As String) As Boolean

        Dim locFonteRecurso As FonteRecursoDTO

        If Not funObterFonteRecurso(parCodigoFonteRecurso, locFonteRecurso) Then Exit Function
        ' Both a reported message and an empty DTO return False and leave the output description
        ' unchanged.
        If locFonteRecurso Is Nothing Then Exit Function

        parDescricaoFonteRecurso = locFonteRecurso.dsFonte

        funObterDescricaoFonteRecurso = True

    End Function

    '**** Data ****

    ''' <summary>
    ''' Valida a data de movimento.
    ''' </summary>
    ''' <returns>Verdadeiro/Falso.</returns>
    Public Function funValidarDataMovimento(ByVal parDataMovimento As String,
                                            Optional parFuncionalidade As enumEngrenagem = enumEngrenagem.Nenhum)

        Dim locMensagem As String = ""
        Dim locSucesso As Boolean

        ' Declared without a return type, so the result is an Object. It is True only when the
        ' text is a date and the controller returns no message; otherwise it is Nothing.
        If Not VB6Methods.IsDate6(parDataMovimento) Then
            Return Nothing
        End If

        locSucesso = glfController.ValidarDataMovimento(Val(CodigoUnidadeGestora), CDate(parDataMovimento), locMensagem, parFuncionalidade)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' Verifica se está sendo feita a implantação de saldos do exercício contábil.
    ''' </summary>
    ''' <returns>Verdadeiro/Falso</returns>
    Public Function funValidarImplantacaoSaldos() As Boolean

        Dim locSucesso As Boolean

        ' The controller answers through the ByRef flag, and that answer is returned unchanged.
        glfController.HabilitarImplamentacaoSaldo(DataMovimento, locSucesso)

        funValidarImplantacaoSaldos = locSucesso

    End Function

    '**** Históricos ****

    ''' <summary>
    ''' Busca o código padrão do histórico para o tipo de lançamento escolhido.
    ''' </summary>
    Public Sub subConsultarHistoricoPadrao()

        Dim locCodigoHistorico As Short

        ' Only a successful search replaces the code. Setting it runs the history-description
        ' chain in the CodigoHistorico setter.
        If fugConsultaHistoricoPadrao(locCodigoHistorico) Then
            CodigoHistorico = locCodigoHistorico
            'Simula o comportamento do VB6, onde o TAB era pressionado ao sair da tela de busca.
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Valida se para uma determinada conta o indicador de superávit foi escolhido.
    ''' </summary>
    ''' <param name="parTipoContaContabil">Conta a ser validada.</param>
    ''' <returns>Falso quando o indicador de superavit não for selecionado.</returns>
    Public Function funValidarIndicadorSuperavit(ByVal parTipoContaContabil As enuTipoConta) As Boolean

        Dim locMensagem As String = ""

        Select Case parTipoContaContabil

            Case enuTipoConta.enuTipoContaDebito

                ' Each side ends with at most one message: the later conta-corrente rule
                ' overwrites the missing-indicator message. Example: a debit account with the
                ' permanent flag set in a conta-corrente posting reports only the
                ' must-be-financial message.
                If Not IndicadorSuperavitDebitoSelecionado AndAlso ExisteContaDebito Then
                    locMensagem = "O Indicador de Superávit Financeiro da conta contábil débito não foi informado."
                End If

                'TORRAVO-C-2262 - Em lançamento por conta corrente, deve obrigar que o indicador de superávit para a conta de débito seja financeiro.
                If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente AndAlso ExisteContaDebito _
                    AndAlso IndicadorSuperavitPermanenteDebito Then
                    locMensagem = "O Indicador de Superávit deverá ser Financeiro para este tipo de lançamento para a conta débito."
                End If

            Case enuTipoConta.enuTipoContaCredito

                ' The missing-indicator check on credit is skipped while the debit account is
                ' synthetic, because the condition reads ContaDebitoSintetica.
                If Not IndicadorSuperavitCreditoSelecionado AndAlso ExisteContaCredito AndAlso Not ContaDebitoSintetica Then
                    locMensagem = "O Indicador de Superávit Financeiro da conta contábil credito não foi informado."
                End If

                'TORRAVO-C-2262 - Em lançamento por conta corrente, deve obrigar que o indicador de superávit para a conta de crédito seja financeiro.
                If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente AndAlso ExisteContaCredito _
                    AndAlso IndicadorSuperavitPermanenteCredito Then
                    locMensagem = "O Indicador de Superávit deverá ser Financeiro para este tipo de lançamento para a conta crédito."
                End If

        End Select

        If locMensagem <> "" Then
            supSMsgBox(locMensagem, MsgCriticadora)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Valida a data do documento.
    ''' </summary>
    ''' <returns>Verdadeiro/Falso.</returns>
    Public Function funValidarDataDocumento(ByVal parDataDocumento As String) As Boolean
        If Not parDataDocumento = "" Then
            ' DateDiff counts days from the movement date to the document date, and a positive
            ' result means the document is later. Example: a document two days after the movement
            ' gives 2 and is rejected; the same day gives 0 and passes. Empty text skips the
            ' check.
            If VB6VariantMethods.DateDiff6("d", Me.DataMovimento, parDataDocumento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                supSMsgBox("Data do Documento maior que Data de Movimento.", MsgCriticadora)
                Return False
            End If
        End If

        Return True
    End Function

    Public Function funValidarCodigoHistorico(ByVal parCodigoHistorico As String) As Boolean
        If Not parCodigoHistorico = "" Then
            ' Val of the text is compared: "401" is rejected and "400" passes. Text without a
            ' leading number reads as 0 and passes.
            If Val(parCodigoHistorico) > 400 Then
                supSMsgBox("Códigos acima de 400 são reservados para o sistema!", MsgCriticadora)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Carrega a descrição do histórico para o código informado.
    ''' </summary>
    ''' <param name="parCodigoHistorico">Código do histórico a ser pesquisado.</param>
    ''' <returns>Verdadeiro/Falso.</returns>
    Public Function funCarregarDescricaoHistorico(ByVal parCodigoHistorico As String) As Boolean

        Dim locMensagem As String = ""

        ' An empty code is valid without any lookup. Otherwise the description is stored first, so
        ' the complement copy runs, and success means it is not empty.
        If parCodigoHistorico = "" Then
            funCarregarDescricaoHistorico = True
        Else
            locMensagem = funBuscaHistoricoPadrao(parCodigoHistorico, True)

            DescricaoHistorico = locMensagem

            funCarregarDescricaoHistorico = (DescricaoHistorico <> "")
        End If

    End Function

    '**** Lançamentos ****

    ''' <summary>
    ''' Executa o lançamento.
    ''' </summary>
    ''' <param name="parEstorno">Indica que se trata de um estorno.</param>
    ''' <returns>Verdadeiro/Falso.</returns>
    Public Function funLancar(Optional ByVal parEstorno As Boolean = False) As Boolean

        Dim locMensagem As String = ""
        Dim locDetalhes As String = ""
        Dim locLancamento As LancamentoContabilDTO
        Dim locSucesso As Boolean
        Dim locNotas As IColecao
        Dim locLancamentos As String()

        ' The busy flag changes the tab title. Every exit path resets it; the successful one does
        ' so through subLimpar, which sets it to False first.
        GravandoLancamento = True

        If Not funValidarInformacoesLancamento() Then
            locLancamento = Nothing
            GravandoLancamento = False
            Return False
        Else
            locLancamento = New LancamentoContabilDTO
            Call subPreencherObjetoLancamento(locLancamento, parEstorno)
        End If

        ' The controller returns the generated numbers in locMensagem and any problem in
        ' locDetalhes. Only locDetalhes decides success here.
        locSucesso = glfController.Lancar(locLancamento, locMensagem, locDetalhes)

        If funTratarRetornoExecucao(locSucesso, locDetalhes) = False Then
            GravandoLancamento = False
            Return False
        End If

        ' The reply is split on ";", and the first two parts are read as the debit and credit
        ' posting numbers. Example: "1501;1502" gives NumeroLancamentoGerado 1501 and a message
        ' naming 1501 and 1502.
        locLancamentos = VB6Methods.Split6(locMensagem, ";", -1, CompareMethod.Binary)

        NumeroLancamentoGerado = locLancamentos(0)

        If ExibeMensagemFinal Then
            supSMsgBox("Lançamento realizado com sucesso." & vbCrLf & vbCrLf & "Número do lançamento de Débito: " & Val(locLancamentos(0)) & vbCrLf & "Número do lançamento de Crédito: " & Val(locLancamentos(1)), vbInformation)
        End If

        ' The direct note is printed for the debit number only, and only when the setting is on
        ' and the user answers yes. The collection starts as Nothing and the helper creates it.
        If funVerificarSeImprimeNotaLancamentoDireto() Then
            Call subAdicionarNotaLancamentoEmListaDeImpressao(locNotas, Val(locLancamentos(0)))
            Call funImprimirNotasLancamento(locNotas)
        End If

        ' The screen is cleared after a success. The movements grid is then flagged, so the next
        ' visit to that tab reloads it with the new posting.
        subLimpar()

        CarregarMovimentacoes = True

        Return True

    End Function

    '**** Estorno ****

    Public Sub subEstornar()

        Dim locLancamentos As IColecao = New Colecao

        ' The flag stays set while the reversal dialog is open. The dialog receives one
        ' EstornoContabilDTO per row, and the grid is reloaded only when it returns True. The flag
        ' is reset on every path.
        ProcessandoEstorno = True

        If funObterLancamentosSelecionadosParaEstorno(locLancamentos, NrRegistroMovimentacoesSelecionado) Then
            If frmDetalhesEstorno.MostraTela("Detalhamento do Estorno", "Detalhes", locLancamentos) Then
                Call funCarregarGridMovimentacoes()
            End If
        End If

        On Error Resume Next

        locLancamentos = Nothing

        ProcessandoEstorno = False

    End Sub

    Public Sub subImprimirLancamentosSelecionados()

        Dim locLancamentosSelecionados As clsContainer
        Dim locLancamentosParaImpressao As IColecao

        ' Returns early when the highlighted-row query finds nothing. Otherwise each row's
        ' inLancDebito becomes one note in the print collection.
        If Not funObterLancamentosSelecionadosParaImpressao(locLancamentosSelecionados) Then Exit Sub

        Call subPrepararLancamentosParaImpressao(locLancamentosSelecionados, locLancamentosParaImpressao)
        Call funImprimirNotasLancamento(locLancamentosParaImpressao)

        On Error Resume Next

        locLancamentosSelecionados = Nothing
        locLancamentosParaImpressao = Nothing

    End Sub

    Public Sub subSelecionarTodasMovimentacoes(Optional ByVal parLimparSelecao As Boolean = False)

        Dim locTempConta As New clsContainer

        ' Toggles unless a clear is requested. Example: with the flag False and no clear it
        ' becomes True, and calling again makes it False. Passing True always yields False.
        glfTodasMovimentacoesSelecionadas = Not glfTodasMovimentacoesSelecionadas And Not parLimparSelecao

        ' Rows are rewritten in a copy that then replaces Movimentacoes. The setter raises the
        ' grid events, and the view rebinds to the new checkbox values.
        locTempConta.LoadFromContainer(Movimentacoes, "", False)
        locTempConta.MoveFirst()

        Do While Not locTempConta.EOF
            locTempConta.FieldByName("selecionado").AsBoolean = glfTodasMovimentacoesSelecionadas
            locTempConta.MoveNext()
        Loop

        Movimentacoes = locTempConta

        ' Any checked row empties the typed filter value. EstornoHabilitado and
        ' ImpressaoHabilitada are then re-announced because they depend on the selection.
        Call subAlterarComportamentoFiltros()

        Call subChamarEvento("EstornoHabilitado")
        Call subChamarEvento("ImpressaoHabilitada")

        On Error Resume Next

        locTempConta = Nothing

    End Sub

    Public Sub subSelecionarMovimentacao(ByVal parLinha As Short)

        Movimentacoes.Index = parLinha

        ' The checkbox holds Boolean values, and True reads as -1. The toggle writes -1 for
        ' unchecked rows and 0 for checked ones.
        Movimentacoes.FieldByName("selecionado").AsInteger = If(Movimentacoes.FieldByName("selecionado").Value = -1, 0, -1)

        Call subAlterarComportamentoFiltros()

        Call subChamarEvento("EstornoHabilitado")
        Call subChamarEvento("ImpressaoHabilitada")

    End Sub

    Public Function funObterDescricaoToolTipFonteRecurso(parLinha As Short, parColuna As Short) As String
        Dim locMensagem As String = ""

        Movimentacoes.Index = parLinha

        ' Only grid columns 6 and 10 have a tooltip, read from the debit and credit source codes.
        ' Any other column, or a failed lookup, returns an empty string or Nothing.
        If parColuna = 6 Then
            If Not funObterDescricaoFonteRecurso(Val(Movimentacoes.FieldByName("cdFonteRecursoDebito").Value), locMensagem) Then Exit Function
        ElseIf parColuna = 10 Then
            If Not funObterDescricaoFonteRecurso(Val(Movimentacoes.FieldByName("cdFonteRecursoCredito").Value), locMensagem) Then Exit Function
        End If

        Return locMensagem

    End Function

    Public Function ExisteAlgumaMovimentacaoSelecionada() As Boolean
        ' Declared Boolean, so returning Nothing yields False when no grid is loaded.
        If Movimentacoes Is Nothing Then Return Nothing
        Return Movimentacoes.Locate("selecionado", True)
    End Function

    Private Function funVerificarSeExiteAlgumEstornoSelecionado() As Boolean
        Dim locLancamentos As New clsContainer

        If Movimentacoes Is Nothing Then Return False
        ' Copies only reversal rows (estorno = 1) and then looks for a checked one among them.
        locLancamentos.LoadFromContainer(Movimentacoes, "estorno = 1", False)
        funVerificarSeExiteAlgumEstornoSelecionado = locLancamentos.Locate("selecionado", True)

        locLancamentos = Nothing
    End Function

#End Region

#Region "Métodos Locais"
    '*****************************************************************************************

    '**** Filtro Principal ****

    ''' <summary>
    ''' Concentra o preenchimento do objeto DTO para economizar código.
    ''' </summary>
    ''' <param name="parFiltro">Objeto a ser preenchido.</param>
    Private Sub subPrencherFiltroConsulta(ByRef parFiltro As ConsultaMovimentoDTO, parObterValorFiltroDeMovimentacoes As Boolean)
        parFiltro = New ConsultaMovimentoDTO

        parFiltro.cdUnidadeGestora = Val(CodigoUnidadeGestora)
        If VB6Methods.IsDate6(FiltroDataInicial) Then parFiltro.dtInicial = CDate(FiltroDataInicial)
        If VB6Methods.IsDate6(FiltroDataFinal) Then parFiltro.dtFinal = CDate(FiltroDataFinal)

        If OpcaoFiltroSelecionada = enuTipoFiltro.enuTipoFiltroPorLancamento Then parFiltro.tipoFiltro = enuTipoFiltro.enuTipoFiltroPorLancamento
        If OpcaoFiltroSelecionada = enuTipoFiltro.enuTipoFiltroPorContaContabil Then parFiltro.tipoFiltro = enuTipoFiltro.enuTipoFiltroPorContaContabil

        If NrRegistrosSelecionados <> "Todos" Then parFiltro.limiteRegistro = Val(NrRegistrosSelecionados)

        ' With the flag set and a highlighted row, the filter value is that row's
        ' nrSequenciaSistema. Without the flag, a numeric Filtro above 0 is used. Example: Filtro
        ' "123" sends 123, and Filtro "" sends nothing.
        If parObterValorFiltroDeMovimentacoes And NrRegistroMovimentacoesSelecionado > 0 Then
            Movimentacoes.Index = NrRegistroMovimentacoesSelecionado
            parFiltro.valorFiltro = CInt(Movimentacoes.FieldByName("nrSequenciaSistema").Value)
        ElseIf Not parObterValorFiltroDeMovimentacoes And Val(Filtro) > 0 Then
            parFiltro.valorFiltro = Val(Filtro)
        End If
    End Sub

    ''' <summary>
    ''' Centraliza a consutla de Movimentações.
    ''' </summary>
    ''' <param name="parLancamentos">Resultado da consulta.</param>
    ''' <param name="parFiltro">Filtro a ser considerado.</param>
    ''' <returns>Falso em caso de erro.</returns>
    Private Function funObterLancamentos(ByRef parLancamentos As clsContainer,
                                         parFiltro As ConsultaMovimentoDTO,
                                         Optional ByVal parMensagemQuandoSemResultados As String = "") As Boolean

        Dim locMensagem As String
        Dim locSucesso As Boolean

        locMensagem = ""

        locSucesso = glfController.ConsultarMovimento(parFiltro, parLancamentos, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            ' Success with zero rows counts as failure only when a message was supplied, and that
            ' message is shown. Without a message an empty result returns True.
            If parLancamentos.Count = 0 And parMensagemQuandoSemResultados <> "" Then
                supSMsgBox(parMensagemQuandoSemResultados, MsgCriticadora)
            Else
                Return True
            End If
        End If

    End Function

    '**** Lançamentos ****

    Private Sub subPreencherObjetoLancamento(ByVal parLancamento As LancamentoContabilDTO, ByVal parEstorno As Boolean)

        parLancamento.idLancamento = Val(CodigoLcp)
        parLancamento.cdContaContabilCredito = Val(CodigoContaCredito)
        parLancamento.cdContaContabilDebito = Val(CodigoContaDebito)
        parLancamento.cdHistorico = Val(CodigoHistorico)
        parLancamento.cdUnidadeGestora = Val(CodigoUnidadeGestora)
        parLancamento.dsComplementoHistorico = DescricaoComplHistorico
        parLancamento.dtDocumento = DataDocumento
        parLancamento.cdFonteRecurso2 = Val(CodigoFonteRecursoCredito)
        parLancamento.cdFonteRecurso = Val(CodigoFonteRecursoDebito)
        If ExisteCdAplicacaoDebito Then parLancamento.cdAplicacao = Val(CodigoAplicacaoDebito)
        If ExisteCdAplicacaoCredito Then parLancamento.cdAplicacao2 = Val(CodigoAplicacaoCredito)
        parLancamento.dtMovimento = VB6Methods.CDate6(DataMovimento)

        ' Debit indicator code: "2" for permanent, "3" for financial, "1" when neither flag is
        ' set. If both were set, the later assignment makes it "3". The credit side below follows
        ' the same rule.
        If IndicadorSuperavitPermanenteDebito Or IndicadorSuperavitFinanceiroDebito Then
            If (IndicadorSuperavitPermanenteDebito) Then parLancamento.indSuperavitDebito = "2"
            If (IndicadorSuperavitFinanceiroDebito) Then parLancamento.indSuperavitDebito = "3"
        Else
            parLancamento.indSuperavitDebito = "1"
        End If

        If IndicadorSuperavitPermanenteCredito Or IndicadorSuperavitFinanceiroCredito Then
            If (IndicadorSuperavitPermanenteCredito) Then parLancamento.indSupervitCredito = "2"
            If (IndicadorSuperavitFinanceiroCredito) Then parLancamento.indSupervitCredito = "3"
        Else
            parLancamento.indSupervitCredito = "1"
        End If

        ' Balance-implantation postings are marked by the posting type alone.
        parLancamento.inImplantacaoSaldo = (OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancImplantacaoSaldos)

        If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente Then

            'Tratar os estornos de contas correntes 
            If parEstorno Then
                ' Conta-corrente postings carry a system history chosen by whether this is a
                ' reversal. That code also fills cdHistorico when no user history was given, since
                ' Val of empty text is 0.
                parLancamento.cdHistoricoSistema = enuHistoricoPadraoConta.enuHistoricoPadraoContaEstorno
            Else
                parLancamento.cdHistoricoSistema = enuHistoricoPadraoConta.enuHistoricoPadraoConta
            End If

            'Preencher o histórico caso o usuário tenha excluído o valor principal do histórico PAC0005.
            If parLancamento.cdHistorico = 0 Then parLancamento.cdHistorico = parLancamento.cdHistoricoSistema

        End If

        parLancamento.nrArtigoCaixa = ArtigoCaixa
        parLancamento.nrDocumento = Val(NumeroDocumento)
        ' CDbl converts the text with the current culture. funValidarInformacoesLancamento has
        ' already rejected empty or zero values for every type except balance implantation.
        parLancamento.vlLancamento = CDbl(ValorLancamento)

        If LancamentoContabilGP Then
            ' GP postings are sent with idSistema 4, all others with 1.
            parLancamento.idSistema = 4
        Else
            parLancamento.idSistema = 1
        End If

    End Sub

    Private Sub subAlterarComportamentoFiltros()
        'Torravo-P-13381: Regra de filtro de códigos + de uma conta, radio button
        If ExisteAlgumaMovimentacaoSelecionada() Then
            ' Checked rows and a typed filter value do not coexist: once any row is checked, the
            ' filter text is emptied.
            Filtro = ""
        End If

    End Sub

    ''' <summary>
    ''' Carrega se utiliza Artigo de Caixa e qual o códido para o próximo documento.
    ''' </summary>
    Private Sub subCarregarArtigoCaixa()

        Dim locUsaArtigoCaixa As Boolean
        Dim locArtigoCaixa As Integer
        Dim locMensagem As String = ""

        ' A failure reading the setting shows the message and leaves UsaArtigoCaixa and
        ' ArtigoCaixa as they were. The starting number is requested only when the setting is on.
        If Not glfController.UsaArtigoCaixa(locMensagem, locUsaArtigoCaixa) Then
            Call subTrataMensagem(locMensagem, MsgCritica)
            Exit Sub
        Else
            UsaArtigoCaixa = locUsaArtigoCaixa
        End If

        If UsaArtigoCaixa Then
            If Not glfController.ObtemNumeroInicialArtigoCaixa(locMensagem, locArtigoCaixa) Then
                Call subTrataMensagem(locMensagem, MsgCritica)
            Else
                ArtigoCaixa = locArtigoCaixa
            End If
        End If

    End Sub


    ''' <summary>
    ''' Chamada das propriedades alteradas para atualizar a exibição.
    ''' </summary>
    ''' <param name="parNomePropriedade">Nome da propriedade que foi alterada.</param>
    Private Sub subChamarEvento(ByVal parNomePropriedade As String)
        ' Every setter goes through this one call, so it is the single point where change notices
        ' leave the class.
        RaiseEvent EstadoAlterado(parNomePropriedade)
    End Sub

    Private Function funObterLancamentosSelecionadosParaEstorno(ByRef parLancamentos As IColecao, Optional ByVal parLinha As Integer = 0) As Boolean

        Dim locRegistroSelecionado As New clsContainer
        Dim locLancamentosParaEstorno As IColecao = New Colecao

        ' A highlighted row is used only when no checkbox is set. That row is validated with
        ' messages and becomes one reversal; otherwise checked non-reversal rows with a balance
        ' are gathered.
        If parLinha > 0 And Not ExisteAlgumaMovimentacaoSelecionada() Then

            Movimentacoes.Index = parLinha

            If Not funValidarLancamentoSelecionadoParaEstorno(Movimentacoes) Then Exit Function

            Call subPrepararLancamentosParaEstornar(Movimentacoes, locLancamentosParaEstorno, parLinha)

        Else

            Call subObterLancamentosSelecionados(enuTipoAcao.enuTipoAcaoEstorno, locRegistroSelecionado)

            locRegistroSelecionado.MoveFirst()

            Do While Not locRegistroSelecionado.EOF

                ' Validation with messages runs only when the gathered container has at most one
                ' row. With several rows, each is converted without those checks.
                If locRegistroSelecionado.Count <= 1 Then
                    If Not funValidarLancamentoSelecionadoParaEstorno(locRegistroSelecionado) Then Exit Function
                End If

                Call subPrepararLancamentosParaEstornar(locRegistroSelecionado, locLancamentosParaEstorno)

                locRegistroSelecionado.MoveNext()
            Loop

        End If

        parLancamentos = locLancamentosParaEstorno

        funObterLancamentosSelecionadosParaEstorno = True

        On Error Resume Next

        locLancamentosParaEstorno = Nothing
        locRegistroSelecionado = Nothing

    End Function

    Private Sub subCalcularSaldoProjetadoDebito()
        Dim locValorLancamento As Double
        Dim locSaldoProjetado As Double
        Dim locNaturezaSaldoProjetado As enuNaturezaSaldo
        Dim locMensagem As String = ""
        Dim locSucesso As Boolean

        ' The controller receives the typed value (empty counts as 0), the formatted absolute
        ' balance, its nature number, and whether the debit and credit codes are equal. The
        ' outputs are stored only when it returns no message.
        locValorLancamento = funConverterParaDouble(ValorLancamento)

        locSucesso = glfController.CalcularSaldoProjetadoDebito(locValorLancamento,
                                                                Me.ValorSaldoDebito,
                                                                Val(NaturezaSaldoDebito),
                                                                locSaldoProjetado,
                                                                locNaturezaSaldoProjetado,
                                                                glfcdContaCredito = glfcdContaDebito,
                                                                locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            ValorSaldoProjetadoDebito = locSaldoProjetado
            NaturezaSaldoProjDebito = locNaturezaSaldoProjetado
        End If
    End Sub

    Private Sub subCalcularSaldoProjetadoCredito()
        Dim locValor As Double
        Dim locSaldoProjetado As Double
        Dim locNaturezaSaldoProjetado As enuNaturezaSaldo
        Dim locMensagem As String = ""
        Dim locSucesso As Boolean

        locValor = funConverterParaDouble(ValorLancamento)

        ' Mirror of the debit projection, sending the credit balance and nature and writing the
        ' credit projection properties.
        locSucesso = glfController.CalcularSaldoProjetadoCredito(locValor,
                                                                 Me.ValorSaldoCredito,
                                                                 Val(NaturezaSaldoCredito),
                                                                 locSaldoProjetado,
                                                                 locNaturezaSaldoProjetado,
                                                                 glfcdContaCredito = glfcdContaDebito,
                                                                 locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            ValorSaldoProjetadoCredito = locSaldoProjetado
            NaturezaSaldoProjCredito = locNaturezaSaldoProjetado
        End If

    End Sub

    Private Function funObterUsuario(ByVal parCodigoUsuario As String) As String
        Dim locUsuarioDTO As UsuarioDTO
        Dim locMensagem As String = ""
        Dim locSucesso As Boolean

        locSucesso = glfController.ObterUsuario(Val(parCodigoUsuario), locUsuarioDTO, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            If locUsuarioDTO Is Nothing Then Exit Function
            ' With a system name the display is "system / user"; otherwise it is just the user
            ' name. A reported message or a missing DTO returns Nothing.
            If locUsuarioDTO.nmSistema = "" Then
                funObterUsuario = locUsuarioDTO.nmUsuario
            Else
                funObterUsuario = locUsuarioDTO.nmSistema + " / " + locUsuarioDTO.nmUsuario
            End If
        End If

        locUsuarioDTO = Nothing

    End Function

    Private Function funValidarLancamentoSelecionadoParaEstorno(ByVal parRegistroSelecionado As clsContainer)

        ' There are three rejections, each with its own message and a Nothing result: no row, a
        ' row that is itself a reversal, and a row whose balance is already 0. Only a row passing
        ' all three returns True.
        If parRegistroSelecionado.Count = 0 Then
            supSMsgBox("O lançamento informado não foi localizado para estorno", MsgCriticadora)
            Exit Function
        End If

        If parRegistroSelecionado.FieldByName("estorno").AsInteger = 1 Then
            supSMsgBox("Lançamento de estorno não pode ser estornado.", MsgCriticadora)
            Exit Function
        End If

        If parRegistroSelecionado.FieldByName("vlSaldo").Value = 0 Then
            supSMsgBox("Já foi realizado um estorno para o lançamento selecionado.", MsgCriticadora)
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Verifica se o registro selecionado está com status OK, para permitir o estorno.
    ''' </summary>
    ''' <returns>Verdadeiro/Falso</returns>
    Private Function funVerificarSeRegistroSelecionadoPodeSerEstornado() As Boolean
        If Movimentacoes Is Nothing Then Exit Function
        ' Moves the grid to the highlighted row. The result is True only for a non-reversal row
        ' with a positive balance: estorno 0 with vlSaldo 10 gives True, and vlSaldo 0 gives
        ' False.
        Movimentacoes.Index = NrRegistroMovimentacoesSelecionado
        funVerificarSeRegistroSelecionadoPodeSerEstornado = (Movimentacoes.FieldByName("estorno").Value = 0 And
                                                             Movimentacoes.FieldByName("vlSaldo").Value > 0)
    End Function

    Private Function funVerificarSeTodosLancamentosSelecionadosPossuemSaldo() As Boolean
        Dim locRegistrosSelecionados As New clsContainer
        Dim locRegistrosSelecionadosSemSaldo As Short

        If Movimentacoes Is Nothing Then Exit Function
        ' Only zero-balance rows are copied, and the checked rows among them are counted. The
        ' result is True when that count is 0.
        locRegistrosSelecionados.LoadFromContainer(Movimentacoes, "vlSaldo = 0", False)
        locRegistrosSelecionados.MoveFirst()

        Do While Not locRegistrosSelecionados.EOF
            If locRegistrosSelecionados.FieldByName("selecionado").Value = True And locRegistrosSelecionados.FieldByName("vlSaldo").Value = 0 Then _
                locRegistrosSelecionadosSemSaldo += 1
            locRegistrosSelecionados.MoveNext()
        Loop

        funVerificarSeTodosLancamentosSelecionadosPossuemSaldo = locRegistrosSelecionadosSemSaldo = 0

        On Error Resume Next
        locRegistrosSelecionados = Nothing
    End Function

    Private Function funValidarInformacoesLancamento() As Boolean

        ' A posting needs either a history code or a complement longer than five characters after
        ' trimming. Example: no code and "Ajuste" (six characters) passes; " abc " trims to three
        ' and is rejected.
        If CodigoHistorico = "" AndAlso VB6Methods.Len6(Trim(DescricaoComplHistorico)) < 6 Then
            supSMsgBox("O lançamento precisa ser justificado através dos campos Histórico ou Complemento Histórico." &
                        vbCrLf & vbCrLf &
                        "Para o campo Complemento Histórico deve ser informado mais do que 5 caracteres.", MsgCriticadora)
            Return False
        End If

        If OpcaoTipoLancamentoSelecionada <> enuTipoLancamento.enuTipoLancImplantacaoSaldos Then
            ' Except for balance implantation, the value must be non-empty and nonzero. CDec reads
            ' it, so "0.00" is rejected as zero.
            If ValorLancamento.Trim = "" OrElse CDec(ValorLancamento) = 0 Then
                supSMsgBox("O lançamento deve ter valor maior do que zero.", MsgCriticadora)
                Return False
            End If
        End If

        Return True
    End Function

    Private Function funValidarCodigoContaLcp(ByVal parCodigoConta As Integer, ByVal parTipoConta As enuTipoConta) As Boolean

        Select Case parTipoConta

            Case enuTipoConta.enuTipoContaDebito
                ' Returns False when the code equals the loaded LCP account code for that side.
                ' With no LCP account loaded, any code returns True.
                If ContaDebitoLcp IsNot Nothing AndAlso ContaDebitoLcp.cdConta = parCodigoConta Then Exit Function

            Case enuTipoConta.enuTipoContaCredito
                If ContaCreditoLcp IsNot Nothing AndAlso ContaCreditoLcp.cdConta = parCodigoConta Then Exit Function

        End Select

        Return True

    End Function

    Public Sub subValidarFormaContabilizacao()

        Dim locHabilitado As Boolean
        Dim locMensagem As String = ""

        ' The controller decides whether the accounting form is valid. Any returned message is
        ' shown, and the result is discarded.
        locHabilitado = glfController.ValidarFormaContabilizacao(locMensagem)

        Call funTratarRetornoExecucao(locHabilitado, locMensagem)

    End Sub

    Private Sub subObterLancamentosSelecionados(ByVal parAcao As enuTipoAcao, ByRef parLancamentosSelecionados As clsContainer)

        Dim locTempContainer As New clsContainer
        Dim locAuxiliar As New clsContainer

        Select Case parAcao

            Case enuTipoAcao.enuTipoAcaoEstorno
                ' Reversal takes non-reversal rows only; printing takes all rows. Both then keep
                ' only checked rows with a positive balance.
                locTempContainer.LoadFromContainer(Movimentacoes, "Estorno = 0", False)

            Case enuTipoAcao.enuTipoAcaoImpressaoNotas
                locTempContainer.LoadFromContainer(Movimentacoes, "", False)

        End Select

        Do While Not locTempContainer.EOF

            If locTempContainer.FieldByName("selecionado").Value And locTempContainer.FieldByName("vlSaldo").Value > 0 Then
                ' Locate on the output container skips a row whose nrSequenciaSistema was already
                ' copied, so a posting that appears twice in the grid is sent once.
                If Not locAuxiliar.Locate("nrSequenciaSistema", locTempContainer.FieldByName("nrSequenciaSistema").AsCurrency) Then
                    locAuxiliar.Insert()
                    locAuxiliar.LoadRecordFromContainer(locTempContainer)
                End If
            End If


            locTempContainer.MoveNext()
        Loop

        parLancamentosSelecionados = locAuxiliar

    End Sub

    Private Sub subPrepararLancamentosParaEstornar(ByVal parMovimentacoes As clsContainer, ByVal parLancamentosParaEstornar As IColecao, _
                                                   Optional ByVal parLinha As Integer = 0)
        Dim locEstorno As EstornoContabilDTO

        locEstorno = New EstornoContabilDTO

        ' A non-zero line moves the cursor first. Otherwise the container's current row is used,
        ' which is how the multi-row loop passes each row in turn.
        If parLinha <> 0 Then parMovimentacoes.Index = parLinha

        locEstorno.cdUnidadeGestora = CodigoUnidadeGestora
        locEstorno.dtMovimento = DataMovimento
        locEstorno.nrSequencia = parMovimentacoes.FieldByName("nrSequenciaSistema").Value
        ' The reversal amount is the row's remaining balance, so a partly reversed posting is
        ' reversed for what is left.
        locEstorno.vlEstorno = parMovimentacoes.FieldByName("vlSaldo").Value
        locEstorno.inImplantacaoSaldo = (parMovimentacoes.FieldByName("inImplantacaoSaldo").Value = 1)
        locEstorno.cdContaCredito = parMovimentacoes.FieldByName("cdContaCredito").Value
        locEstorno.cdContaDebito = parMovimentacoes.FieldByName("cdContaDebito").Value
        ' When either account passes EhContaCorrenteDDR, the source fields are stored swapped:
        ' cdFonteRecurso takes the credit source and cdFonteRecurso2 the debit source. Application
        ' codes are never swapped.
        If EhContaCorrenteDDR(parMovimentacoes.FieldByName("cdContaDebito").Value) Or EhContaCorrenteDDR(parMovimentacoes.FieldByName("cdContaCredito").Value) Then
            locEstorno.cdFonteRecurso = parMovimentacoes.FieldByName("cdFonteRecursoCredito").Value
            locEstorno.cdFonteRecurso2 = parMovimentacoes.FieldByName("cdFonteRecursoDebito").Value
        Else
            locEstorno.cdFonteRecurso = parMovimentacoes.FieldByName("cdFonteRecursoDebito").Value
            locEstorno.cdFonteRecurso2 = parMovimentacoes.FieldByName("cdFonteRecursoCredito").Value
        End If
        locEstorno.cdAplicacao = parMovimentacoes.FieldByName("cdAplicacaoDebito").Value
        locEstorno.cdAplicacao2 = parMovimentacoes.FieldByName("cdAplicacaoCredito").Value

        parLancamentosParaEstornar.Adiciona(locEstorno, Nothing)

        locEstorno = Nothing

    End Sub

    Private Sub subObterConfiguracaoAutenticacao()

        Dim locSucesso As Boolean
        Dim locUtilizaAutenticacao As Boolean
        Dim locMensagem As String = ""

        locSucesso = glfController.VerificarSeUtilizaAutenticadora(locUtilizaAutenticacao, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            UtilizaAutenticacao = locUtilizaAutenticacao
        End If

    End Sub

    Private Sub subObterConfiguracaoImpressaoNotaLancamento()

        Dim locSucesso As Boolean
        Dim locUtilizaNotaLancamento As Boolean
        Dim locMensagem As String = ""

        locSucesso = glfController.VerificarSeUtilizaNotaLancamento(locUtilizaNotaLancamento, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            ImpressaoNotaLancamentoHabilitada = locUtilizaNotaLancamento
        End If

    End Sub

    Private Sub subObterConfiguracaoImpressaoNotaLancamentoDireto()

        Dim locSucesso As Boolean
        Dim locUtilizaNotaLancamentoDireto As Boolean
        Dim locMensagem As String = ""

        locSucesso = glfController.VerificarSeUtilizaNotaLancamentoDireto(locUtilizaNotaLancamentoDireto, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            ImpressaoNotaLancamentoDiretoHabilitada = locUtilizaNotaLancamentoDireto
        End If

    End Sub

    Private Function funVerificarSeImprimeNotaLancamentoDireto() As Boolean
        ' Asks only when direct printing is configured; otherwise it returns False without a
        ' prompt.
        If Not glfImpressaoNotaLancamentoDiretoHabilitada Then Exit Function

        Return supFMsgBox("Deseja imprimir Nota(s) de lançamento?", MsgPergunta, 0) = vbYes
    End Function

    Private Function funObterLancamentosSelecionadosParaImpressao(ByRef parLancamentosSelecionados As clsContainer) As Boolean

        Dim locFiltro As ConsultaMovimentoDTO

        ' With a highlighted row and no checked rows, that row is re-queried by its
        ' nrSequenciaSistema through a filter built with the flag set. Otherwise the checked rows
        ' are taken from the grid.
        If NrRegistroMovimentacoesSelecionado > 0 And Not ExisteAlgumaMovimentacaoSelecionada() Then
            Call subPrencherFiltroConsulta(locFiltro, True)
            Call funObterLancamentos(parLancamentosSelecionados, locFiltro, "O lançamento informado não foi encontrado para impressão.")
            If parLancamentosSelecionados.Count = 0 Then Exit Function
        Else
            Call subObterLancamentosSelecionados(enuTipoAcao.enuTipoAcaoImpressaoNotas, parLancamentosSelecionados)
        End If

        funObterLancamentosSelecionadosParaImpressao = True

        On Error Resume Next

        locFiltro = Nothing

    End Function

    Private Sub subPrepararLancamentosParaImpressao(ByVal parLancamentosSelecionados As clsContainer,
                                                    ByRef parLancamentosParaImpressao As IColecao)
        Dim locLancamentos As IColecao = New Colecao

        parLancamentosSelecionados.MoveFirst()

        Do While Not parLancamentosSelecionados.EOF
            ' One note per row, keyed by the debit sequence number inLancDebito.
            Call subAdicionarNotaLancamentoEmListaDeImpressao(locLancamentos, parLancamentosSelecionados.FieldByName("inLancDebito").AsInteger)

            parLancamentosSelecionados.MoveNext()
        Loop

        parLancamentosParaImpressao = locLancamentos

        On Error Resume Next
        locLancamentos = Nothing
    End Sub

    Private Sub subAdicionarNotaLancamentoEmListaDeImpressao(ByRef parColecaoNotaLancamento As IColecao, parNrSequencia As Integer)
        Dim locNotaLancamento As NotaLancamentoDTO

        locNotaLancamento = New NotaLancamentoDTO

        ' Creates the collection on first use, so callers may pass Nothing. The ByRef argument
        ' then refers to the new collection.
        If parColecaoNotaLancamento Is Nothing Then parColecaoNotaLancamento = New Colecao

        locNotaLancamento.cdUnidadeGestora = CodigoUnidadeGestora
        locNotaLancamento.dtMovimento = DataMovimento
        locNotaLancamento.nrSequencia = parNrSequencia

        parColecaoNotaLancamento.Adiciona(locNotaLancamento, Nothing)

        locNotaLancamento = Nothing

    End Sub

    Private Function funImprimirNotasLancamento(ByVal parNotas As IColecao) As Boolean

        Dim locMensagem As String = ""
        Dim locSucesso As Boolean

        locSucesso = glfController.ImprimirNotaLancamento(parNotas, locMensagem)

        If funTratarRetornoExecucao(locSucesso, locMensagem) Then
            funImprimirNotasLancamento = True
        End If
    End Function

    Private Function funTratarRetornoExecucao(ByVal parRetornoExecucao As Boolean, ByVal locMensagem As String) As Boolean

        ' The message drives the outcome: an empty message gives True whatever the flag says. A
        ' non-empty message is shown, as MsgCritica for a failed call or MsgCriticadora for a
        ' successful one, and the result stays False. Example: (True, "") gives True; (True,
        ' "aviso") shows the text and gives False.
        If locMensagem = "" Then Return True
        If parRetornoExecucao = False Then
            subTrataMensagem(locMensagem, MsgCritica)
        Else
            subTrataMensagem(locMensagem, MsgCriticadora)
        End If

    End Function

    Private Sub subTrataMensagem(ByVal parMensagem As String, ByVal parTipo As Short)

        If parMensagem <> "" Then
            supSMsgBox(parMensagem, parTipo)
        End If

    End Sub

    Private Sub subAtualizaComplementoHistorico()
        If OpcaoCopiarHistoricoSelecionada Then DescricaoComplHistorico = DescricaoHistorico
    End Sub

    Private Sub subAtualizarDescricaoHistorico()
        If CodigoHistorico = "" Then DescricaoHistorico = ""
    End Sub

    'Conversão das propriedades da conta contábil para apresentação na ViewModel
    Private Sub subConverterContaContabilParaViewModel(ByVal parTipoConta As Short, parContaContabil As ContaContabilDTO)

        If parTipoConta = enuTipoConta.enuTipoContaDebito Then

            ' Copies only while the matching DTO is set, and descriptions get five leading spaces
            ' in conta-corrente postings. Each superávit flag is true only when the account's
            ' indicator equals that member, so a mixed account starts with neither flag set.
            If ExisteContaDebito() Then

                CodigoContaDebito = parContaContabil.cdConta
                DescricaoContaDebito = If(OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente, Space(5), "") & parContaContabil.dsConta
                ContaDebitoMista = (parContaContabil.idIndicadorSuperavit = enuIndSuperavitContaContabil.enuMista)
                IndicadorSuperavitPermanenteDebito = (parContaContabil.idIndicadorSuperavit = enuIndSuperavitContaContabil.enuPemanente)
                IndicadorSuperavitFinanceiroDebito = (parContaContabil.idIndicadorSuperavit = enuIndSuperavitContaContabil.enuFinanceiro)
                NivelContaDebito = parContaContabil.nrNivelConta
                ValorSaldoDebito = parContaContabil.vlSaldo
                NaturezaSaldoDebito = parContaContabil.idNaturezaSaldoValor
                ' Balance and nature are set before this call. The balance setter has already run
                ' a projection with the old nature, so this second call brings in the new nature
                ' too.
                Call subCalcularSaldoProjetadoDebito()

            End If

        Else

            If ExisteContaCredito() Then

                CodigoContaCredito = parContaContabil.cdConta
                DescricaoContaCredito = If(OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente, Space(5), "") & parContaContabil.dsConta
                ContaCreditoMista = (parContaContabil.idIndicadorSuperavit = enuIndSuperavitContaContabil.enuMista)
                IndicadorSuperavitPermanenteCredito = (parContaContabil.idIndicadorSuperavit = enuIndSuperavitContaContabil.enuPemanente)
                IndicadorSuperavitFinanceiroCredito = (parContaContabil.idIndicadorSuperavit = enuIndSuperavitContaContabil.enuFinanceiro)
                NivelContaCredito = parContaContabil.nrNivelConta
                ValorSaldoCredito = parContaContabil.vlSaldo
                NaturezaSaldoCredito = parContaContabil.idNaturezaSaldoValor
                Call subCalcularSaldoProjetadoCredito()

            End If
        End If

    End Sub

    'Conversão das propriedades da fonte de recurso para apresentação na ViewModel
    Private Sub subConverterFonteRecursoParaViewModel(ByVal parTipoConta As Short, parFonteRecurso As FonteRecursoDTO)

        If parTipoConta = enuTipoConta.enuTipoContaDebito Then

            If ExisteFonteRecursoDebito Then
                CodigoFonteRecursoDebito = parFonteRecurso.cdFonte
                DescricaoFonteRecursoDebito = parFonteRecurso.dsFonte
            End If
        Else

            If ExisteFonteRecursoCredito Then
                CodigoFonteRecursoCredito = parFonteRecurso.cdFonte
                DescricaoFonteRecursoCredito = parFonteRecurso.dsFonte
            End If
        End If
    End Sub

    'Conversão das propriedades do código de aplicação para apresentação na ViewModel
    Private Sub subConverterCodigoAplicacaoParaViewModel(ByVal parTipoConta As Short, parCodigoAplicacao As CodigoAplicacaoDTO)

        ' Application codes are shown only for conta-corrente postings; for other types this
        ' returns before touching any field.
        If OpcaoTipoLancamentoSelecionada <> enuTipoLancamento.enuTipoLancContaCorrente Then Exit Sub

        If parTipoConta = enuTipoConta.enuTipoContaDebito Then

            If ExisteCdAplicacaoDebito Then
                CodigoAplicacaoDebito = parCodigoAplicacao.cdAplicacao
                CodigoAplicacaoDebitoTela = parCodigoAplicacao.cdCodigoAplicacao
                DescricaoCodigoAplicacaoDebito = parCodigoAplicacao.nmAplicacao
            End If
        Else
            If ExisteCdAplicacaoCredito Then
                CodigoAplicacaoCredito = parCodigoAplicacao.cdAplicacao
                CodigoAplicacaoCreditoTela = parCodigoAplicacao.cdCodigoAplicacao
                DescricaoCodigoAplicacaoCredito = parCodigoAplicacao.nmAplicacao
            End If

        End If
    End Sub

    Private Function funConverterParaDouble(ByVal parValor As String) As Double
        ' Empty text becomes 0. Other text is converted implicitly with the current culture, and
        ' text that is not a number raises a cast error.
        If parValor = "" Then
            funConverterParaDouble = 0.0
        Else
            funConverterParaDouble = parValor
        End If
    End Function

    Private Sub subLimparDetalhesLancamento()
        ' Only the plain conta-corrente containers are cleared here; the _MSC containers keep
        ' their last content.
        DetalhesContaCorrenteDebito = Nothing
        DetalhesContaCorrenteCredito = Nothing
        DetalheMovDebito = ""
        DetalheMovCredito = ""
        DetalheMovValor = ""
        DetalheMovData = ""
        DetalheMovHistorico = ""
        DetalheMovUsuario = ""
        DetalheMovSaldo = ""
    End Sub

    ''' <summary>
    ''' Recria o controller para garantir limpeza do lcp do cache.
    ''' </summary>
    Private Sub subReiniciarController()
        glfController = Nothing
        glfController = New LancamentoContabilController
    End Sub

    Private Sub subHabilitarCamposCodigoConta()
        CampoCodigoContaDebitoHabilitado = True
        CampoCodigoContaCreditoHabilitado = True
    End Sub

    'Carrega os detalhes da fonte de recurso
    Public Function funObterDetalhesFonteRecurso(ByVal parCodigoFonteRecurso As Integer, ByVal parDebitoCredito As Short,
                                                 Optional parCalcularSaldo As Boolean = False,
                                                 Optional parMensagem As String = "",
                                                 Optional parEmitirMensagem As Boolean = False) As Boolean
        If parDebitoCredito = enuTipoConta.enuTipoContaDebito Then
            ' The code is stored before the description lookup. When messages are requested and no
            ' description comes back, the method returns False with the code already set.
            CodigoFonteRecursoDebito = parCodigoFonteRecurso
            DescricaoFonteRecursoDebito = funBuscaFonteRecurso(parCodigoFonteRecurso, parEmitirMensagem, False, 0, "")

            If parEmitirMensagem AndAlso DescricaoFonteRecursoDebito = "" Then Return False
            If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente AndAlso parCalcularSaldo Then
                If Not funCalcularSaldoCorrenteConta(Val(CodigoUnidadeGestora), CodigoContaDebito, CodigoFonteRecursoDebito, CodigoAplicacaoDebito, _
                                                     DataMovimento, ValorSaldoCorrenteDebito, NaturezaSaldoCorrenteDebito) Then
                    Return False
                End If
            End If
        Else
            CodigoFonteRecursoCredito = parCodigoFonteRecurso
            DescricaoFonteRecursoCredito = funBuscaFonteRecurso(parCodigoFonteRecurso, parEmitirMensagem, False, 0, "")

            If parEmitirMensagem AndAlso DescricaoFonteRecursoCredito = "" Then Return False
            If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente AndAlso parCalcularSaldo Then
                If Not funCalcularSaldoCorrenteConta(Val(CodigoUnidadeGestora), CodigoContaCredito, CodigoFonteRecursoCredito, CodigoAplicacaoCredito, _
                                                     DataMovimento, ValorSaldoCorrenteCredito, NaturezaSaldoCorrenteCredito) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    Public Function funObterDetalhesCodigoAplicacao(ByVal parCodigoAplicacao As Integer, ByVal parDebitoCredito As Short,
                                                     Optional parCalcularSaldo As Boolean = False,
                                                     Optional parMensagem As String = "",
                                                     Optional parEmitirMensagem As Boolean = False) As Boolean

        Dim locCodigoAplicacao As Integer

        If parDebitoCredito = enuTipoConta.enuTipoContaDebito Then
            ' funBuscaCodigoAplicacao returns the description and hands back the internal code
            ' through its last argument, which then becomes CodigoAplicacaoDebito.
            CodigoAplicacaoDebitoTela = parCodigoAplicacao

            'Torravo-P-17152 - Utilizar inferência de Fonte de Recursos e Aplicação na chave SIAFI da Conta Corrente
            DescricaoCodigoAplicacaoDebito = funBuscaCodigoAplicacao(parCodigoAplicacao, parEmitirMensagem, 0, 0, locCodigoAplicacao)
            CodigoAplicacaoDebito = locCodigoAplicacao

            If parEmitirMensagem AndAlso DescricaoCodigoAplicacaoDebito = "" Then Return False
            If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente AndAlso parCalcularSaldo = True Then
                If Not funCalcularSaldoCorrenteConta(Val(CodigoUnidadeGestora), CodigoContaDebito, CodigoFonteRecursoDebito, CodigoAplicacaoDebito, _
                                                     DataMovimento, ValorSaldoCorrenteDebito, NaturezaSaldoCorrenteDebito) Then
                    Return False
                End If
            End If
        Else

            CodigoAplicacaoCreditoTela = parCodigoAplicacao

            'Torravo-P-17152 - Utilizar inferência de Fonte de Recursos e Aplicação na chave SIAFI da Conta Corrente
            DescricaoCodigoAplicacaoCredito = funBuscaCodigoAplicacao(parCodigoAplicacao, parEmitirMensagem, 0, 0, locCodigoAplicacao)
            CodigoAplicacaoCredito = locCodigoAplicacao

            If parEmitirMensagem AndAlso DescricaoCodigoAplicacaoCredito = "" Then Return False
            If OpcaoTipoLancamentoSelecionada = enuTipoLancamento.enuTipoLancContaCorrente AndAlso parCalcularSaldo = True Then
                If Not funCalcularSaldoCorrenteConta(Val(CodigoUnidadeGestora), CodigoContaCredito, CodigoFonteRecursoCredito, CodigoAplicacaoCredito, _
                                                     DataMovimento, ValorSaldoCorrenteCredito, NaturezaSaldoCorrenteCredito) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Calculo o saldo corrente da conta contábil
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">Código da unidade gestora</param>
    ''' <param name="parcdContaContabil">Código da conta contábil</param>
    ''' <param name="parcdFonteRecurso">Código da fonte de recurso</param>
    ''' <param name="parCdAplicacao">Código da aplicação</param>
    ''' <param name="parDtMovimento">Data do movimento</param>
    ''' <param name="parSaldo">Saldo calculado</param>
    ''' <param name="parNaturezaSaldo">Natureza do saldo</param>
    ''' <returns>Retorna falso em caso de erro e true com sucesso</returns>
    Private Function funCalcularSaldoCorrenteConta(ByVal parCdUnidadeGestora As Integer, ByVal parcdContaContabil As Integer,
                                                   ByVal parcdFonteRecurso As Integer, ByVal parCdAplicacao As Integer,
                                                   ByVal parDtMovimento As Date, ByRef parSaldo As Double, ByRef parNaturezaSaldo As String) As Boolean

        'Criando nova instância do Contacorrente Servico
        Dim contaCorrenteServ As New ContaCorrenteServico

        Dim locSaldo As Decimal

        ' Uses a new service instance per call. A failed read returns False and leaves both output
        ' arguments unchanged.
        If Not contaCorrenteServ.ObterSaldoContaCorrente(parCdUnidadeGestora, parcdContaContabil, parcdFonteRecurso, parCdAplicacao, parDtMovimento, locSaldo) Then
            Return False
        End If

        ' The sign decides the side and is then removed. Example: -250.75 sets the credit nature
        ' and stores 250.75, and 300 sets debit and stores 300. A zero balance stores 0 and leaves
        ' the nature as it was.
        If locSaldo <> 0 Then parNaturezaSaldo = If(locSaldo > 0, enuNaturezaSaldo.enuNaturezaDebito, enuNaturezaSaldo.enuNaturezaCredito)
        parSaldo = If(locSaldo < 0, locSaldo * (-1), locSaldo)

        Return True
    End Function

    Public Sub New()
        ' The controller must exist before Class_Initialize_VB6 runs, because property assignments
        ' made there can reach projection methods that call it.
        glfController = New LancamentoContabilController
        Class_Initialize_VB6()
    End Sub

    '*****************************************************************************************
#End Region
    '*****************************************************************************************

End Class
