''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TempoSerForms

    ''' <summary>
    ''' Reading returns the default instance held by My.Forms. My.Forms builds a new
    ''' frmCertidaoRemocao when none exists or the last one was disposed, so this never returns
    ''' Nothing, and a closed screen comes back as a new object.
    ''' </summary>
    Public Shared Property frmCertidaoRemocao As frmCertidaoRemocao
        Get
            Return My.Forms.frmCertidaoRemocao
        End Get
        Set(ByVal value As frmCertidaoRemocao)
            ' My.Forms accepts only Nothing or the instance it already holds; any other form
            ' object raises ArgumentException, so a caller cannot swap in its own instance.
            My.Forms.frmCertidaoRemocao = value
        End Set
    End Property

    Public Shared Property frmCertidaoTempoServico As frmCertidaoTempoServico
        Get
            ' Default instances are kept per thread, so reading this on another thread yields a
            ' different object from the one the main window shows.
            Return My.Forms.frmCertidaoTempoServico
        End Get
        Set(ByVal value As frmCertidaoTempoServico)
            ' Assigning the instance already held does nothing; assigning Nothing disposes it even
            ' while it is on screen.
            My.Forms.frmCertidaoTempoServico = value
        End Set
    End Property

    ''' <summary>
    ''' If frmCTCEmissao's own constructor reads this property, My.Forms raises
    ''' InvalidOperationException rather than recursing.
    ''' </summary>
    Public Shared Property frmCTCEmissao As frmCTCEmissao
        Get
            Return My.Forms.frmCTCEmissao
        End Get
        Set(ByVal value As frmCTCEmissao)
            My.Forms.frmCTCEmissao = value
        End Set
    End Property

    Public Shared Property frmCTCparametrizacao As frmCTCparametrizacao
        Get
            ' Merely testing this against Nothing creates the form, since the getter builds one on
            ' demand.
            Return My.Forms.frmCTCparametrizacao
        End Get
        Set(ByVal value As frmCTCparametrizacao)
            My.Forms.frmCTCparametrizacao = value
        End Set
    End Property

    Public Shared Property frmDemostrativoTempoAnterior As frmDemostrativoTempoAnterior
        Get
            ' None of these properties keep state of their own; each form's lifetime is wholly
            ' that of My.Forms.
            Return My.Forms.frmDemostrativoTempoAnterior
        End Get
        Set(ByVal value As frmDemostrativoTempoAnterior)
            My.Forms.frmDemostrativoTempoAnterior = value
        End Set
    End Property

    Public Shared Property frmExpectativaAposentadoria As frmExpectativaAposentadoria
        Get
            Return My.Forms.frmExpectativaAposentadoria
        End Get
        Set(ByVal value As frmExpectativaAposentadoria)
            My.Forms.frmExpectativaAposentadoria = value
        End Set
    End Property

    Public Shared Property frmFaixaTempo As frmFaixaTempo
        Get
            ' Closing a form shown modelessly disposes it, so the next read here builds a new one.
            ' A form shown with ShowDialog is only hidden on close and comes back with its earlier
            ' state.
            Return My.Forms.frmFaixaTempo
        End Get
        Set(ByVal value As frmFaixaTempo)
            My.Forms.frmFaixaTempo = value
        End Set
    End Property

    Public Shared Property frmGeracaoPeriodosTempoServico As frmGeracaoPeriodosTempoServico
        Get
            Return My.Forms.frmGeracaoPeriodosTempoServico
        End Get
        Set(ByVal value As frmGeracaoPeriodosTempoServico)
            ' Reading right after assigning Nothing yields a new instance, so values a caller left
            ' on the old one are gone.
            My.Forms.frmGeracaoPeriodosTempoServico = value
        End Set
    End Property

    Public Shared Property frmListaProgressaoFaixaTempo As frmListaProgressaoFaixaTempo
        Get
            Return My.Forms.frmListaProgressaoFaixaTempo
        End Get
        Set(ByVal value As frmListaProgressaoFaixaTempo)
            My.Forms.frmListaProgressaoFaixaTempo = value
        End Set
    End Property

    Public Shared Property frmMapaLicencaPremio As frmMapaLicencaPremio
        Get
            Return My.Forms.frmMapaLicencaPremio
        End Get
        Set(ByVal value As frmMapaLicencaPremio)
            ' Only Nothing is accepted here, as for every property in this class.
            My.Forms.frmMapaLicencaPremio = value
        End Set
    End Property

    Public Shared Property frmMovimentoFaixaTempo As frmMovimentoFaixaTempo
        Get
            Return My.Forms.frmMovimentoFaixaTempo
        End Get
        Set(ByVal value As frmMovimentoFaixaTempo)
            My.Forms.frmMovimentoFaixaTempo = value
        End Set
    End Property

    Public Shared Property frmMovimentoParcelasPecunia As frmMovimentoParcelasPecunia
        Get
            Return My.Forms.frmMovimentoParcelasPecunia
        End Get
        Set(ByVal value As frmMovimentoParcelasPecunia)
            ' Assigning Nothing while another screen still holds a reference to this form leaves
            ' that screen with a disposed object.
            My.Forms.frmMovimentoParcelasPecunia = value
        End Set
    End Property

    Public Shared Property frmMovtoGeracaoBeneficioMatricula As frmMovtoGeracaoBeneficioMatricula
        Get
            Return My.Forms.frmMovtoGeracaoBeneficioMatricula
        End Get
        Set(ByVal value As frmMovtoGeracaoBeneficioMatricula)
            My.Forms.frmMovtoGeracaoBeneficioMatricula = value
        End Set
    End Property

    Public Shared Property frmParametrosFxVerbas As frmParametrosFxVerbas
        Get
            Return My.Forms.frmParametrosFxVerbas
        End Get
        Set(ByVal value As frmParametrosFxVerbas)
            My.Forms.frmParametrosFxVerbas = value
        End Set
    End Property

    Public Shared Property frmParamLeiComp17320 As frmParamLeiComp17320
        Get
            ' Each getter runs the form's constructor on first read, so a failure there surfaces
            ' at the caller's read of the property.
            Return My.Forms.frmParamLeiComp17320
        End Get
        Set(ByVal value As frmParamLeiComp17320)
            My.Forms.frmParamLeiComp17320 = value
        End Set
    End Property

    Public Shared Property frmPlanilhaAposentadoria As frmPlanilhaAposentadoria
        Get
            Return My.Forms.frmPlanilhaAposentadoria
        End Get
        Set(ByVal value As frmPlanilhaAposentadoria)
            My.Forms.frmPlanilhaAposentadoria = value
        End Set
    End Property

    Public Shared Property frmRelCertidaoTSPeriodo As frmRelCertidaoTSPeriodo
        Get
            Return My.Forms.frmRelCertidaoTSPeriodo
        End Get
        Set(ByVal value As frmRelCertidaoTSPeriodo)
            My.Forms.frmRelCertidaoTSPeriodo = value
        End Set
    End Property

    Public Shared Property frmReversaoTempoServico As frmReversaoTempoServico
        Get
            ' Reading the property twice without closing the form returns the same object both
            ' times.
            Return My.Forms.frmReversaoTempoServico
        End Get
        Set(ByVal value As frmReversaoTempoServico)
            My.Forms.frmReversaoTempoServico = value
        End Set
    End Property

    Public Shared Property frmTempoAnterior As frmTempoAnterior
        Get
            Return My.Forms.frmTempoAnterior
        End Get
        Set(ByVal value As frmTempoAnterior)
            My.Forms.frmTempoAnterior = value
        End Set
    End Property

    Public Shared Property frmTipoEmpresa As frmTipoEmpresa
        Get
            Return My.Forms.frmTipoEmpresa
        End Get
        Set(ByVal value As frmTipoEmpresa)
            ' Setting this to a new frmTipoEmpresa fails, because the setter forwards to My.Forms.
            My.Forms.frmTipoEmpresa = value
        End Set
    End Property

End Class
