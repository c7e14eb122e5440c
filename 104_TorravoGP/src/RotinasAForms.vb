''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class RotinasAForms

    ''' <summary>
    ''' A read constructs the form when My.Forms holds none or a disposed one. Otherwise the read
    ''' returns the same live object every time.
    ''' </summary>
    Public Shared Property frmAcertoRais As frmAcertoRais
        Get
            Return My.Forms.frmAcertoRais
        End Get
        Set(ByVal value As frmAcertoRais)
            My.Forms.frmAcertoRais = value
        End Set
    End Property

    Public Shared Property frmComprovante As frmComprovante
        Get
            Return My.Forms.frmComprovante
        End Get
        Set(ByVal value As frmComprovante)
            ' The setter takes only Nothing or the current instance. Any other form object raises
            ' ArgumentException from My.Forms.
            My.Forms.frmComprovante = value
        End Set
    End Property

    Public Shared Property frmFormatacaoArquivoDirf As frmFormatacaoArquivoDirf
        Get
            Return My.Forms.frmFormatacaoArquivoDirf
        End Get
        Set(ByVal value As frmFormatacaoArquivoDirf)
            My.Forms.frmFormatacaoArquivoDirf = value
        End Set
    End Property

    Public Shared Property frmGeracaoDirf As frmGeracaoDirf
        Get
            Return My.Forms.frmGeracaoDirf
        End Get
        Set(ByVal value As frmGeracaoDirf)
            My.Forms.frmGeracaoDirf = value
        End Set
    End Property

    Public Shared Property frmParametrizacaoDirf As frmParametrizacaoDirf
        Get
            Return My.Forms.frmParametrizacaoDirf
        End Get
        Set(ByVal value As frmParametrizacaoDirf)
            My.Forms.frmParametrizacaoDirf = value
        End Set
    End Property

    ''' <summary>
    ''' After ShowDialog the closed form is hidden, not disposed. The next read returns it with the
    ''' values last entered.
    ''' </summary>
    Public Shared Property frmParametroCampoDirf As frmParametroCampoDirf
        Get
            Return My.Forms.frmParametroCampoDirf
        End Get
        Set(ByVal value As frmParametroCampoDirf)
            My.Forms.frmParametroCampoDirf = value
        End Set
    End Property

    Public Shared Property frmParametrosRais As frmParametrosRais
        Get
            Return My.Forms.frmParametrosRais
        End Get
        Set(ByVal value As frmParametrosRais)
            My.Forms.frmParametrosRais = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms instances are per thread, so a worker thread reading this property gets a different
    ''' form from the one shown on the UI thread.
    ''' </summary>
    Public Shared Property frmSelecionaEntidadeCP As frmSelecionaEntidadeCP
        Get
            Return My.Forms.frmSelecionaEntidadeCP
        End Get
        Set(ByVal value As frmSelecionaEntidadeCP)
            My.Forms.frmSelecionaEntidadeCP = value
        End Set
    End Property

End Class
