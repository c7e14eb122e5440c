''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class MovimentForms

    ''' <summary>
    ''' Reading this property never yields Nothing, because My.Forms builds a form whenever none is
    ''' alive. A test such as "Is Nothing" on it therefore always fails and opens a new screen in
    ''' the process, so code that only needs to know whether the screen exists cannot ask this
    ''' property.
    ''' </summary>
    Public Shared Property frmControleFrequencia As frmControleFrequencia
        Get
            ' The first read runs the form's constructor and builds its controls but does not show
            ' the form; Load fires only when Show is later called on the instance returned here.
            Return My.Forms.frmControleFrequencia
        End Get
        Set(ByVal value As frmControleFrequencia)
            ' My.Forms accepts only Nothing or the instance it already holds. Assigning any other
            ' frmControleFrequencia throws ArgumentException, so to get a fresh screen, set
            ' Nothing and then read the property again.
            My.Forms.frmControleFrequencia = value
        End Set
    End Property

    ''' <summary>
    ''' This class keeps no copy of its own, and each read goes to My.Forms. A reference a caller
    ''' saved earlier can still point to a form disposed since then, so read the property again
    ''' rather than reusing it.
    ''' </summary>
    Public Shared Property frmControleFrequenciaOcorrencia As frmControleFrequenciaOcorrencia
        Get
            ' My.Forms also replaces an instance whose IsDisposed is true. Once this screen has
            ' been closed and disposed, the next read gives a new form with its fields empty.
            Return My.Forms.frmControleFrequenciaOcorrencia
        End Get
        Set(ByVal value As frmControleFrequenciaOcorrencia)
            ' Setting Nothing disposes the live form, which removes it from the screen if it is
            ' showing. Anything typed into it and not saved is lost.
            My.Forms.frmControleFrequenciaOcorrencia = value
        End Set
    End Property

    ''' <summary>
    ''' Default instances are held per thread. A read from a thread other than the one that opened
    ''' the screen gets a separate form that has not been shown, not the one the user sees.
    ''' </summary>
    Public Shared Property frmControleFrequenciaVerba As frmControleFrequenciaVerba
        Get
            ' Reading this from inside frmControleFrequenciaVerba's own constructor makes My.Forms
            ' raise InvalidOperationException, because the instance is still being built.
            Return My.Forms.frmControleFrequenciaVerba
        End Get
        Set(ByVal value As frmControleFrequenciaVerba)
            My.Forms.frmControleFrequenciaVerba = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoMovFixo As frmDemonstrativoMovFixo
        Get
            ' Every caller that reads this gets the same object until it is disposed. A value one
            ' screen sets on this form is therefore seen by the next screen that reads it.
            Return My.Forms.frmDemonstrativoMovFixo
        End Get
        Set(ByVal value As frmDemonstrativoMovFixo)
            My.Forms.frmDemonstrativoMovFixo = value
        End Set
    End Property

    ''' <summary>
    ''' The property's name and type follow the form class, as does the My.Forms member behind it.
    ''' Renaming the form means changing all three together.
    ''' </summary>
    Public Shared Property frmDemonstrativoMovVariavel As frmDemonstrativoMovVariavel
        Get
            Return My.Forms.frmDemonstrativoMovVariavel
        End Get
        Set(ByVal value As frmDemonstrativoMovVariavel)
            My.Forms.frmDemonstrativoMovVariavel = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoPagamentoIndevido As frmDemonstrativoPagamentoIndevido
        Get
            ' Reading one screen here never creates another; each property builds only its own
            ' form.
            Return My.Forms.frmDemonstrativoPagamentoIndevido
        End Get
        Set(ByVal value As frmDemonstrativoPagamentoIndevido)
            My.Forms.frmDemonstrativoPagamentoIndevido = value
        End Set
    End Property

    Public Shared Property frmHistoricoMensalAfastFalta As frmHistoricoMensalAfastFalta
        Get
            Return My.Forms.frmHistoricoMensalAfastFalta
        End Get
        Set(ByVal value As frmHistoricoMensalAfastFalta)
            My.Forms.frmHistoricoMensalAfastFalta = value
        End Set
    End Property

    ''' <summary>
    ''' The import screens below are independent default instances. Opening or disposing
    ''' frmImportacaoMv leaves frmImportacaoMvAfastamento and the others as they are.
    ''' </summary>
    Public Shared Property frmImportacaoMv As frmImportacaoMv
        Get
            Return My.Forms.frmImportacaoMv
        End Get
        Set(ByVal value As frmImportacaoMv)
            ' The setter does nothing when handed the same instance My.Forms already holds, so
            ' assigning a form back to itself neither disposes nor replaces it.
            My.Forms.frmImportacaoMv = value
        End Set
    End Property

    Public Shared Property frmImportacaoMvAfastamento As frmImportacaoMvAfastamento
        Get
            Return My.Forms.frmImportacaoMvAfastamento
        End Get
        Set(ByVal value As frmImportacaoMvAfastamento)
            My.Forms.frmImportacaoMvAfastamento = value
        End Set
    End Property

    Public Shared Property frmImportacaoMvContrato As frmImportacaoMvContrato
        Get
            Return My.Forms.frmImportacaoMvContrato
        End Get
        Set(ByVal value As frmImportacaoMvContrato)
            My.Forms.frmImportacaoMvContrato = value
        End Set
    End Property

    Public Shared Property frmImportacaoMvFaltas As frmImportacaoMvFaltas
        Get
            Return My.Forms.frmImportacaoMvFaltas
        End Get
        Set(ByVal value As frmImportacaoMvFaltas)
            My.Forms.frmImportacaoMvFaltas = value
        End Set
    End Property

    Public Shared Property frmImportacaoMvFixo As frmImportacaoMvFixo
        Get
            Return My.Forms.frmImportacaoMvFixo
        End Get
        Set(ByVal value As frmImportacaoMvFixo)
            My.Forms.frmImportacaoMvFixo = value
        End Set
    End Property

    ''' <summary>
    ''' Because the class is Friend, only code in the same assembly can reach these screens through
    ''' it.
    ''' </summary>
    Public Shared Property frmInstalacaoMovimento As frmInstalacaoMovimento
        Get
            Return My.Forms.frmInstalacaoMovimento
        End Get
        Set(ByVal value As frmInstalacaoMovimento)
            My.Forms.frmInstalacaoMovimento = value
        End Set
    End Property

    Public Shared Property frmLicencaPremio As frmLicencaPremio
        Get
            Return My.Forms.frmLicencaPremio
        End Get
        Set(ByVal value As frmLicencaPremio)
            My.Forms.frmLicencaPremio = value
        End Set
    End Property

    Public Shared Property frmLimitesFaltaAfastamento As frmLimitesFaltaAfastamento
        Get
            Return My.Forms.frmLimitesFaltaAfastamento
        End Get
        Set(ByVal value As frmLimitesFaltaAfastamento)
            My.Forms.frmLimitesFaltaAfastamento = value
        End Set
    End Property

    ''' <summary>
    ''' A form kept hidden rather than closed is not disposed. The next read returns it with
    ''' whatever its fields last held.
    ''' </summary>
    Public Shared Property frmMovimentoAfastamento As frmMovimentoAfastamento
        Get
            Return My.Forms.frmMovimentoAfastamento
        End Get
        Set(ByVal value As frmMovimentoAfastamento)
            My.Forms.frmMovimentoAfastamento = value
        End Set
    End Property

    Public Shared Property frmMovimentoAfastamentoIntervalo As frmMovimentoAfastamentoIntervalo
        Get
            Return My.Forms.frmMovimentoAfastamentoIntervalo
        End Get
        Set(ByVal value As frmMovimentoAfastamentoIntervalo)
            My.Forms.frmMovimentoAfastamentoIntervalo = value
        End Set
    End Property

    Public Shared Property frmMovimentoEscala As frmMovimentoEscala
        Get
            Return My.Forms.frmMovimentoEscala
        End Get
        Set(ByVal value As frmMovimentoEscala)
            My.Forms.frmMovimentoEscala = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to Nothing while the form is shown modally disposes it, and control returns to
    ''' the code that showed it.
    ''' </summary>
    Public Shared Property frmMovimentoFalta As frmMovimentoFalta
        Get
            Return My.Forms.frmMovimentoFalta
        End Get
        Set(ByVal value As frmMovimentoFalta)
            My.Forms.frmMovimentoFalta = value
        End Set
    End Property

    Public Shared Property frmMovimentoFixo As frmMovimentoFixo
        Get
            Return My.Forms.frmMovimentoFixo
        End Get
        Set(ByVal value As frmMovimentoFixo)
            My.Forms.frmMovimentoFixo = value
        End Set
    End Property

    Public Shared Property frmMovimentoFuncao As frmMovimentoFuncao
        Get
            Return My.Forms.frmMovimentoFuncao
        End Get
        Set(ByVal value As frmMovimentoFuncao)
            My.Forms.frmMovimentoFuncao = value
        End Set
    End Property

    ''' <summary>
    ''' Reading the property inside a loop reuses the one live form and does not build a new one on
    ''' each pass.
    ''' </summary>
    Public Shared Property frmMovimentoMultiploVinculo As frmMovimentoMultiploVinculo
        Get
            Return My.Forms.frmMovimentoMultiploVinculo
        End Get
        Set(ByVal value As frmMovimentoMultiploVinculo)
            My.Forms.frmMovimentoMultiploVinculo = value
        End Set
    End Property

    Public Shared Property frmMovimentoRateio As frmMovimentoRateio
        Get
            Return My.Forms.frmMovimentoRateio
        End Get
        Set(ByVal value As frmMovimentoRateio)
            My.Forms.frmMovimentoRateio = value
        End Set
    End Property

    Public Shared Property frmMovimentoVariavel As frmMovimentoVariavel
        Get
            Return My.Forms.frmMovimentoVariavel
        End Get
        Set(ByVal value As frmMovimentoVariavel)
            My.Forms.frmMovimentoVariavel = value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter only forward to My.Forms and add no checks. Whatever My.Forms raises
    ''' reaches the caller unchanged.
    ''' </summary>
    Public Shared Property frmMVAfastamentoFalta As frmMVAfastamentoFalta
        Get
            Return My.Forms.frmMVAfastamentoFalta
        End Get
        Set(ByVal value As frmMVAfastamentoFalta)
            My.Forms.frmMVAfastamentoFalta = value
        End Set
    End Property

    Public Shared Property frmReajusteVerbas As frmReajusteVerbas
        Get
            Return My.Forms.frmReajusteVerbas
        End Get
        Set(ByVal value As frmReajusteVerbas)
            My.Forms.frmReajusteVerbas = value
        End Set
    End Property

    Public Shared Property frmRelMovRejeitados As frmRelMovRejeitados
        Get
            Return My.Forms.frmRelMovRejeitados
        End Get
        Set(ByVal value As frmRelMovRejeitados)
            My.Forms.frmRelMovRejeitados = value
        End Set
    End Property

    Public Shared Property frmRestituicaoPgtoIndevido As frmRestituicaoPgtoIndevido
        Get
            Return My.Forms.frmRestituicaoPgtoIndevido
        End Get
        Set(ByVal value As frmRestituicaoPgtoIndevido)
            My.Forms.frmRestituicaoPgtoIndevido = value
        End Set
    End Property

    ''' <summary>
    ''' A screen that must start clean on each use is typically set to Nothing before being read, so
    ''' that the read builds a new form.
    ''' </summary>
    Public Shared Property frmRetornoArquivoImportacao As frmRetornoArquivoImportacao
        Get
            Return My.Forms.frmRetornoArquivoImportacao
        End Get
        Set(ByVal value As frmRetornoArquivoImportacao)
            My.Forms.frmRetornoArquivoImportacao = value
        End Set
    End Property

    Public Shared Property frmSaldoNegativoBloqueio As frmSaldoNegativoBloqueio
        Get
            Return My.Forms.frmSaldoNegativoBloqueio
        End Get
        Set(ByVal value As frmSaldoNegativoBloqueio)
            My.Forms.frmSaldoNegativoBloqueio = value
        End Set
    End Property

    Public Shared Property frmSequenciaImportacao As frmSequenciaImportacao
        Get
            Return My.Forms.frmSequenciaImportacao
        End Get
        Set(ByVal value As frmSequenciaImportacao)
            My.Forms.frmSequenciaImportacao = value
        End Set
    End Property

    ''' <summary>
    ''' The last property ends the list. A new screen is added by copying this pattern with its own
    ''' form class as both name and type.
    ''' </summary>
    Public Shared Property frmVerbasBloqueio As frmVerbasBloqueio
        Get
            Return My.Forms.frmVerbasBloqueio
        End Get
        Set(ByVal value As frmVerbasBloqueio)
            My.Forms.frmVerbasBloqueio = value
        End Set
    End Property

End Class
