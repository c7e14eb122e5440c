''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class AtoLegalForms

    ''' <summary>
    ''' Shared, so callers write AtoLegalForms.frmCertidao without creating an AtoLegalForms object.
    ''' The type is the concrete form, so its own members need no cast.
    ''' </summary>
    Public Shared Property frmCertidao As frmCertidao
        Get
            ' My.Forms keeps its default instances per thread, so a read from another thread
            ' yields a different form object than the one the UI thread shows.
            Return My.Forms.frmCertidao
        End Get
        Set(ByVal value As frmCertidao)
            ' Besides Nothing, only the instance already held is accepted. Assigning any other
            ' frmCertidao object makes My.Forms throw ArgumentException.
            My.Forms.frmCertidao = value
        End Set
    End Property

    Public Shared Property frmEmissaoPortaria As frmEmissaoPortaria
        Get
            ' A disposed default instance counts as absent. Once frmEmissaoPortaria has been
            ' closed, the next read constructs a new form with its controls back at their starting
            ' values.
            Return My.Forms.frmEmissaoPortaria
        End Get
        Set(ByVal value As frmEmissaoPortaria)
            My.Forms.frmEmissaoPortaria = value
        End Set
    End Property

    Public Shared Property frmFundamentacaoLegal As frmFundamentacaoLegal
        Get
            ' Even a read meant only to test whether the screen is open constructs it and runs its
            ' constructor, because this getter never hands back Nothing.
            Return My.Forms.frmFundamentacaoLegal
        End Get
        Set(ByVal value As frmFundamentacaoLegal)
            My.Forms.frmFundamentacaoLegal = value
        End Set
    End Property

    Public Shared Property frmGrupoAto As frmGrupoAto
        Get
            Return My.Forms.frmGrupoAto
        End Get
        Set(ByVal value As frmGrupoAto)
            My.Forms.frmGrupoAto = value
        End Set
    End Property

    Public Shared Property frmImportaAtoLegal As frmImportaAtoLegal
        Get
            Return My.Forms.frmImportaAtoLegal
        End Get
        Set(ByVal value As frmImportaAtoLegal)
            My.Forms.frmImportaAtoLegal = value
        End Set
    End Property

    Public Shared Property frmMovimentoAtoLegal As frmMovimentoAtoLegal
        Get
            ' A screen that kept a reference from an earlier read still holds that object after
            ' this property is set to Nothing, and the object it holds is then disposed.
            Return My.Forms.frmMovimentoAtoLegal
        End Get
        Set(ByVal value As frmMovimentoAtoLegal)
            My.Forms.frmMovimentoAtoLegal = value
        End Set
    End Property

    Public Shared Property frmParametrizacaoAto As frmParametrizacaoAto
        Get
            Return My.Forms.frmParametrizacaoAto
        End Get
        Set(ByVal value As frmParametrizacaoAto)
            My.Forms.frmParametrizacaoAto = value
        End Set
    End Property

    Public Shared Property frmTipoAto As frmTipoAto
        Get
            Return My.Forms.frmTipoAto
        End Get
        Set(ByVal value As frmTipoAto)
            My.Forms.frmTipoAto = value
        End Set
    End Property

    Public Shared Property frmTipoDocumento As frmTipoDocumento
        Get
            Return My.Forms.frmTipoDocumento
        End Get
        Set(ByVal value As frmTipoDocumento)
            My.Forms.frmTipoDocumento = value
        End Set
    End Property

    Public Shared Property frmTipoEfetividade As frmTipoEfetividade
        Get
            Return My.Forms.frmTipoEfetividade
        End Get
        Set(ByVal value As frmTipoEfetividade)
            My.Forms.frmTipoEfetividade = value
        End Set
    End Property

    Public Shared Property frmTipoPublicacaoLegal As frmTipoPublicacaoLegal
        Get
            ' The setter's value is typed frmTipoPublicacaoLegal, so the only things that get
            ' through are Nothing or that same form.
            Return My.Forms.frmTipoPublicacaoLegal
        End Get
        Set(ByVal value As frmTipoPublicacaoLegal)
            My.Forms.frmTipoPublicacaoLegal = value
        End Set
    End Property

    Public Shared Property frmNaturezaAtoLegal As frmNaturezaAtoLegal
        Get
            Return My.Forms.frmNaturezaAtoLegal
        End Get
        Set(ByVal value As frmNaturezaAtoLegal)
            My.Forms.frmNaturezaAtoLegal = value
        End Set
    End Property

End Class
