''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class CargosForms

    ''' <summary>
    ''' Each read goes to My.Forms, which keeps one frmCargoGrupo and builds a new one when the
    ''' stored instance is Nothing or already disposed, so a read never yields Nothing unless the
    ''' form's constructor throws.
    ''' </summary>
    Public Shared Property frmCargoGrupo As frmCargoGrupo
        Get
            Return My.Forms.frmCargoGrupo
        End Get
        Set(ByVal value As frmCargoGrupo)
            ' My.Forms accepts only Nothing or the very instance it already holds; assigning any
            ' other frmCargoGrupo, such as one made with New, throws ArgumentException, so a form
            ' built elsewhere cannot be registered here.
            My.Forms.frmCargoGrupo = value
        End Set
    End Property

    Public Shared Property frmCargosSalarios As frmCargosSalarios
        Get
            Return My.Forms.frmCargosSalarios
        End Get
        Set(ByVal value As frmCargosSalarios)
            My.Forms.frmCargosSalarios = value
        End Set
    End Property

    Public Shared Property frmCboCargo As frmCboCargo
        Get
            ' Reading this property from inside frmCboCargo's own constructor, while My.Forms is
            ' still building that same form, throws InvalidOperationException.
            Return My.Forms.frmCboCargo
        End Get
        Set(ByVal value As frmCboCargo)
            My.Forms.frmCboCargo = value
        End Set
    End Property

    Public Shared Property frmComparaMediaSalarial As frmComparaMediaSalarial
        Get
            Return My.Forms.frmComparaMediaSalarial
        End Get
        Set(ByVal value As frmComparaMediaSalarial)
            My.Forms.frmComparaMediaSalarial = value
        End Set
    End Property

    Public Shared Property frmCustomCargo As frmCustomCargo
        Get
            ' The Get constructs frmCustomCargo but does not show it; showing it, and whether
            ' modally, is left to the caller.
            Return My.Forms.frmCustomCargo
        End Get
        Set(ByVal value As frmCustomCargo)
            My.Forms.frmCustomCargo = value
        End Set
    End Property

    Public Shared Property frmFaixaReajusteSalarial As frmFaixaReajusteSalarial
        Get
            Return My.Forms.frmFaixaReajusteSalarial
        End Get
        Set(ByVal value As frmFaixaReajusteSalarial)
            My.Forms.frmFaixaReajusteSalarial = value
        End Set
    End Property

    Public Shared Property frmGrupoSalarioFaixa As frmGrupoSalarioFaixa
        Get
            ' A form shown with ShowDialog is only hidden when closed, not disposed, so this read
            ' returns the same instance with its controls' last values until it is set to Nothing;
            ' one shown with Show is disposed on close, and the next read starts afresh.
            Return My.Forms.frmGrupoSalarioFaixa
        End Get
        Set(ByVal value As frmGrupoSalarioFaixa)
            My.Forms.frmGrupoSalarioFaixa = value
        End Set
    End Property

    Public Shared Property frmProgressaoFuncional As frmProgressaoFuncional
        Get
            Return My.Forms.frmProgressaoFuncional
        End Get
        Set(ByVal value As frmProgressaoFuncional)
            My.Forms.frmProgressaoFuncional = value
        End Set
    End Property

    Public Shared Property frmQuadroVagas As frmQuadroVagas
        Get
            Return My.Forms.frmQuadroVagas
        End Get
        Set(ByVal value As frmQuadroVagas)
            My.Forms.frmQuadroVagas = value
        End Set
    End Property

    Public Shared Property frmQuadroVagasConsulta As frmQuadroVagasConsulta
        Get
            ' frmQuadroVagas, frmQuadroVagasConsulta, frmQuadroVagasLotacao and
            ' frmQuadroVagasNivel are separate types with separate slots in My.Forms, so each
            ' keeps its own instance and clearing one leaves the others.
            Return My.Forms.frmQuadroVagasConsulta
        End Get
        Set(ByVal value As frmQuadroVagasConsulta)
            My.Forms.frmQuadroVagasConsulta = value
        End Set
    End Property

    Public Shared Property frmQuadroVagasLotacao As frmQuadroVagasLotacao
        Get
            Return My.Forms.frmQuadroVagasLotacao
        End Get
        Set(ByVal value As frmQuadroVagasLotacao)
            My.Forms.frmQuadroVagasLotacao = value
        End Set
    End Property

    Public Shared Property frmQuadroVagasNivel As frmQuadroVagasNivel
        Get
            Return My.Forms.frmQuadroVagasNivel
        End Get
        Set(ByVal value As frmQuadroVagasNivel)
            My.Forms.frmQuadroVagasNivel = value
        End Set
    End Property

    Public Shared Property frmSalarioEstrutura As frmSalarioEstrutura
        Get
            Return My.Forms.frmSalarioEstrutura
        End Get
        Set(ByVal value As frmSalarioEstrutura)
            My.Forms.frmSalarioEstrutura = value
        End Set
    End Property

    Public Shared Property frmTipoCargo As frmTipoCargo
        Get
            Return My.Forms.frmTipoCargo
        End Get
        Set(ByVal value As frmTipoCargo)
            My.Forms.frmTipoCargo = value
        End Set
    End Property

    Public Shared Property frmTipoSalario As frmTipoSalario
        Get
            ' The Get always goes through My.Forms' creating getter, so testing this property with
            ' Is Nothing builds the form and yields False.
            Return My.Forms.frmTipoSalario
        End Get
        Set(ByVal value As frmTipoSalario)
            My.Forms.frmTipoSalario = value
        End Set
    End Property

    Public Shared Property frmVagasCargo As frmVagasCargo
        Get
            Return My.Forms.frmVagasCargo
        End Get
        Set(ByVal value As frmVagasCargo)
            ' Setting Nothing when no instance is held returns without doing anything, so clearing
            ' twice raises no error.
            My.Forms.frmVagasCargo = value
        End Set
    End Property

End Class
