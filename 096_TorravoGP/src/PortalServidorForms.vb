''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class PortalServidorForms

    ''' <summary>
    ''' The portal screens each have their own default instance, so reading one of them never builds
    ''' the others.
    ''' </summary>
    Public Shared Property frmPortalAtualizaCadastro As frmPortalAtualizaCadastro
        Get
            Return My.Forms.frmPortalAtualizaCadastro
        End Get
        Set(ByVal value As frmPortalAtualizaCadastro)
            ' Only Nothing or the instance already held may be assigned here. Any other
            ' frmPortalAtualizaCadastro makes My.Forms throw ArgumentException.
            My.Forms.frmPortalAtualizaCadastro = value
        End Set
    End Property

    Public Shared Property frmPortalAtualizaCadastroParametros As frmPortalAtualizaCadastroParametros
        Get
            Return My.Forms.frmPortalAtualizaCadastroParametros
        End Get
        Set(ByVal value As frmPortalAtualizaCadastroParametros)
            My.Forms.frmPortalAtualizaCadastroParametros = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this from inside the form's own constructor raises InvalidOperationException,
    ''' because the instance is not finished yet.
    ''' </summary>
    Public Shared Property frmPortalAtualizaCadastroParametrosEmail As frmPortalAtualizaCadastroParametrosEmail
        Get
            Return My.Forms.frmPortalAtualizaCadastroParametrosEmail
        End Get
        Set(ByVal value As frmPortalAtualizaCadastroParametrosEmail)
            My.Forms.frmPortalAtualizaCadastroParametrosEmail = value
        End Set
    End Property

    Public Shared Property frmPortalAtualizaCadastroStatus As frmPortalAtualizaCadastroStatus
        Get
            ' After this screen is closed and disposed, the next read builds a new form whose
            ' fields start empty.
            Return My.Forms.frmPortalAtualizaCadastroStatus
        End Get
        Set(ByVal value As frmPortalAtualizaCadastroStatus)
            My.Forms.frmPortalAtualizaCadastroStatus = value
        End Set
    End Property

    Public Shared Property frmPortalContrachequeModelos As frmPortalContrachequeModelos
        Get
            Return My.Forms.frmPortalContrachequeModelos
        End Get
        Set(ByVal value As frmPortalContrachequeModelos)
            My.Forms.frmPortalContrachequeModelos = value
        End Set
    End Property

    Public Shared Property frmPortalControleAcesso As frmPortalControleAcesso
        Get
            Return My.Forms.frmPortalControleAcesso
        End Get
        Set(ByVal value As frmPortalControleAcesso)
            My.Forms.frmPortalControleAcesso = value
        End Set
    End Property

    ''' <summary>
    ''' Default instances are held per thread. A read on a worker thread gets a different form, one
    ''' never shown, from the one on screen.
    ''' </summary>
    Public Shared Property frmPortalInicializaSenha As frmPortalInicializaSenha
        Get
            Return My.Forms.frmPortalInicializaSenha
        End Get
        Set(ByVal value As frmPortalInicializaSenha)
            My.Forms.frmPortalInicializaSenha = value
        End Set
    End Property

    Public Shared Property frmPortalLiberarContraCheque As frmPortalLiberarContraCheque
        Get
            Return My.Forms.frmPortalLiberarContraCheque
        End Get
        Set(ByVal value As frmPortalLiberarContraCheque)
            ' Setting Nothing disposes the form, which closes it if open and drops any unsaved
            ' input.
            My.Forms.frmPortalLiberarContraCheque = value
        End Set
    End Property

    Public Shared Property frmPortalParametroContraCheque As frmPortalParametroContraCheque
        Get
            Return My.Forms.frmPortalParametroContraCheque
        End Get
        Set(ByVal value As frmPortalParametroContraCheque)
            My.Forms.frmPortalParametroContraCheque = value
        End Set
    End Property

    Public Shared Property frmPortalParametrosLogin As frmPortalParametrosLogin
        Get
            Return My.Forms.frmPortalParametrosLogin
        End Get
        Set(ByVal value As frmPortalParametrosLogin)
            My.Forms.frmPortalParametrosLogin = value
        End Set
    End Property

    ''' <summary>
    ''' Every caller sees the same object until disposal, so values one screen sets on this form are
    ''' read back by any other caller.
    ''' </summary>
    Public Shared Property frmPortalRelatorioLogin As frmPortalRelatorioLogin
        Get
            Return My.Forms.frmPortalRelatorioLogin
        End Get
        Set(ByVal value As frmPortalRelatorioLogin)
            My.Forms.frmPortalRelatorioLogin = value
        End Set
    End Property

End Class
