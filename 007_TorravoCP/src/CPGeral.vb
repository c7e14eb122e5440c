''' <summary>
''' Gives the rest of the program one shared access point to a standing instance of each form, plus
''' the main MDI window object, reached as CPGeral.frmName. One form is kept in a private shared
''' field and read back through VBLibrary.VB6SpecialMethods.AutoNewForm6. The main window object is
''' read from and written to modFuncoesGerais.mdiPrincipal. All the other forms go through the VB
''' My.Forms default instances. Each slot is shared and unlocked, so whatever one caller assigns,
''' closes or disposes is what every later caller on that thread sees. No call order is required:
''' each My.Forms getter builds its form on the first read.
''' </summary>
Public NotInheritable Class CPGeral

    ''' <summary>
    ''' Starts as Nothing, and within this class only the setter below writes to it. Nothing in this
    ''' class checks whether the form it references has been disposed.
    ''' </summary>
    Private Shared _frmAcumulaSaldoFornecedor As frmAcumulaSaldoFornecedor

    Public Shared Property frmAcumulaSaldoFornecedor() As frmAcumulaSaldoFornecedor
        Get
            ' The field is handed to AutoNewForm6 and its result is returned as is. Whether a
            ' missing or disposed form gets replaced on read is decided in that call, not here.
            ' This is the one form whose read path differs from the My.Forms entries. Moving it to
            ' My.Forms would change which instance callers get, and would stop non-Nothing
            ' assignments from being accepted.
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmAcumulaSaldoFornecedor)(_frmAcumulaSaldoFornecedor)
        End Get
        Set(ByVal value As frmAcumulaSaldoFornecedor)
            ' Stores whatever is given, a new instance or Nothing, without closing or disposing
            ' the form it referenced before. Example: if instance A is on screen and B is
            ' assigned, A stays open but can no longer be reached here. The next read then passes
            ' the field holding B to AutoNewForm6.
            _frmAcumulaSaldoFornecedor = value
        End Set
    End Property

    ''' <summary>
    ''' This is the pattern for every property from here down except mdiPrincipal. Each one is a
    ''' plain pass-through to the VB default instance of the same form type (My.Forms).
    ''' </summary>
    Public Shared Property frmAnexoTCUIncisoX() As frmAnexoTCUIncisoX
        Get
            ' My.Forms builds the form with its parameterless constructor on the first read, and
            ' again on any read after the held instance was disposed. Between those points every
            ' read returns the same object. An exception thrown by the constructor surfaces here
            ' wrapped in an InvalidOperationException. A form whose constructor reads its own
            ' default instance fails the same way.
            Return My.Forms.frmAnexoTCUIncisoX
        End Get
        Set(ByVal value As frmAnexoTCUIncisoX)
            ' My.Forms accepts only Nothing or the instance it already holds. Nothing disposes the
            ' held form so the next read builds a fresh one, and the same instance is ignored. Any
            ' other instance throws ArgumentException, so assigning New frmAnexoTCUIncisoX here
            ' fails, unlike the field-backed form at the top of this class.
            My.Forms.frmAnexoTCUIncisoX = value
        End Set
    End Property

    Public Shared Property frmAnexoTCUIncisoXII() As frmAnexoTCUIncisoXII
        Get
            ' CPGeral.frmAnexoTCUIncisoXII and My.Forms.frmAnexoTCUIncisoXII name one storage
            ' slot. Closing or resetting the form through either name is seen at once by code that
            ' uses the other.
            Return My.Forms.frmAnexoTCUIncisoXII
        End Get
        Set(ByVal value As frmAnexoTCUIncisoXII)
            My.Forms.frmAnexoTCUIncisoXII = value
        End Set
    End Property

    Public Shared Property frmAnexoTCUIncisoXIV() As frmAnexoTCUIncisoXIV
        Get
            ' My.Forms keeps its instances per thread, so a read from a worker thread creates or
            ' returns a different form object than the UI thread sees. This class adds no
            ' marshalling between threads.
            Return My.Forms.frmAnexoTCUIncisoXIV
        End Get
        Set(ByVal value As frmAnexoTCUIncisoXIV)
            My.Forms.frmAnexoTCUIncisoXIV = value
        End Set
    End Property

    Public Shared Property frmAnexoTCUIncisoXVI() As frmAnexoTCUIncisoXVI
        Get
            ' Trace for a form shown with Show: the first read creates A, and A.Show() displays
            ' it. When the user closes it, A is disposed. The next read sees A.IsDisposed and
            ' returns a new B whose controls are back at their constructed state.
            Return My.Forms.frmAnexoTCUIncisoXVI
        End Get
        Set(ByVal value As frmAnexoTCUIncisoXVI)
            My.Forms.frmAnexoTCUIncisoXVI = value
        End Set
    End Property

    Public Shared Property frmAudespCronogramaDesembolso() As frmAudespCronogramaDesembolso
        Get
            ' Trace for a dialog: after ShowDialog returns, the form is hidden, not disposed. The
            ' next read therefore returns the same object, with the control values left from its
            ' previous use. This lasts until something disposes it or assigns Nothing through the
            ' setter.
            Return My.Forms.frmAudespCronogramaDesembolso
        End Get
        Set(ByVal value As frmAudespCronogramaDesembolso)
            ' Assigning Nothing here forces a clean instance on the next read of a form that was
            ' only hidden or shown as a dialog.
            My.Forms.frmAudespCronogramaDesembolso = value
        End Set
    End Property

    Public Shared Property frmAjusteMovimentosDDR2014() As frmAjusteMovimentosDDR2014
        Get
            ' Reading this property is enough to run the form's constructor, even if the form is
            ' never shown. A test such as CPGeral.frmAjusteMovimentosDDR2014 Is Nothing is
            ' therefore always False, and it creates the form as a side effect.
            Return My.Forms.frmAjusteMovimentosDDR2014
        End Get
        Set(ByVal value As frmAjusteMovimentosDDR2014)
            ' Assigning Nothing before any form of this type exists does nothing. The held value
            ' is already Nothing, so the setter returns early without disposing.
            My.Forms.frmAjusteMovimentosDDR2014 = value
        End Set
    End Property

    Public Shared Property frmAlteraAliquotaRetencao() As frmAlteraAliquotaRetencao
        Get
            ' Only the constructor runs on this read. The form's Load event waits until the caller
            ' first shows it, so values set between the read and the Show are already in place
            ' when Load runs.
            Return My.Forms.frmAlteraAliquotaRetencao
        End Get
        Set(ByVal value As frmAlteraAliquotaRetencao)
            My.Forms.frmAlteraAliquotaRetencao = value
        End Set
    End Property

    Public Shared Property frmAnotacaoTecnica() As frmAnotacaoTecnica
        Get
            ' Calling Dispose on the returned object has the same effect on the next read as
            ' assigning Nothing through the setter. In both cases IsDisposed makes the getter
            ' build a new instance.
            Return My.Forms.frmAnotacaoTecnica
        End Get
        Set(ByVal value As frmAnotacaoTecnica)
            My.Forms.frmAnotacaoTecnica = value
        End Set
    End Property

    Public Shared Property frmArgumentosBanco() As frmArgumentosBanco
        Get
            ' A caller that keeps the returned reference in a local variable keeps using that
            ' object even after it is closed and disposed. Reading the property again after a
            ' close is what yields the live instance.
            Return My.Forms.frmArgumentosBanco
        End Get
        Set(ByVal value As frmArgumentosBanco)
            ' The parameter is typed as this exact form class, so assigning an unrelated form type
            ' does not compile. The only assignments that get past the compiler and also past
            ' My.Forms are Nothing and the current instance.
            My.Forms.frmArgumentosBanco = value
        End Set
    End Property

    Public Shared Property frmAlteraDoctoPagto() As frmAlteraDoctoPagto
        Get
            Return My.Forms.frmAlteraDoctoPagto
        End Get
        Set(ByVal value As frmAlteraDoctoPagto)
            My.Forms.frmAlteraDoctoPagto = value
        End Set
    End Property

    Public Shared Property frmAlteracaoPrestacaoContas() As frmAlteracaoPrestacaoContas
        Get
            Return My.Forms.frmAlteracaoPrestacaoContas
        End Get
        Set(ByVal value As frmAlteracaoPrestacaoContas)
            My.Forms.frmAlteracaoPrestacaoContas = value
        End Set
    End Property

    Public Shared Property frmArrecadacaoAcumulada() As frmArrecadacaoAcumulada
        Get
            Return My.Forms.frmArrecadacaoAcumulada
        End Get
        Set(ByVal value As frmArrecadacaoAcumulada)
            My.Forms.frmArrecadacaoAcumulada = value
        End Set
    End Property

    Public Shared Property frmAtividadeFornecedor() As frmAtividadeFornecedor
        Get
            Return My.Forms.frmAtividadeFornecedor
        End Get
        Set(ByVal value As frmAtividadeFornecedor)
            My.Forms.frmAtividadeFornecedor = value
        End Set
    End Property

    Public Shared Property frmAtualizacaoTabelasLRF() As frmAtualizacaoTabelasLRF
        Get
            Return My.Forms.frmAtualizacaoTabelasLRF
        End Get
        Set(ByVal value As frmAtualizacaoTabelasLRF)
            My.Forms.frmAtualizacaoTabelasLRF = value
        End Set
    End Property

    Public Shared Property frmBairro() As frmBairro
        Get
            ' If the form's FormClosing handler cancels a close, the form is not disposed. The
            ' next read then returns that same, still-open object rather than a new one.
            Return My.Forms.frmBairro
        End Get
        Set(ByVal value As frmBairro)
            My.Forms.frmBairro = value
        End Set
    End Property

    Public Shared Property frmBalanceteDespesaExtra() As frmBalanceteDespesaExtra
        Get
            Return My.Forms.frmBalanceteDespesaExtra
        End Get
        Set(ByVal value As frmBalanceteDespesaExtra)
            My.Forms.frmBalanceteDespesaExtra = value
        End Set
    End Property

    Public Shared Property frmBalanceteDespesaMensal() As frmBalanceteDespesaMensal
        Get
            Return My.Forms.frmBalanceteDespesaMensal
        End Get
        Set(ByVal value As frmBalanceteDespesaMensal)
            My.Forms.frmBalanceteDespesaMensal = value
        End Set
    End Property

    Public Shared Property frmBalanceteDespesaSecundaria() As frmBalanceteDespesaSecundaria
        Get
            Return My.Forms.frmBalanceteDespesaSecundaria
        End Get
        Set(ByVal value As frmBalanceteDespesaSecundaria)
            My.Forms.frmBalanceteDespesaSecundaria = value
        End Set
    End Property

    Public Shared Property frmBalanceteExtra() As frmBalanceteExtra
        Get
            Return My.Forms.frmBalanceteExtra
        End Get
        Set(ByVal value As frmBalanceteExtra)
            My.Forms.frmBalanceteExtra = value
        End Set
    End Property

    Public Shared Property frmBalanceteFonteRecurso() As frmBalanceteFonteRecurso
        Get
            Return My.Forms.frmBalanceteFonteRecurso
        End Get
        Set(ByVal value As frmBalanceteFonteRecurso)
            My.Forms.frmBalanceteFonteRecurso = value
        End Set
    End Property

    Public Shared Property frmBalanceteReceita() As frmBalanceteReceita
        Get
            ' A form hidden with Hide rather than closed stays alive. The next read returns it
            ' unchanged, including any data already loaded into its controls.
            Return My.Forms.frmBalanceteReceita
        End Get
        Set(ByVal value As frmBalanceteReceita)
            ' Assigning Nothing while this form is visible disposes it, which also takes it off
            ' the screen. Any code still holding the old reference then sees IsDisposed as True.
            My.Forms.frmBalanceteReceita = value
        End Set
    End Property

    Public Shared Property frmBalanceteReceitaExtra() As frmBalanceteReceitaExtra
        Get
            Return My.Forms.frmBalanceteReceitaExtra
        End Get
        Set(ByVal value As frmBalanceteReceitaExtra)
            My.Forms.frmBalanceteReceitaExtra = value
        End Set
    End Property

    Public Shared Property frmBalancoFinanceiroRPPS() As frmBalancoFinanceiroRPPS
        Get
            Return My.Forms.frmBalancoFinanceiroRPPS
        End Get
        Set(ByVal value As frmBalancoFinanceiroRPPS)
            My.Forms.frmBalancoFinanceiroRPPS = value
        End Set
    End Property

    Public Shared Property frmBalancoPatrimonialAnexo14() As frmBalancoPatrimonialAnexo14
        Get
            Return My.Forms.frmBalancoPatrimonialAnexo14
        End Get
        Set(ByVal value As frmBalancoPatrimonialAnexo14)
            My.Forms.frmBalancoPatrimonialAnexo14 = value
        End Set
    End Property

    Public Shared Property frmBalancoPatrimonialAnexo14_STN() As frmBalancoPatrimonialAnexo14_STN
        Get
            ' frmBalancoPatrimonialAnexo14_STN is a separate type from
            ' frmBalancoPatrimonialAnexo14 above. Each has its own slot, so both can be alive at
            ' once, and resetting one leaves the other untouched.
            Return My.Forms.frmBalancoPatrimonialAnexo14_STN
        End Get
        Set(ByVal value As frmBalancoPatrimonialAnexo14_STN)
            My.Forms.frmBalancoPatrimonialAnexo14_STN = value
        End Set
    End Property

    Public Shared Property frmBancoAgencia() As frmBancoAgencia
        Get
            Return My.Forms.frmBancoAgencia
        End Get
        Set(ByVal value As frmBancoAgencia)
            My.Forms.frmBancoAgencia = value
        End Set
    End Property

    Public Shared Property frmCadastroInstituicao() As frmCadastroInstituicao
        Get
            Return My.Forms.frmCadastroInstituicao
        End Get
        Set(ByVal value As frmCadastroInstituicao)
            My.Forms.frmCadastroInstituicao = value
        End Set
    End Property

    Public Shared Property frmCalendario() As frmCalendario
        Get
            ' If a caller sets MdiParent on this instance, the child is still this same default
            ' instance. Closing the child disposes it, and the next read builds a new instance
            ' whose MdiParent is unset. The caller must therefore set MdiParent again each time it
            ' shows the form.
            Return My.Forms.frmCalendario
        End Get
        Set(ByVal value As frmCalendario)
            My.Forms.frmCalendario = value
        End Set
    End Property

    Public Shared Property frmCompacta() As frmCompacta
        Get
            Return My.Forms.frmCompacta
        End Get
        Set(ByVal value As frmCompacta)
            My.Forms.frmCompacta = value
        End Set
    End Property

    Public Shared Property frmComparativoDespesa() As frmComparativoDespesa
        Get
            Return My.Forms.frmComparativoDespesa
        End Get
        Set(ByVal value As frmComparativoDespesa)
            My.Forms.frmComparativoDespesa = value
        End Set
    End Property

    Public Shared Property frmComparativoReceita() As frmComparativoReceita
        Get
            Return My.Forms.frmComparativoReceita
        End Get
        Set(ByVal value As frmComparativoReceita)
            My.Forms.frmComparativoReceita = value
        End Set
    End Property

    Public Shared Property frmConjuntoLancamentoPadronizado() As frmConjuntoLancamentoPadronizado
        Get
            ' The returned value is typed as the concrete form class, so its public members can be
            ' used directly without a cast. mdiPrincipal, further down, is typed Object and works
            ' differently.
            Return My.Forms.frmConjuntoLancamentoPadronizado
        End Get
        Set(ByVal value As frmConjuntoLancamentoPadronizado)
            My.Forms.frmConjuntoLancamentoPadronizado = value
        End Set
    End Property

    Public Shared Property frmConfiguraGrupoRelatorio() As frmConfiguraGrupoRelatorio
        Get
            Return My.Forms.frmConfiguraGrupoRelatorio
        End Get
        Set(ByVal value As frmConfiguraGrupoRelatorio)
            My.Forms.frmConfiguraGrupoRelatorio = value
        End Set
    End Property

    Public Shared Property frmConsultaDividaFundada() As frmConsultaDividaFundada
        Get
            Return My.Forms.frmConsultaDividaFundada
        End Get
        Set(ByVal value As frmConsultaDividaFundada)
            My.Forms.frmConsultaDividaFundada = value
        End Set
    End Property

    Public Shared Property frmConsultaDoctosEmpenho() As frmConsultaDoctosEmpenho
        Get
            Return My.Forms.frmConsultaDoctosEmpenho
        End Get
        Set(ByVal value As frmConsultaDoctosEmpenho)
            My.Forms.frmConsultaDoctosEmpenho = value
        End Set
    End Property

    Public Shared Property frmConsultaEmNivel() As frmConsultaEmNivel
        Get
            ' If this form is shown with an Owner and the owner is closed, WinForms closes this
            ' form as well. When it was shown with Show, that close disposes it, and the next read
            ' here builds a fresh instance.
            Return My.Forms.frmConsultaEmNivel
        End Get
        Set(ByVal value As frmConsultaEmNivel)
            My.Forms.frmConsultaEmNivel = value
        End Set
    End Property

    Public Shared Property frmConsultaEmpenhosretencao() As frmConsultaEmpenhosretencao
        Get
            Return My.Forms.frmConsultaEmpenhosretencao
        End Get
        Set(ByVal value As frmConsultaEmpenhosretencao)
            My.Forms.frmConsultaEmpenhosretencao = value
        End Set
    End Property

    Public Shared Property frmConsultaMovtoBancario() As frmConsultaMovtoBancario
        Get
            Return My.Forms.frmConsultaMovtoBancario
        End Get
        Set(ByVal value As frmConsultaMovtoBancario)
            My.Forms.frmConsultaMovtoBancario = value
        End Set
    End Property

    Public Shared Property frmConsultaPosicaoDoctosConsol() As frmConsultaPosicaoDoctosConsol
        Get
            Return My.Forms.frmConsultaPosicaoDoctosConsol
        End Get
        Set(ByVal value As frmConsultaPosicaoDoctosConsol)
            My.Forms.frmConsultaPosicaoDoctosConsol = value
        End Set
    End Property

    Public Shared Property frmConsultaRazaoContrato() As frmConsultaRazaoContrato
        Get
            Return My.Forms.frmConsultaRazaoContrato
        End Get
        Set(ByVal value As frmConsultaRazaoContrato)
            My.Forms.frmConsultaRazaoContrato = value
        End Set
    End Property

    Public Shared Property frmConsultaRazaoReceitaSTN() As frmConsultaRazaoReceitaSTN
        Get
            Return My.Forms.frmConsultaRazaoReceitaSTN
        End Get
        Set(ByVal value As frmConsultaRazaoReceitaSTN)
            My.Forms.frmConsultaRazaoReceitaSTN = value
        End Set
    End Property

    Public Shared Property frmConsultaSaldoCronograma() As frmConsultaSaldoCronograma
        Get
            ' If the form's constructor throws, the slot stays empty. Each later read retries
            ' construction and throws again, instead of returning a half-built form.
            Return My.Forms.frmConsultaSaldoCronograma
        End Get
        Set(ByVal value As frmConsultaSaldoCronograma)
            My.Forms.frmConsultaSaldoCronograma = value
        End Set
    End Property

    Public Shared Property frmConsultaSaldoSistemaContabil() As frmConsultaSaldoSistemaContabil
        Get
            Return My.Forms.frmConsultaSaldoSistemaContabil
        End Get
        Set(ByVal value As frmConsultaSaldoSistemaContabil)
            My.Forms.frmConsultaSaldoSistemaContabil = value
        End Set
    End Property

    Public Shared Property frmConsultaTransfFinanceira() As frmConsultaTransfFinanceira
        Get
            Return My.Forms.frmConsultaTransfFinanceira
        End Get
        Set(ByVal value As frmConsultaTransfFinanceira)
            My.Forms.frmConsultaTransfFinanceira = value
        End Set
    End Property

    Public Shared Property frmContabilizaConvenioContrato() As frmContabilizaConvenioContrato
        Get
            Return My.Forms.frmContabilizaConvenioContrato
        End Get
        Set(ByVal value As frmContabilizaConvenioContrato)
            My.Forms.frmContabilizaConvenioContrato = value
        End Set
    End Property

    Public Shared Property frmContaSaldoInvertido() As frmContaSaldoInvertido
        Get
            Return My.Forms.frmContaSaldoInvertido
        End Get
        Set(ByVal value As frmContaSaldoInvertido)
            My.Forms.frmContaSaldoInvertido = value
        End Set
    End Property

    Public Shared Property frmControleDespesaOrgao() As frmControleDespesaOrgao
        Get
            Return My.Forms.frmControleDespesaOrgao
        End Get
        Set(ByVal value As frmControleDespesaOrgao)
            My.Forms.frmControleDespesaOrgao = value
        End Set
    End Property

    Public Shared Property frmCredorContaCorrente() As frmCredorContaCorrente
        Get
            Return My.Forms.frmCredorContaCorrente
        End Get
        Set(ByVal value As frmCredorContaCorrente)
            My.Forms.frmCredorContaCorrente = value
        End Set
    End Property

    Public Shared Property frmCronogramaDesembolsoXLS() As frmCronogramaDesembolsoXLS
        Get
            Return My.Forms.frmCronogramaDesembolsoXLS
        End Get
        Set(ByVal value As frmCronogramaDesembolsoXLS)
            My.Forms.frmCronogramaDesembolsoXLS = value
        End Set
    End Property

    Public Shared Property frmDataMovimento() As frmDataMovimento
        Get
            ' Reading this property creates the form whenever none is live. Finding out whether it
            ' is currently open without creating it needs another source, such as
            ' Application.OpenForms.
            Return My.Forms.frmDataMovimento
        End Get
        Set(ByVal value As frmDataMovimento)
            My.Forms.frmDataMovimento = value
        End Set
    End Property

    Public Shared Property frmDadosIntegracaoGestaoDocumentos() As frmDadosIntegracaoGestaoDocumentos
        Get
            Return My.Forms.frmDadosIntegracaoGestaoDocumentos
        End Get
        Set(ByVal value As frmDadosIntegracaoGestaoDocumentos)
            My.Forms.frmDadosIntegracaoGestaoDocumentos = value
        End Set
    End Property

    Public Shared Property frmDecretoOrcamentario() As frmDecretoOrcamentario
        Get
            Return My.Forms.frmDecretoOrcamentario
        End Get
        Set(ByVal value As frmDecretoOrcamentario)
            My.Forms.frmDecretoOrcamentario = value
        End Set
    End Property

    Public Shared Property frmDemonstDespesaAnexo2() As frmDemonstDespesaAnexo2
        Get
            Return My.Forms.frmDemonstDespesaAnexo2
        End Get
        Set(ByVal value As frmDemonstDespesaAnexo2)
            My.Forms.frmDemonstDespesaAnexo2 = value
        End Set
    End Property

    Public Shared Property frmDemonstDividaFlutuante() As frmDemonstDividaFlutuante
        Get
            Return My.Forms.frmDemonstDividaFlutuante
        End Get
        Set(ByVal value As frmDemonstDividaFlutuante)
            My.Forms.frmDemonstDividaFlutuante = value
        End Set
    End Property

    Public Shared Property frmDemonstDividaFundada() As frmDemonstDividaFundada
        Get
            Return My.Forms.frmDemonstDividaFundada
        End Get
        Set(ByVal value As frmDemonstDividaFundada)
            My.Forms.frmDemonstDividaFundada = value
        End Set
    End Property

    Public Shared Property frmDemonstExcessoArrecad() As frmDemonstExcessoArrecad
        Get
            Return My.Forms.frmDemonstExcessoArrecad
        End Get
        Set(ByVal value As frmDemonstExcessoArrecad)
            My.Forms.frmDemonstExcessoArrecad = value
        End Set
    End Property

    Public Shared Property frmDemonstFinanCaixa() As frmDemonstFinanCaixa
        Get
            Return My.Forms.frmDemonstFinanCaixa
        End Get
        Set(ByVal value As frmDemonstFinanCaixa)
            My.Forms.frmDemonstFinanCaixa = value
        End Set
    End Property

    Public Shared Property frmDemonstReceitaDespesa() As frmDemonstReceitaDespesa
        Get
            Return My.Forms.frmDemonstReceitaDespesa
        End Get
        Set(ByVal value As frmDemonstReceitaDespesa)
            My.Forms.frmDemonstReceitaDespesa = value
        End Set
    End Property

    Public Shared Property frmDespesaAgrupada() As frmDespesaAgrupada
        Get
            ' Resetting one form through its setter leaves every other form's instance as it was.
            ' No member of this class resets several slots at once.
            Return My.Forms.frmDespesaAgrupada
        End Get
        Set(ByVal value As frmDespesaAgrupada)
            My.Forms.frmDespesaAgrupada = value
        End Set
    End Property

    Public Shared Property frmDespesaCfeVinculo() As frmDespesaCfeVinculo
        Get
            Return My.Forms.frmDespesaCfeVinculo
        End Get
        Set(ByVal value As frmDespesaCfeVinculo)
            My.Forms.frmDespesaCfeVinculo = value
        End Set
    End Property

    Public Shared Property frmDetalhamentoContaCorrenteTCE() As frmDetalhamentoContaCorrenteTCE
        Get
            Return My.Forms.frmDetalhamentoContaCorrenteTCE
        End Get
        Set(ByVal value As frmDetalhamentoContaCorrenteTCE)
            My.Forms.frmDetalhamentoContaCorrenteTCE = value
        End Set
    End Property

    Public Shared Property frmDetalheOrcBalanco() As frmDetalheOrcBalanco
        Get
            Return My.Forms.frmDetalheOrcBalanco
        End Get
        Set(ByVal value As frmDetalheOrcBalanco)
            My.Forms.frmDetalheOrcBalanco = value
        End Set
    End Property

    Public Shared Property frmDetPrestacaoContaConvenio() As frmDetPrestacaoContaConvenio
        Get
            Return My.Forms.frmDetPrestacaoContaConvenio
        End Get
        Set(ByVal value As frmDetPrestacaoContaConvenio)
            My.Forms.frmDetPrestacaoContaConvenio = value
        End Set
    End Property

    Public Shared Property frmDoctoRecursoAntecipado() As frmDoctoRecursoAntecipado
        Get
            Return My.Forms.frmDoctoRecursoAntecipado
        End Get
        Set(ByVal value As frmDoctoRecursoAntecipado)
            My.Forms.frmDoctoRecursoAntecipado = value
        End Set
    End Property

    Public Shared Property frmDoctosEmpenhosPagos() As frmDoctosEmpenhosPagos
        Get
            Return My.Forms.frmDoctosEmpenhosPagos
        End Get
        Set(ByVal value As frmDoctosEmpenhosPagos)
            My.Forms.frmDoctosEmpenhosPagos = value
        End Set
    End Property

    Public Shared Property frmDoctosEmpPagosConsol() As frmDoctosEmpPagosConsol
        Get
            ' frmDoctosEmpPagosConsol and frmDoctosEmpenhosPagos are different types with separate
            ' slots. Disposing or resetting one has no effect on the instance held for the other.
            Return My.Forms.frmDoctosEmpPagosConsol
        End Get
        Set(ByVal value As frmDoctosEmpPagosConsol)
            My.Forms.frmDoctosEmpPagosConsol = value
        End Set
    End Property

    Public Shared Property frmDocumentosEmpenhoTCERJ() As frmDocumentosEmpenhoTCERJ
        Get
            Return My.Forms.frmDocumentosEmpenhoTCERJ
        End Get
        Set(ByVal value As frmDocumentosEmpenhoTCERJ)
            My.Forms.frmDocumentosEmpenhoTCERJ = value
        End Set
    End Property

    Public Shared Property frmDocumentosEmpenhoFENRETEC() As frmDocumentosEmpenhoFENRETEC
        Get
            Return My.Forms.frmDocumentosEmpenhoFENRETEC
        End Get
        Set(ByVal value As frmDocumentosEmpenhoFENRETEC)
            My.Forms.frmDocumentosEmpenhoFENRETEC = value
        End Set
    End Property

    Public Shared Property frmElaboracaoCronogramaDesembolso() As frmElaboracaoCronogramaDesembolso
        Get
            Return My.Forms.frmElaboracaoCronogramaDesembolso
        End Get
        Set(ByVal value As frmElaboracaoCronogramaDesembolso)
            My.Forms.frmElaboracaoCronogramaDesembolso = value
        End Set
    End Property

    Public Shared Property frmExecOrcBimestral() As frmExecOrcBimestral
        Get
            Return My.Forms.frmExecOrcBimestral
        End Get
        Set(ByVal value As frmExecOrcBimestral)
            My.Forms.frmExecOrcBimestral = value
        End Set
    End Property

    Public Shared Property frmExecucaoOrcamentaria() As frmExecucaoOrcamentaria
        Get
            Return My.Forms.frmExecucaoOrcamentaria
        End Get
        Set(ByVal value As frmExecucaoOrcamentaria)
            My.Forms.frmExecucaoOrcamentaria = value
        End Set
    End Property

    Public Shared Property frmExecucaoOrcamentariaPoderLRFSP() As frmExecucaoOrcamentariaPoderLRFSP
        Get
            Return My.Forms.frmExecucaoOrcamentariaPoderLRFSP
        End Get
        Set(ByVal value As frmExecucaoOrcamentariaPoderLRFSP)
            My.Forms.frmExecucaoOrcamentariaPoderLRFSP = value
        End Set
    End Property

    Public Shared Property frmFigura() As frmFigura
        Get
            ' Each property reaches its own slot, so one instance per form type can be alive at
            ' the same time. Reading several properties creates several forms, and this class
            ' places no limit on that.
            Return My.Forms.frmFigura
        End Get
        Set(ByVal value As frmFigura)
            My.Forms.frmFigura = value
        End Set
    End Property

    Public Shared Property frmFeriadoAno() As frmFeriadoAno
        Get
            Return My.Forms.frmFeriadoAno
        End Get
        Set(ByVal value As frmFeriadoAno)
            My.Forms.frmFeriadoAno = value
        End Set
    End Property

    Public Shared Property frmFonteRecursoRateioReceita() As frmFonteRecursoRateioReceita
        Get
            Return My.Forms.frmFonteRecursoRateioReceita
        End Get
        Set(ByVal value As frmFonteRecursoRateioReceita)
            My.Forms.frmFonteRecursoRateioReceita = value
        End Set
    End Property

    Public Shared Property frmFornecedor() As frmFornecedor
        Get
            Return My.Forms.frmFornecedor
        End Get
        Set(ByVal value As frmFornecedor)
            My.Forms.frmFornecedor = value
        End Set
    End Property

    Public Shared Property frmGeracaoArquivosPortal() As frmGeracaoArquivosPortal
        Get
            Return My.Forms.frmGeracaoArquivosPortal
        End Get
        Set(ByVal value As frmGeracaoArquivosPortal)
            My.Forms.frmGeracaoArquivosPortal = value
        End Set
    End Property

    Public Shared Property frmGrupoDestinacao() As frmGrupoDestinacao
        Get
            Return My.Forms.frmGrupoDestinacao
        End Get
        Set(ByVal value As frmGrupoDestinacao)
            My.Forms.frmGrupoDestinacao = value
        End Set
    End Property

    Public Shared Property frmFonteRecursoDePara() As frmFonteRecursoDePara
        Get
            ' Member order in this class has no effect at run time. Entries out of alphabetical
            ' order, like this one, behave exactly like their neighbours.
            Return My.Forms.frmFonteRecursoDePara
        End Get
        Set(ByVal value As frmFonteRecursoDePara)
            My.Forms.frmFonteRecursoDePara = value
        End Set
    End Property

    Public Shared Property frmLancamentoPadronizado() As frmLancamentoPadronizado
        Get
            Return My.Forms.frmLancamentoPadronizado
        End Get
        Set(ByVal value As frmLancamentoPadronizado)
            My.Forms.frmLancamentoPadronizado = value
        End Set
    End Property

    Public Shared Property frmLog() As frmLog
        Get
            ' Reading the property neither makes a hidden instance visible nor brings it to the
            ' front. The caller's Show, ShowDialog, Activate or BringToFront does that.
            Return My.Forms.frmLog
        End Get
        Set(ByVal value As frmLog)
            My.Forms.frmLog = value
        End Set
    End Property

    Public Shared Property frmLogradouro() As frmLogradouro
        Get
            Return My.Forms.frmLogradouro
        End Get
        Set(ByVal value As frmLogradouro)
            My.Forms.frmLogradouro = value
        End Set
    End Property

    Public Shared Property frmManutencaoDiretorio() As frmManutencaoDiretorio
        Get
            Return My.Forms.frmManutencaoDiretorio
        End Get
        Set(ByVal value As frmManutencaoDiretorio)
            My.Forms.frmManutencaoDiretorio = value
        End Set
    End Property

    Public Shared Property frmMensagemForm() As frmMensagemForm
        Get
            ' Because one instance per type is shared, two callers that use this form one after
            ' the other see each other's leftover state when it was only hidden. A caller that
            ' needs a blank form can assign Nothing first and then read.
            Return My.Forms.frmMensagemForm
        End Get
        Set(ByVal value As frmMensagemForm)
            My.Forms.frmMensagemForm = value
        End Set
    End Property

    Public Shared Property frmMotivoDispensaES() As frmMotivoDispensaES
        Get
            Return My.Forms.frmMotivoDispensaES
        End Get
        Set(ByVal value As frmMotivoDispensaES)
            My.Forms.frmMotivoDispensaES = value
        End Set
    End Property

    Public Shared Property frmMvtoPagtoFENRETEC() As frmMvtoPagtoFENRETEC
        Get
            Return My.Forms.frmMvtoPagtoFENRETEC
        End Get
        Set(ByVal value As frmMvtoPagtoFENRETEC)
            My.Forms.frmMvtoPagtoFENRETEC = value
        End Set
    End Property

    Public Shared Property frmNaturezaCredito() As frmNaturezaCredito
        Get
            Return My.Forms.frmNaturezaCredito
        End Get
        Set(ByVal value As frmNaturezaCredito)
            My.Forms.frmNaturezaCredito = value
        End Set
    End Property

    Public Shared Property frmNaturezaOrgaoUnidade() As frmNaturezaOrgaoUnidade
        Get
            Return My.Forms.frmNaturezaOrgaoUnidade
        End Get
        Set(ByVal value As frmNaturezaOrgaoUnidade)
            My.Forms.frmNaturezaOrgaoUnidade = value
        End Set
    End Property

    Public Shared Property frmNrParcelasDivida() As frmNrParcelasDivida
        Get
            Return My.Forms.frmNrParcelasDivida
        End Get
        Set(ByVal value As frmNrParcelasDivida)
            My.Forms.frmNrParcelasDivida = value
        End Set
    End Property

    Public Shared Property frmOrdemPagtoEmitido() As frmOrdemPagtoEmitido
        Get
            Return My.Forms.frmOrdemPagtoEmitido
        End Get
        Set(ByVal value As frmOrdemPagtoEmitido)
            My.Forms.frmOrdemPagtoEmitido = value
        End Set
    End Property

    Public Shared Property frmPagtosPorDespesa() As frmPagtosPorDespesa
        Get
            Return My.Forms.frmPagtosPorDespesa
        End Get
        Set(ByVal value As frmPagtosPorDespesa)
            My.Forms.frmPagtosPorDespesa = value
        End Set
    End Property

    Public Shared Property frmParametroConsultaEmpenho() As frmParametroConsultaEmpenho
        Get
            Return My.Forms.frmParametroConsultaEmpenho
        End Get
        Set(ByVal value As frmParametroConsultaEmpenho)
            My.Forms.frmParametroConsultaEmpenho = value
        End Set
    End Property

    Public Shared Property FrmParamImpRelCadastro() As FrmParamImpRelCadastro
        Get
            ' VB identifiers are case-insensitive, so CPGeral.frmParamImpRelCadastro and
            ' CPGeral.FrmParamImpRelCadastro reach this same property and the same My.Forms slot.
            Return My.Forms.FrmParamImpRelCadastro
        End Get
        Set(ByVal value As FrmParamImpRelCadastro)
            My.Forms.FrmParamImpRelCadastro = value
        End Set
    End Property

    Public Shared Property frmParametrosIntegracaoPM() As frmParametrosIntegracaoPM
        Get
            Return My.Forms.frmParametrosIntegracaoPM
        End Get
        Set(ByVal value As frmParametrosIntegracaoPM)
            My.Forms.frmParametrosIntegracaoPM = value
        End Set
    End Property

    Public Shared Property frmPathDiretorio() As frmPathDiretorio
        Get
            Return My.Forms.frmPathDiretorio
        End Get
        Set(ByVal value As frmPathDiretorio)
            My.Forms.frmPathDiretorio = value
        End Set
    End Property

    Public Shared Property frmPermissaoUG() As frmPermissaoUG
        Get
            Return My.Forms.frmPermissaoUG
        End Get
        Set(ByVal value As frmPermissaoUG)
            My.Forms.frmPermissaoUG = value
        End Set
    End Property

    Public Shared Property frmPermissoesOrgao() As frmPermissoesOrgao
        Get
            Return My.Forms.frmPermissoesOrgao
        End Get
        Set(ByVal value As frmPermissoesOrgao)
            My.Forms.frmPermissoesOrgao = value
        End Set
    End Property

    Public Shared Property frmPosicaoEmpenho() As frmPosicaoEmpenho
        Get
            Return My.Forms.frmPosicaoEmpenho
        End Get
        Set(ByVal value As frmPosicaoEmpenho)
            My.Forms.frmPosicaoEmpenho = value
        End Set
    End Property

    Public Shared Property frmPosicaoEmpenhoExtra() As frmPosicaoEmpenhoExtra
        Get
            ' frmPosicaoEmpenhoExtra has its own slot, apart from frmPosicaoEmpenho above. The two
            ' forms are created, disposed and reset independently.
            Return My.Forms.frmPosicaoEmpenhoExtra
        End Get
        Set(ByVal value As frmPosicaoEmpenhoExtra)
            My.Forms.frmPosicaoEmpenhoExtra = value
        End Set
    End Property

    Public Shared Property frmProgramaOrgaoUnidade() As frmProgramaOrgaoUnidade
        Get
            Return My.Forms.frmProgramaOrgaoUnidade
        End Get
        Set(ByVal value As frmProgramaOrgaoUnidade)
            My.Forms.frmProgramaOrgaoUnidade = value
        End Set
    End Property

    Public Shared Property frmProgramaTrabGoverno() As frmProgramaTrabGoverno
        Get
            Return My.Forms.frmProgramaTrabGoverno
        End Get
        Set(ByVal value As frmProgramaTrabGoverno)
            My.Forms.frmProgramaTrabGoverno = value
        End Set
    End Property

    Public Shared Property frmQuadroRendaLocal() As frmQuadroRendaLocal
        Get
            Return My.Forms.frmQuadroRendaLocal
        End Get
        Set(ByVal value As frmQuadroRendaLocal)
            My.Forms.frmQuadroRendaLocal = value
        End Set
    End Property

    Public Shared Property frmQuitacaoConvenio() As frmQuitacaoConvenio
        Get
            Return My.Forms.frmQuitacaoConvenio
        End Get
        Set(ByVal value As frmQuitacaoConvenio)
            My.Forms.frmQuitacaoConvenio = value
        End Set
    End Property

    Public Shared Property frmRateioReceitaFonteAutomatico() As frmRateioReceitaFonteAutomatico
        Get
            Return My.Forms.frmRateioReceitaFonteAutomatico
        End Get
        Set(ByVal value As frmRateioReceitaFonteAutomatico)
            My.Forms.frmRateioReceitaFonteAutomatico = value
        End Set
    End Property

    Public Shared Property frmRazaoContrato() As frmRazaoContrato
        Get
            Return My.Forms.frmRazaoContrato
        End Get
        Set(ByVal value As frmRazaoContrato)
            My.Forms.frmRazaoContrato = value
        End Set
    End Property

    Public Shared Property frmRazaoCredor() As frmRazaoCredor
        Get
            Return My.Forms.frmRazaoCredor
        End Get
        Set(ByVal value As frmRazaoCredor)
            My.Forms.frmRazaoCredor = value
        End Set
    End Property

    Public Shared Property frmRazaoDespesa() As frmRazaoDespesa
        Get
            Return My.Forms.frmRazaoDespesa
        End Get
        Set(ByVal value As frmRazaoDespesa)
            My.Forms.frmRazaoDespesa = value
        End Set
    End Property

    Public Shared Property frmRazaoReceita() As frmRazaoReceita
        Get
            Return My.Forms.frmRazaoReceita
        End Get
        Set(ByVal value As frmRazaoReceita)
            My.Forms.frmRazaoReceita = value
        End Set
    End Property

    Public Shared Property frmReceitaTCUIncisoXII() As frmReceitaTCUIncisoXII
        Get
            Return My.Forms.frmReceitaTCUIncisoXII
        End Get
        Set(ByVal value As frmReceitaTCUIncisoXII)
            My.Forms.frmReceitaTCUIncisoXII = value
        End Set
    End Property

    Public Shared Property frmRelacaoAdtosConcedidos() As frmRelacaoAdtosConcedidos
        Get
            Return My.Forms.frmRelacaoAdtosConcedidos
        End Get
        Set(ByVal value As frmRelacaoAdtosConcedidos)
            My.Forms.frmRelacaoAdtosConcedidos = value
        End Set
    End Property

    Public Shared Property frmRelacaoDesdobramentoDespesa() As frmRelacaoDesdobramentoDespesa
        Get
            Return My.Forms.frmRelacaoDesdobramentoDespesa
        End Get
        Set(ByVal value As frmRelacaoDesdobramentoDespesa)
            My.Forms.frmRelacaoDesdobramentoDespesa = value
        End Set
    End Property

    Public Shared Property frmRelacaoDespesa() As frmRelacaoDespesa
        Get
            Return My.Forms.frmRelacaoDespesa
        End Get
        Set(ByVal value As frmRelacaoDespesa)
            My.Forms.frmRelacaoDespesa = value
        End Set
    End Property

    Public Shared Property frmRelacaoEmpenho() As frmRelacaoEmpenho
        Get
            Return My.Forms.frmRelacaoEmpenho
        End Get
        Set(ByVal value As frmRelacaoEmpenho)
            My.Forms.frmRelacaoEmpenho = value
        End Set
    End Property

    Public Shared Property frmRelacaoFornecedor() As frmRelacaoFornecedor
        Get
            Return My.Forms.frmRelacaoFornecedor
        End Get
        Set(ByVal value As frmRelacaoFornecedor)
            My.Forms.frmRelacaoFornecedor = value
        End Set
    End Property

    Public Shared Property frmRelacaoNomes() As frmRelacaoNomes
        Get
            Return My.Forms.frmRelacaoNomes
        End Get
        Set(ByVal value As frmRelacaoNomes)
            My.Forms.frmRelacaoNomes = value
        End Set
    End Property

    Public Shared Property frmRelacaoPagamentoPorData() As frmRelacaoPagamentoPorData
        Get
            Return My.Forms.frmRelacaoPagamentoPorData
        End Get
        Set(ByVal value As frmRelacaoPagamentoPorData)
            My.Forms.frmRelacaoPagamentoPorData = value
        End Set
    End Property

    Public Shared Property frmRelacaoReceita() As frmRelacaoReceita
        Get
            Return My.Forms.frmRelacaoReceita
        End Get
        Set(ByVal value As frmRelacaoReceita)
            My.Forms.frmRelacaoReceita = value
        End Set
    End Property

    Public Shared Property frmRelacContaSinteticaImportaDados() As frmRelacContaSinteticaImportaDados
        Get
            Return My.Forms.frmRelacContaSinteticaImportaDados
        End Get
        Set(ByVal value As frmRelacContaSinteticaImportaDados)
            My.Forms.frmRelacContaSinteticaImportaDados = value
        End Set
    End Property

    Public Shared Property frmRelacionaNaturezasSIOPE() As frmRelacionaNaturezasSIOPE
        Get
            Return My.Forms.frmRelacionaNaturezasSIOPE
        End Get
        Set(ByVal value As frmRelacionaNaturezasSIOPE)
            My.Forms.frmRelacionaNaturezasSIOPE = value
        End Set
    End Property

    Public Shared Property frmRelacionaFonteDestinacaoSICONFI() As frmRelacionaFonteDestinacaoSICONFI
        Get
            Return My.Forms.frmRelacionaFonteDestinacaoSICONFI
        End Get
        Set(ByVal value As frmRelacionaFonteDestinacaoSICONFI)
            My.Forms.frmRelacionaFonteDestinacaoSICONFI = value
        End Set
    End Property

    Public Shared Property frmRelacionaNaturezasSIOPS() As frmRelacionaNaturezasSIOPS
        Get
            Return My.Forms.frmRelacionaNaturezasSIOPS
        End Get
        Set(ByVal value As frmRelacionaNaturezasSIOPS)
            My.Forms.frmRelacionaNaturezasSIOPS = value
        End Set
    End Property

    Public Shared Property frmRelAlteracaoMovimentoCredito() As frmRelAlteracaoMovimentoCredito
        Get
            Return My.Forms.frmRelAlteracaoMovimentoCredito
        End Get
        Set(ByVal value As frmRelAlteracaoMovimentoCredito)
            My.Forms.frmRelAlteracaoMovimentoCredito = value
        End Set
    End Property

    Public Shared Property frmRelAnexo12AUDESP() As frmRelAnexo12AUDESP
        Get
            Return My.Forms.frmRelAnexo12AUDESP
        End Get
        Set(ByVal value As frmRelAnexo12AUDESP)
            My.Forms.frmRelAnexo12AUDESP = value
        End Set
    End Property

    Public Shared Property frmRelLRF560DespesaPessoal() As frmRelLRF560DespesaPessoal
        Get
            Return My.Forms.frmRelLRF560DespesaPessoal
        End Get
        Set(ByVal value As frmRelLRF560DespesaPessoal)
            My.Forms.frmRelLRF560DespesaPessoal = value
        End Set
    End Property

    Public Shared Property frmRelLRF560DespesaPessoal2021() As frmRelLRF560DespesaPessoal2021
        Get
            ' frmRelLRF560DespesaPessoal2021 is a separate type from frmRelLRF560DespesaPessoal
            ' above. Each keeps its own instance, and the two can be open at the same time.
            Return My.Forms.frmRelLRF560DespesaPessoal2021
        End Get
        Set(ByVal value As frmRelLRF560DespesaPessoal2021)
            My.Forms.frmRelLRF560DespesaPessoal2021 = value
        End Set
    End Property

    Public Shared Property frmRelLRF560RCLRP() As frmRelLRF560RCLRP
        Get
            Return My.Forms.frmRelLRF560RCLRP
        End Get
        Set(ByVal value As frmRelLRF560RCLRP)
            My.Forms.frmRelLRF560RCLRP = value
        End Set
    End Property

    Public Shared Property frmRelLRFResultadoNominal() As frmRelLRFResultadoNominal
        Get
            Return My.Forms.frmRelLRFResultadoNominal
        End Get
        Set(ByVal value As frmRelLRFResultadoNominal)
            My.Forms.frmRelLRFResultadoNominal = value
        End Set
    End Property

    Public Shared Property frmRelPrevisaoVencimentoRetencao() As frmRelPrevisaoVencimentoRetencao
        Get
            Return My.Forms.frmRelPrevisaoVencimentoRetencao
        End Get
        Set(ByVal value As frmRelPrevisaoVencimentoRetencao)
            My.Forms.frmRelPrevisaoVencimentoRetencao = value
        End Set
    End Property

    Public Shared Property frmRelRazaoContas() As frmRelRazaoContas
        Get
            Return My.Forms.frmRelRazaoContas
        End Get
        Set(ByVal value As frmRelRazaoContas)
            My.Forms.frmRelRazaoContas = value
        End Set
    End Property

    Public Shared Property frmRelReceitaDespesa() As frmRelReceitaDespesa
        Get
            Return My.Forms.frmRelReceitaDespesa
        End Get
        Set(ByVal value As frmRelReceitaDespesa)
            My.Forms.frmRelReceitaDespesa = value
        End Set
    End Property

    Public Shared Property frmRelSIOPS() As frmRelSIOPS
        Get
            Return My.Forms.frmRelSIOPS
        End Get
        Set(ByVal value As frmRelSIOPS)
            My.Forms.frmRelSIOPS = value
        End Set
    End Property

    Public Shared Property frmRelResultadoPrimarioLRF() As frmRelResultadoPrimarioLRF
        Get
            Return My.Forms.frmRelResultadoPrimarioLRF
        End Get
        Set(ByVal value As frmRelResultadoPrimarioLRF)
            My.Forms.frmRelResultadoPrimarioLRF = value
        End Set
    End Property

    Public Shared Property frmRendaLocal() As frmRendaLocal
        Get
            Return My.Forms.frmRendaLocal
        End Get
        Set(ByVal value As frmRendaLocal)
            My.Forms.frmRendaLocal = value
        End Set
    End Property

    Public Shared Property frmResumoDespesaOrcam() As frmResumoDespesaOrcam
        Get
            Return My.Forms.frmResumoDespesaOrcam
        End Get
        Set(ByVal value As frmResumoDespesaOrcam)
            My.Forms.frmResumoDespesaOrcam = value
        End Set
    End Property

    Public Shared Property frmResumoDespesaReceitaDiaria() As frmResumoDespesaReceitaDiaria
        Get
            Return My.Forms.frmResumoDespesaReceitaDiaria
        End Get
        Set(ByVal value As frmResumoDespesaReceitaDiaria)
            My.Forms.frmResumoDespesaReceitaDiaria = value
        End Set
    End Property

    Public Shared Property frmResumoDespSecundaria() As frmResumoDespSecundaria
        Get
            Return My.Forms.frmResumoDespSecundaria
        End Get
        Set(ByVal value As frmResumoDespSecundaria)
            My.Forms.frmResumoDespSecundaria = value
        End Set
    End Property

    Public Shared Property frmResumoReceita() As frmResumoReceita
        Get
            Return My.Forms.frmResumoReceita
        End Get
        Set(ByVal value As frmResumoReceita)
            My.Forms.frmResumoReceita = value
        End Set
    End Property

    Public Shared Property frmSaldoBanco() As frmSaldoBanco
        Get
            Return My.Forms.frmSaldoBanco
        End Get
        Set(ByVal value As frmSaldoBanco)
            My.Forms.frmSaldoBanco = value
        End Set
    End Property

    Public Shared Property frmSaldoDespesa() As frmSaldoDespesa
        Get
            Return My.Forms.frmSaldoDespesa
        End Get
        Set(ByVal value As frmSaldoDespesa)
            My.Forms.frmSaldoDespesa = value
        End Set
    End Property

    Public Shared Property frmSelecaoEstornoLiquidacao() As frmSelecaoEstornoLiquidacao
        Get
            Return My.Forms.frmSelecaoEstornoLiquidacao
        End Get
        Set(ByVal value As frmSelecaoEstornoLiquidacao)
            My.Forms.frmSelecaoEstornoLiquidacao = value
        End Set
    End Property

    Public Shared Property frmSelecionaContaLancamento() As frmSelecionaContaLancamento
        Get
            Return My.Forms.frmSelecionaContaLancamento
        End Get
        Set(ByVal value As frmSelecionaContaLancamento)
            My.Forms.frmSelecionaContaLancamento = value
        End Set
    End Property

    Public Shared Property frmSinteseExecucaoOrc() As frmSinteseExecucaoOrc
        Get
            Return My.Forms.frmSinteseExecucaoOrc
        End Get
        Set(ByVal value As frmSinteseExecucaoOrc)
            My.Forms.frmSinteseExecucaoOrc = value
        End Set
    End Property

    Public Shared Property frmSituacaoEmpenho() As frmSituacaoEmpenho
        Get
            ' frmSituacaoEmpenho, frmSituacaoEmpenhoExtra and frmSituacaoEmpenhoRestos are three
            ' types with three slots. Assigning Nothing to one disposes only that one.
            Return My.Forms.frmSituacaoEmpenho
        End Get
        Set(ByVal value As frmSituacaoEmpenho)
            My.Forms.frmSituacaoEmpenho = value
        End Set
    End Property

    Public Shared Property frmSituacaoEmpenhoExtra() As frmSituacaoEmpenhoExtra
        Get
            Return My.Forms.frmSituacaoEmpenhoExtra
        End Get
        Set(ByVal value As frmSituacaoEmpenhoExtra)
            My.Forms.frmSituacaoEmpenhoExtra = value
        End Set
    End Property

    Public Shared Property frmSituacaoEmpenhoRestos() As frmSituacaoEmpenhoRestos
        Get
            Return My.Forms.frmSituacaoEmpenhoRestos
        End Get
        Set(ByVal value As frmSituacaoEmpenhoRestos)
            My.Forms.frmSituacaoEmpenhoRestos = value
        End Set
    End Property

    Public Shared Property frmSubEmpenhoEmitidoAnulado() As frmSubEmpenhoEmitidoAnulado
        Get
            Return My.Forms.frmSubEmpenhoEmitidoAnulado
        End Get
        Set(ByVal value As frmSubEmpenhoEmitidoAnulado)
            My.Forms.frmSubEmpenhoEmitidoAnulado = value
        End Set
    End Property

    Public Shared Property frmTermoDiario() As frmTermoDiario
        Get
            Return My.Forms.frmTermoDiario
        End Get
        Set(ByVal value As frmTermoDiario)
            My.Forms.frmTermoDiario = value
        End Set
    End Property

    Public Shared Property frmTipoContaCorrente() As frmTipoContaCorrente
        Get
            Return My.Forms.frmTipoContaCorrente
        End Get
        Set(ByVal value As frmTipoContaCorrente)
            My.Forms.frmTipoContaCorrente = value
        End Set
    End Property

    Public Shared Property frmTributosArrecTCUIncisoI() As frmTributosArrecTCUIncisoI
        Get
            Return My.Forms.frmTributosArrecTCUIncisoI
        End Get
        Set(ByVal value As frmTributosArrecTCUIncisoI)
            My.Forms.frmTributosArrecTCUIncisoI = value
        End Set
    End Property

    Public Shared Property frmUnidadeOrcamentariaTCERS() As frmUnidadeOrcamentariaTCERS
        Get
            Return My.Forms.frmUnidadeOrcamentariaTCERS
        End Get
        Set(ByVal value As frmUnidadeOrcamentariaTCERS)
            My.Forms.frmUnidadeOrcamentariaTCERS = value
        End Set
    End Property

    Public Shared Property frmValoresEmpenho() As frmValoresEmpenho
        Get
            Return My.Forms.frmValoresEmpenho
        End Get
        Set(ByVal value As frmValoresEmpenho)
            My.Forms.frmValoresEmpenho = value
        End Set
    End Property

    Public Shared Property frmVariacaoPatrimonialRPPSEspecial() As frmVariacaoPatrimonialRPPSEspecial
        Get
            Return My.Forms.frmVariacaoPatrimonialRPPSEspecial
        End Get
        Set(ByVal value As frmVariacaoPatrimonialRPPSEspecial)
            My.Forms.frmVariacaoPatrimonialRPPSEspecial = value
        End Set
    End Property

    Public Shared Property frmNrParcelaConvenio() As frmNrParcelaConvenio
        Get
            Return My.Forms.frmNrParcelaConvenio
        End Get
        Set(ByVal value As frmNrParcelaConvenio)
            My.Forms.frmNrParcelaConvenio = value
        End Set
    End Property

    Public Shared Property mdiPrincipal() As Object
        Get
            ' Returns modFuncoesGerais.mdiPrincipal as it stands and builds nothing, so an empty
            ' value comes back as Nothing. Because the type is Object, callers reach its members
            ' only by late binding, which needs Option Strict Off in the calling file, or after
            ' casting to the concrete window type.
            Return modFuncoesGerais.mdiPrincipal
        End Get
        Set(ByVal value As Object)
            ' Accepts any object, with no type check, and the previous value is neither closed nor
            ' disposed. Code that reads modFuncoesGerais.mdiPrincipal directly sees the new value
            ' at once, because it is the same storage.
            modFuncoesGerais.mdiPrincipal = value
        End Set
    End Property

    Public Shared Property frmJustificativaOCP() As frmJustificativaOCP
        Get
            ' Adding another form here means writing a property like this one for a Form subclass
            ' of this project that has a parameterless constructor. My.Forms only exposes such
            ' forms, so the reference would not compile otherwise.
            Return My.Forms.frmJustificativaOCP
        End Get
        Set(ByVal value As frmJustificativaOCP)
            My.Forms.frmJustificativaOCP = value
        End Set
    End Property

    Public Shared Property frmArgumentosContrato() As frmArgumentosContrato
        Get
            ' frmArgumentosContrato and frmArgumentosBanco are distinct types. Each has its own
            ' default instance, so state left in one is never seen through the other.
            Return My.Forms.frmArgumentosContrato
        End Get
        Set(ByVal value As frmArgumentosContrato)
            My.Forms.frmArgumentosContrato = value
        End Set
    End Property

    Public Shared Property frmAjusteMetodologico() As frmAjusteMetodologico
        Get
            Return My.Forms.frmAjusteMetodologico
        End Get
        Set(ByVal value As frmAjusteMetodologico)
            My.Forms.frmAjusteMetodologico = value
        End Set
    End Property

    Public Shared Property frmTCEMGAnexoVIIPrestacaoContasAdiantamentos() As frmTCEMGAnexoVIIPrestacaoContasAdiantamentos
        Get
            ' As with every My.Forms entry, the first read pays for the whole constructor before
            ' the caller's next statement runs. This holds even when the caller only means to set
            ' a value before showing the form.
            Return My.Forms.frmTCEMGAnexoVIIPrestacaoContasAdiantamentos
        End Get
        Set(ByVal value As frmTCEMGAnexoVIIPrestacaoContasAdiantamentos)
            My.Forms.frmTCEMGAnexoVIIPrestacaoContasAdiantamentos = value
        End Set
    End Property

End Class
