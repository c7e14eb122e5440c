''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class ContratoForms

    Public Shared Property frmAlteraDataAdmissao As frmAlteraDataAdmissao
        Get
            ' The first read of frmAlteraDataAdmissao runs its constructor, and so its
            ' InitializeComponent, inside this Get; later reads return the stored form without
            ' running them again, as long as it is not disposed.
            Return My.Forms.frmAlteraDataAdmissao
        End Get
        Set(ByVal value As frmAlteraDataAdmissao)
            My.Forms.frmAlteraDataAdmissao = value
        End Set
    End Property

    Public Shared Property frmAnotacoes As frmAnotacoes
        Get
            Return My.Forms.frmAnotacoes
        End Get
        Set(ByVal value As frmAnotacoes)
            ' Disposing through this setter also destroys the window if frmAnotacoes is still on
            ' screen, so a caller that clears it must not touch the old instance's controls
            ' afterwards.
            My.Forms.frmAnotacoes = value
        End Set
    End Property

    Public Shared Property frmBeneficiario As frmBeneficiario
        Get
            Return My.Forms.frmBeneficiario
        End Get
        Set(ByVal value As frmBeneficiario)
            My.Forms.frmBeneficiario = value
        End Set
    End Property

    Public Shared Property frmCriticasDocumentacao As frmCriticasDocumentacao
        Get
            ' My.Forms keeps its default instances per thread, so a read from a thread other than
            ' the UI's yields a separate frmCriticasDocumentacao, not the one the UI thread sees.
            Return My.Forms.frmCriticasDocumentacao
        End Get
        Set(ByVal value As frmCriticasDocumentacao)
            My.Forms.frmCriticasDocumentacao = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoPessoa As frmDemonstrativoPessoa
        Get
            Return My.Forms.frmDemonstrativoPessoa
        End Get
        Set(ByVal value As frmDemonstrativoPessoa)
            My.Forms.frmDemonstrativoPessoa = value
        End Set
    End Property

    Public Shared Property frmDependentesPessoa As frmDependentesPessoa
        Get
            ' frmDependentesPessoa and frmDependenteVerba are distinct types, each with its own
            ' slot, so both can be open at once and clearing one leaves the other untouched.
            Return My.Forms.frmDependentesPessoa
        End Get
        Set(ByVal value As frmDependentesPessoa)
            My.Forms.frmDependentesPessoa = value
        End Set
    End Property

    Public Shared Property frmDependenteVerba As frmDependenteVerba
        Get
            Return My.Forms.frmDependenteVerba
        End Get
        Set(ByVal value As frmDependenteVerba)
            My.Forms.frmDependenteVerba = value
        End Set
    End Property

    Public Shared Property frmHistoricoCargo As frmHistoricoCargo
        Get
            Return My.Forms.frmHistoricoCargo
        End Get
        Set(ByVal value As frmHistoricoCargo)
            ' Passing an instance other than Nothing or the one already held, for example a
            ' frmHistoricoCargo made with New, makes My.Forms throw ArgumentException; passing the
            ' held one back returns without any change.
            My.Forms.frmHistoricoCargo = value
        End Set
    End Property

    Public Shared Property frmHistoricoLotacao As frmHistoricoLotacao
        Get
            Return My.Forms.frmHistoricoLotacao
        End Get
        Set(ByVal value As frmHistoricoLotacao)
            My.Forms.frmHistoricoLotacao = value
        End Set
    End Property

    Public Shared Property frmHistoricoManutencao As frmHistoricoManutencao
        Get
            ' A form disposed by its own closing after Show is caught through IsDisposed on the
            ' next read, which then constructs a new frmHistoricoManutencao with fresh field
            ' values.
            Return My.Forms.frmHistoricoManutencao
        End Get
        Set(ByVal value As frmHistoricoManutencao)
            My.Forms.frmHistoricoManutencao = value
        End Set
    End Property

    Public Shared Property frmHistoricoMovimentacao As frmHistoricoMovimentacao
        Get
            Return My.Forms.frmHistoricoMovimentacao
        End Get
        Set(ByVal value As frmHistoricoMovimentacao)
            My.Forms.frmHistoricoMovimentacao = value
        End Set
    End Property

    Public Shared Property frmHistoricoRegistro As frmHistoricoRegistro
        Get
            ' The instance returned is the same one every other reader gets, so a field one caller
            ' sets on it is seen by the next until the form is cleared or disposed.
            Return My.Forms.frmHistoricoRegistro
        End Get
        Set(ByVal value As frmHistoricoRegistro)
            My.Forms.frmHistoricoRegistro = value
        End Set
    End Property

    Public Shared Property frmImprimeContrato As frmImprimeContrato
        Get
            Return My.Forms.frmImprimeContrato
        End Get
        Set(ByVal value As frmImprimeContrato)
            My.Forms.frmImprimeContrato = value
        End Set
    End Property

    Public Shared Property frmImprimeEtiqueta As frmImprimeEtiqueta
        Get
            ' Reading frmImprimeEtiqueta from within its own constructor, or from code that
            ' constructor calls, throws InvalidOperationException because My.Forms is already
            ' building it.
            Return My.Forms.frmImprimeEtiqueta
        End Get
        Set(ByVal value As frmImprimeEtiqueta)
            My.Forms.frmImprimeEtiqueta = value
        End Set
    End Property

    Public Shared Property frmMovimentoIndicadorFuncional As frmMovimentoIndicadorFuncional
        Get
            Return My.Forms.frmMovimentoIndicadorFuncional
        End Get
        Set(ByVal value As frmMovimentoIndicadorFuncional)
            My.Forms.frmMovimentoIndicadorFuncional = value
        End Set
    End Property

    Public Shared Property frmPessoa As frmPessoa
        Get
            ' An exception from frmPessoa's constructor reaches the reader of this property and no
            ' instance is stored, so the next read tries to build the form again.
            Return My.Forms.frmPessoa
        End Get
        Set(ByVal value As frmPessoa)
            My.Forms.frmPessoa = value
        End Set
    End Property

    Public Shared Property frmQuadroHorario As frmQuadroHorario
        Get
            Return My.Forms.frmQuadroHorario
        End Get
        Set(ByVal value As frmQuadroHorario)
            My.Forms.frmQuadroHorario = value
        End Set
    End Property

    Public Shared Property frmRegistroEmpregado As frmRegistroEmpregado
        Get
            ' The Get only builds frmRegistroEmpregado; the form is not shown by this read, and
            ' showing it is the caller's step.
            Return My.Forms.frmRegistroEmpregado
        End Get
        Set(ByVal value As frmRegistroEmpregado)
            My.Forms.frmRegistroEmpregado = value
        End Set
    End Property

    Public Shared Property frmReintegracao As frmReintegracao
        Get
            Return My.Forms.frmReintegracao
        End Get
        Set(ByVal value As frmReintegracao)
            My.Forms.frmReintegracao = value
        End Set
    End Property

    Public Shared Property frmRelacaoAniversariantes As frmRelacaoAniversariantes
        Get
            ' A frmRelacaoAniversariantes shown with ShowDialog is hidden rather than disposed on
            ' close, so the next read returns it with its previous state unless it was set to
            ' Nothing in between.
            Return My.Forms.frmRelacaoAniversariantes
        End Get
        Set(ByVal value As frmRelacaoAniversariantes)
            My.Forms.frmRelacaoAniversariantes = value
        End Set
    End Property

    Public Shared Property frmRelacaoCCDuplicada As frmRelacaoCCDuplicada
        Get
            Return My.Forms.frmRelacaoCCDuplicada
        End Get
        Set(ByVal value As frmRelacaoCCDuplicada)
            My.Forms.frmRelacaoCCDuplicada = value
        End Set
    End Property

    Public Shared Property frmRelacaoDependenteFunc As frmRelacaoDependenteFunc
        Get
            Return My.Forms.frmRelacaoDependenteFunc
        End Get
        Set(ByVal value As frmRelacaoDependenteFunc)
            My.Forms.frmRelacaoDependenteFunc = value
        End Set
    End Property

    Public Shared Property frmRelacaoDependentes As frmRelacaoDependentes
        Get
            ' This property cannot tell whether a frmRelacaoDependentes already exists, because
            ' its Get creates one whenever none is held.
            Return My.Forms.frmRelacaoDependentes
        End Get
        Set(ByVal value As frmRelacaoDependentes)
            My.Forms.frmRelacaoDependentes = value
        End Set
    End Property

    Public Shared Property frmRelacaoMatriculasCpf As frmRelacaoMatriculasCpf
        Get
            Return My.Forms.frmRelacaoMatriculasCpf
        End Get
        Set(ByVal value As frmRelacaoMatriculasCpf)
            My.Forms.frmRelacaoMatriculasCpf = value
        End Set
    End Property

    Public Shared Property frmRelacaoMolestiaGrave As frmRelacaoMolestiaGrave
        Get
            Return My.Forms.frmRelacaoMolestiaGrave
        End Get
        Set(ByVal value As frmRelacaoMolestiaGrave)
            My.Forms.frmRelacaoMolestiaGrave = value
        End Set
    End Property

    Public Shared Property frmRelacaoObitos As frmRelacaoObitos
        Get
            Return My.Forms.frmRelacaoObitos
        End Get
        Set(ByVal value As frmRelacaoObitos)
            ' Clearing frmRelacaoObitos while no instance is held leaves My.Forms unchanged and
            ' raises nothing.
            My.Forms.frmRelacaoObitos = value
        End Set
    End Property

    Public Shared Property frmRelacaoPresenca As frmRelacaoPresenca
        Get
            Return My.Forms.frmRelacaoPresenca
        End Get
        Set(ByVal value As frmRelacaoPresenca)
            My.Forms.frmRelacaoPresenca = value
        End Set
    End Property

    Public Shared Property frmTermoResponsabilidade As frmTermoResponsabilidade
        Get
            Return My.Forms.frmTermoResponsabilidade
        End Get
        Set(ByVal value As frmTermoResponsabilidade)
            ' The property's type is the concrete frmTermoResponsabilidade, so callers reach its
            ' public members without a cast.
            My.Forms.frmTermoResponsabilidade = value
        End Set
    End Property

End Class
