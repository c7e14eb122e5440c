''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class CChequeWebForms

    ''' <summary>
    ''' Each getter reads My.Forms anew rather than keeping its own copy, so it always returns
    ''' whatever default instance My.Forms holds at that moment.
    ''' </summary>
    Public Shared Property frmContraChequeCriterio As frmContraChequeCriterio
        Get
            Return My.Forms.frmContraChequeCriterio
        End Get
        Set(ByVal value As frmContraChequeCriterio)
            ' My.Forms accepts only Nothing here; assigning any other form instance throws an
            ' ArgumentException.
            My.Forms.frmContraChequeCriterio = value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed as the form class itself, so callers reach its controls and members
    ''' without a cast.
    ''' </summary>
    Public Shared Property frmContraChequeIntranetInicializaSenha As frmContraChequeIntranetInicializaSenha
        Get
            Return My.Forms.frmContraChequeIntranetInicializaSenha
        End Get
        Set(ByVal value As frmContraChequeIntranetInicializaSenha)
            My.Forms.frmContraChequeIntranetInicializaSenha = value
        End Set
    End Property

    Public Shared Property frmLiberarContraChequeIntranet As frmLiberarContraChequeIntranet
        Get
            Return My.Forms.frmLiberarContraChequeIntranet
        End Get
        Set(ByVal value As frmLiberarContraChequeIntranet)
            My.Forms.frmLiberarContraChequeIntranet = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this from inside the form's own construction would make My.Forms start building it
    ''' again, which My.Forms detects and refuses with an exception.
    ''' </summary>
    Public Shared Property frmParametroContraChequeIntranet As frmParametroContraChequeIntranet
        Get
            Return My.Forms.frmParametroContraChequeIntranet
        End Get
        Set(ByVal value As frmParametroContraChequeIntranet)
            My.Forms.frmParametroContraChequeIntranet = value
        End Set
    End Property

    Public Shared Property frmParametroContraChequeIntranetVerbas As frmParametroContraChequeIntranetVerbas
        Get
            Return My.Forms.frmParametroContraChequeIntranetVerbas
        End Get
        Set(ByVal value As frmParametroContraChequeIntranetVerbas)
            My.Forms.frmParametroContraChequeIntranetVerbas = value
        End Set
    End Property

    ''' <summary>
    ''' These properties are Shared, so callers use CChequeWebForms.frmRelacaoAcessoContracheque
    ''' with no instance of the class.
    ''' </summary>
    Public Shared Property frmRelacaoAcessoContracheque As frmRelacaoAcessoContracheque
        Get
            Return My.Forms.frmRelacaoAcessoContracheque
        End Get
        Set(ByVal value As frmRelacaoAcessoContracheque)
            My.Forms.frmRelacaoAcessoContracheque = value
        End Set
    End Property

End Class
