''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class ValeTranForms

    ''' <summary>
    ''' Reading any of these properties to test whether a screen is open defeats the test: the read
    ''' creates the form when none is held, so comparing the result with Nothing never gives True.
    ''' </summary>
    Public Shared Property frmAfastamentoFalta As frmAfastamentoFalta
        Get
            ' A held form that has been closed or disposed is not returned; the read builds a
            ' fresh instance in its place, so fields set on the old form are gone.
            Return My.Forms.frmAfastamentoFalta
        End Get
        Set(ByVal value As frmAfastamentoFalta)
            ' My.Forms only accepts Nothing here: assigning another instance of the form raises an
            ' ArgumentException, and assigning the instance already held does nothing.
            My.Forms.frmAfastamentoFalta = value
        End Set
    End Property

    Public Shared Property frmCalculoValeTransp As frmCalculoValeTransp
        Get
            ' The default instance is kept per thread, so a read from a worker thread gets a
            ' separate form from the one the main window shows.
            Return My.Forms.frmCalculoValeTransp
        End Get
        Set(ByVal value As frmCalculoValeTransp)
            My.Forms.frmCalculoValeTransp = value
        End Set
    End Property

    Public Shared Property frmDeclaracaoValeTransp As frmDeclaracaoValeTransp
        Get
            Return My.Forms.frmDeclaracaoValeTransp
        End Get
        Set(ByVal value As frmDeclaracaoValeTransp)
            My.Forms.frmDeclaracaoValeTransp = value
        End Set
    End Property

    ''' <summary>
    ''' Two reads on the same thread give the same object until it is disposed or set to Nothing, so
    ''' a screen opened here and later read elsewhere shares its state.
    ''' </summary>
    Public Shared Property frmEmpresaTransporte As frmEmpresaTransporte
        Get
            Return My.Forms.frmEmpresaTransporte
        End Get
        Set(ByVal value As frmEmpresaTransporte)
            My.Forms.frmEmpresaTransporte = value
        End Set
    End Property

    Public Shared Property frmFuncionarioLinha As frmFuncionarioLinha
        Get
            Return My.Forms.frmFuncionarioLinha
        End Get
        Set(ByVal value As frmFuncionarioLinha)
            My.Forms.frmFuncionarioLinha = value
        End Set
    End Property

    Public Shared Property frmInstalValeTransporte As frmInstalValeTransporte
        Get
            Return My.Forms.frmInstalValeTransporte
        End Get
        Set(ByVal value As frmInstalValeTransporte)
            My.Forms.frmInstalValeTransporte = value
        End Set
    End Property

    Public Shared Property frmLinhaTransporte As frmLinhaTransporte
        Get
            Return My.Forms.frmLinhaTransporte
        End Get
        Set(ByVal value As frmLinhaTransporte)
            My.Forms.frmLinhaTransporte = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing disposes the form even when it is shown, which closes its window and drops
    ''' unsaved edits without the form's own closing checks running first.
    ''' </summary>
    Public Shared Property frmManutencaoValeTransporte As frmManutencaoValeTransporte
        Get
            Return My.Forms.frmManutencaoValeTransporte
        End Get
        Set(ByVal value As frmManutencaoValeTransporte)
            My.Forms.frmManutencaoValeTransporte = value
        End Set
    End Property

    Public Shared Property frmManutencaoVTSelecao As frmManutencaoVTSelecao
        Get
            Return My.Forms.frmManutencaoVTSelecao
        End Get
        Set(ByVal value As frmManutencaoVTSelecao)
            My.Forms.frmManutencaoVTSelecao = value
        End Set
    End Property

    Public Shared Property frmPeriodoTransporte As frmPeriodoTransporte
        Get
            Return My.Forms.frmPeriodoTransporte
        End Get
        Set(ByVal value As frmPeriodoTransporte)
            My.Forms.frmPeriodoTransporte = value
        End Set
    End Property

    Public Shared Property frmPosicaoValeTransp As frmPosicaoValeTransp
        Get
            Return My.Forms.frmPosicaoValeTransp
        End Get
        Set(ByVal value As frmPosicaoValeTransp)
            My.Forms.frmPosicaoValeTransp = value
        End Set
    End Property

    Public Shared Property frmProtocoloValeTransp As frmProtocoloValeTransp
        Get
            Return My.Forms.frmProtocoloValeTransp
        End Get
        Set(ByVal value As frmProtocoloValeTransp)
            My.Forms.frmProtocoloValeTransp = value
        End Set
    End Property

    Public Shared Property frmQtdadeMensal As frmQtdadeMensal
        Get
            Return My.Forms.frmQtdadeMensal
        End Get
        Set(ByVal value As frmQtdadeMensal)
            My.Forms.frmQtdadeMensal = value
        End Set
    End Property

    Public Shared Property frmSelecaoImpressao As frmSelecaoImpressao
        Get
            Return My.Forms.frmSelecaoImpressao
        End Get
        Set(ByVal value As frmSelecaoImpressao)
            My.Forms.frmSelecaoImpressao = value
        End Set
    End Property

    Public Shared Property frmTarifaTransporte As frmTarifaTransporte
        Get
            Return My.Forms.frmTarifaTransporte
        End Get
        Set(ByVal value As frmTarifaTransporte)
            My.Forms.frmTarifaTransporte = value
        End Set
    End Property

    Public Shared Property frmTipoTransporte As frmTipoTransporte
        Get
            Return My.Forms.frmTipoTransporte
        End Get
        Set(ByVal value As frmTipoTransporte)
            ' A caller that reads the form again after assigning Nothing receives a new, empty
            ' instance rather than the one it released.
            My.Forms.frmTipoTransporte = value
        End Set
    End Property

End Class
