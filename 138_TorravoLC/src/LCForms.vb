''' <summary>
''' Gives shared, class-level access to thirteen of the project's forms by forwarding each
''' property's getter and setter straight to the matching default instance in My.Forms, so LCForms.X
''' and My.Forms.X always name the same object. No state is kept here; My.Forms owns every instance.
''' Under the standard Visual Basic My.Forms behavior, reading a property creates a new form when
''' the current one is Nothing or disposed. Assigning Nothing disposes the current form, so the next
''' read yields a fresh form rather than the old one, while assigning any form other than the
''' current one raises an ArgumentException.
''' </summary>
Public NotInheritable Class LCForms

    ''' <summary>
    ''' Every property below repeats this exact pattern. A form added to the list needs both
    ''' accessors forwarding to its own My.Forms entry, or the two access paths would drift apart.
    ''' </summary>
    Public Shared Property frmAjustesAudesp As frmAjustesAudesp
        Get
            Return My.Forms.frmAjustesAudesp
        End Get
        Set(value As frmAjustesAudesp)
            ' Assigning Nothing here is how a caller releases the shared instance. Passing a
            ' different form object is rejected by My.Forms rather than replacing the instance.
            My.Forms.frmAjustesAudesp = value
        End Set
    End Property

    Public Shared Property frmASToolTip As frmASToolTip
        Get
            Return My.Forms.frmASToolTip
        End Get
        Set(value As frmASToolTip)
            My.Forms.frmASToolTip = value
        End Set
    End Property

    Public Shared Property frmCadOrgaoGerenciador As frmCadOrgaoGerenciador
        Get
            Return My.Forms.frmCadOrgaoGerenciador
        End Get
        Set(value As frmCadOrgaoGerenciador)
            My.Forms.frmCadOrgaoGerenciador = value
        End Set
    End Property

    Public Shared Property frmConsultaDespesa As frmConsultaDespesa
        Get
            Return My.Forms.frmConsultaDespesa
        End Get
        Set(value As frmConsultaDespesa)
            My.Forms.frmConsultaDespesa = value
        End Set
    End Property

    Public Shared Property frmDigitacaoItens As frmDigitacaoItens
        Get
            Return My.Forms.frmDigitacaoItens
        End Get
        Set(value As frmDigitacaoItens)
            My.Forms.frmDigitacaoItens = value
        End Set
    End Property

    Public Shared Property frmExecucaoAudesp As frmExecucaoAudesp
        Get
            Return My.Forms.frmExecucaoAudesp
        End Get
        Set(value As frmExecucaoAudesp)
            My.Forms.frmExecucaoAudesp = value
        End Set
    End Property

    Public Shared Property frmLinhaTempo As frmLinhaTempo
        Get
            Return My.Forms.frmLinhaTempo
        End Get
        Set(value As frmLinhaTempo)
            My.Forms.frmLinhaTempo = value
        End Set
    End Property

    Public Shared Property frmOrdenadorDespesa As frmOrdenadorDespesa
        Get
            Return My.Forms.frmOrdenadorDespesa
        End Get
        Set(value As frmOrdenadorDespesa)
            My.Forms.frmOrdenadorDespesa = value
        End Set
    End Property

    Public Shared Property frmProcessoAudesp As frmProcessoAudesp
        Get
            Return My.Forms.frmProcessoAudesp
        End Get
        Set(value As frmProcessoAudesp)
            My.Forms.frmProcessoAudesp = value
        End Set
    End Property

    Public Shared Property frmSolicitacaoDispensaReserva As frmSolicitacaoDispensaReserva
        Get
            Return My.Forms.frmSolicitacaoDispensaReserva
        End Get
        Set(value As frmSolicitacaoDispensaReserva)
            My.Forms.frmSolicitacaoDispensaReserva = value
        End Set
    End Property

    Public Shared Property frmIntegrante As frmIntegrante
        Get
            Return My.Forms.frmIntegrante
        End Get
        Set(value As frmIntegrante)
            My.Forms.frmIntegrante = value
        End Set
    End Property

    Public Shared Property frmOrgaoOficialPublicacao As frmOrgaoOficialPublicacao
        Get
            Return My.Forms.frmOrgaoOficialPublicacao
        End Get
        Set(value As frmOrgaoOficialPublicacao)
            My.Forms.frmOrgaoOficialPublicacao = value
        End Set
    End Property

    Public Shared Property frmPenalidade As frmPenalidade
        Get
            Return My.Forms.frmPenalidade
        End Get
        Set(value As frmPenalidade)
            My.Forms.frmPenalidade = value
        End Set
    End Property


End Class
