''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class RescisaoForms

    ''' <summary>
    ''' The getter makes a new form whenever My.Forms holds none or holds a disposed one. Any code
    ''' that reads this property therefore constructs the form if none is alive, even code that only
    ''' tests a control's value.
    ''' </summary>
    Public Shared Property frmAvisoDispensa As frmAvisoDispensa
        Get
            Return My.Forms.frmAvisoDispensa
        End Get
        Set(ByVal value As frmAvisoDispensa)
            ' My.Forms accepts only Nothing or the instance it already holds. Assigning any other
            ' form object throws ArgumentException, so a form built with New elsewhere cannot be
            ' installed through this setter.
            My.Forms.frmAvisoDispensa = value
        End Set
    End Property

    Public Shared Property frmCalculoRescisao As frmCalculoRescisao
        Get
            Return My.Forms.frmCalculoRescisao
        End Get
        Set(ByVal value As frmCalculoRescisao)
            My.Forms.frmCalculoRescisao = value
        End Set
    End Property

    ''' <summary>
    ''' Closing a form shown with Show disposes it. A reference kept from before the close is then
    ''' not the form this property returns afterwards.
    ''' </summary>
    Public Shared Property frmDeParaDesligamentoHomologNet As frmDeParaDesligamentoHomologNet
        Get
            Return My.Forms.frmDeParaDesligamentoHomologNet
        End Get
        Set(ByVal value As frmDeParaDesligamentoHomologNet)
            My.Forms.frmDeParaDesligamentoHomologNet = value
        End Set
    End Property

    Public Shared Property frmDeParaVerbasHomologNet As frmDeParaVerbasHomologNet
        Get
            Return My.Forms.frmDeParaVerbasHomologNet
        End Get
        Set(ByVal value As frmDeParaVerbasHomologNet)
            My.Forms.frmDeParaVerbasHomologNet = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms keeps its instances per thread, so reading this property from a thread other than
    ''' the one that showed the form returns a separate, new form.
    ''' </summary>
    Public Shared Property frmDesligamentoHomologNet As frmDesligamentoHomologNet
        Get
            Return My.Forms.frmDesligamentoHomologNet
        End Get
        Set(ByVal value As frmDesligamentoHomologNet)
            My.Forms.frmDesligamentoHomologNet = value
        End Set
    End Property

    Public Shared Property frmEmissaoRescisao As frmEmissaoRescisao
        Get
            Return My.Forms.frmEmissaoRescisao
        End Get
        Set(ByVal value As frmEmissaoRescisao)
            My.Forms.frmEmissaoRescisao = value
        End Set
    End Property

    Public Shared Property frmGeraEmpregadorWeb As frmGeraEmpregadorWeb
        Get
            Return My.Forms.frmGeraEmpregadorWeb
        End Get
        Set(ByVal value As frmGeraEmpregadorWeb)
            My.Forms.frmGeraEmpregadorWeb = value
        End Set
    End Property

    Public Shared Property frmGeraTermoRescisao As frmGeraTermoRescisao
        Get
            Return My.Forms.frmGeraTermoRescisao
        End Get
        Set(ByVal value As frmGeraTermoRescisao)
            My.Forms.frmGeraTermoRescisao = value
        End Set
    End Property

    Public Shared Property frmInstalacaoRescisao As frmInstalacaoRescisao
        Get
            Return My.Forms.frmInstalacaoRescisao
        End Get
        Set(ByVal value As frmInstalacaoRescisao)
            My.Forms.frmInstalacaoRescisao = value
        End Set
    End Property

    ''' <summary>
    ''' If a form's constructor reads its own default instance, My.Forms detects the recursive
    ''' creation and throws InvalidOperationException instead of returning.
    ''' </summary>
    Public Shared Property frmRescisao As frmRescisao
        Get
            Return My.Forms.frmRescisao
        End Get
        Set(ByVal value As frmRescisao)
            My.Forms.frmRescisao = value
        End Set
    End Property

    Public Shared Property frmRescisaoColetiva As frmRescisaoColetiva
        Get
            Return My.Forms.frmRescisaoColetiva
        End Get
        Set(ByVal value As frmRescisaoColetiva)
            My.Forms.frmRescisaoColetiva = value
        End Set
    End Property

    ''' <summary>
    ''' The property is Shared, so callers need no instance of the class. It and My.Forms name the
    ''' same object, so a change made through either is seen through both.
    ''' </summary>
    Public Shared Property frmVerbasHomologanet As frmVerbasHomologanet
        Get
            Return My.Forms.frmVerbasHomologanet
        End Get
        Set(ByVal value As frmVerbasHomologanet)
            My.Forms.frmVerbasHomologanet = value
        End Set
    End Property

End Class
