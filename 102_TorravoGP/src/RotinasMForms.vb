''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class RotinasMForms

    ''' <summary>
    ''' While the held form is alive and not disposed, every read returns that same object. The
    ''' getter builds a new form only when none is held or the held one is disposed, so a read can
    ''' construct the form.
    ''' </summary>
    Public Shared Property frmConferenciaCaged As frmConferenciaCaged
        Get
            Return My.Forms.frmConferenciaCaged
        End Get
        Set(ByVal value As frmConferenciaCaged)
            My.Forms.frmConferenciaCaged = value
        End Set
    End Property

    ''' <summary>
    ''' A form closed after ShowDialog is hidden, not disposed. The next read returns the same
    ''' instance, with its controls still holding their last values.
    ''' </summary>
    Public Shared Property frmControleFgts As frmControleFgts
        Get
            Return My.Forms.frmControleFgts
        End Get
        Set(ByVal value As frmControleFgts)
            My.Forms.frmControleFgts = value
        End Set
    End Property

    Public Shared Property frmConvenios As frmConvenios
        Get
            Return My.Forms.frmConvenios
        End Get
        Set(ByVal value As frmConvenios)
            My.Forms.frmConvenios = value
        End Set
    End Property

    ''' <summary>
    ''' Hide also keeps the instance alive. Values typed on the form survive until it is closed from
    ''' Show or set to Nothing here.
    ''' </summary>
    Public Shared Property frmDemonstrativoFGTS As frmDemonstrativoFGTS
        Get
            Return My.Forms.frmDemonstrativoFGTS
        End Get
        Set(ByVal value As frmDemonstrativoFGTS)
            My.Forms.frmDemonstrativoFGTS = value
        End Set
    End Property

    Public Shared Property frmDemonstrativoINSSSEFIP As frmDemonstrativoINSSSEFIP
        Get
            Return My.Forms.frmDemonstrativoINSSSEFIP
        End Get
        Set(ByVal value As frmDemonstrativoINSSSEFIP)
            My.Forms.frmDemonstrativoINSSSEFIP = value
        End Set
    End Property

    ''' <summary>
    ''' Only Nothing or the instance already held may be assigned. Any other form object makes
    ''' My.Forms throw ArgumentException, so a form created with New cannot replace the default one.
    ''' </summary>
    Public Shared Property frmEmissaoGps As frmEmissaoGps
        Get
            Return My.Forms.frmEmissaoGps
        End Get
        Set(ByVal value As frmEmissaoGps)
            My.Forms.frmEmissaoGps = value
        End Set
    End Property

    Public Shared Property frmExtContribEmissao As frmExtContribEmissao
        Get
            Return My.Forms.frmExtContribEmissao
        End Get
        Set(ByVal value As frmExtContribEmissao)
            My.Forms.frmExtContribEmissao = value
        End Set
    End Property

    Public Shared Property frmExtContribParamVerba As frmExtContribParamVerba
        Get
            Return My.Forms.frmExtContribParamVerba
        End Get
        Set(ByVal value As frmExtContribParamVerba)
            My.Forms.frmExtContribParamVerba = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms is kept per thread. A read from a thread other than the one that showed the form
    ''' gets its own separate instance.
    ''' </summary>
    Public Shared Property frmFpas As frmFpas
        Get
            Return My.Forms.frmFpas
        End Get
        Set(ByVal value As frmFpas)
            My.Forms.frmFpas = value
        End Set
    End Property

    Public Shared Property frmGeracaoCaged As frmGeracaoCaged
        Get
            Return My.Forms.frmGeracaoCaged
        End Get
        Set(ByVal value As frmGeracaoCaged)
            My.Forms.frmGeracaoCaged = value
        End Set
    End Property

    ''' <summary>
    ''' A form whose constructor reads its own default instance makes My.Forms throw
    ''' InvalidOperationException for the recursive creation.
    ''' </summary>
    Public Shared Property frmGeracaoGfip As frmGeracaoGfip
        Get
            Return My.Forms.frmGeracaoGfip
        End Get
        Set(ByVal value As frmGeracaoGfip)
            My.Forms.frmGeracaoGfip = value
        End Set
    End Property

    Public Shared Property frmGeraFundo As frmGeraFundo
        Get
            Return My.Forms.frmGeraFundo
        End Get
        Set(ByVal value As frmGeraFundo)
            My.Forms.frmGeraFundo = value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case name is used as it stands. VB ignores case, so callers writing it in any
    ''' casing reach this same property and type.
    ''' </summary>
    Public Shared Property frminstalacaogfip As frminstalacaogfip
        Get
            Return My.Forms.frminstalacaogfip
        End Get
        Set(ByVal value As frminstalacaogfip)
            My.Forms.frminstalacaogfip = value
        End Set
    End Property

    Public Shared Property frmManutencaoModalidade As frmManutencaoModalidade
        Get
            Return My.Forms.frmManutencaoModalidade
        End Get
        Set(ByVal value As frmManutencaoModalidade)
            My.Forms.frmManutencaoModalidade = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning back the instance already held is accepted and leaves the form as it was.
    ''' </summary>
    Public Shared Property frmPagamentoGps As frmPagamentoGps
        Get
            Return My.Forms.frmPagamentoGps
        End Get
        Set(ByVal value As frmPagamentoGps)
            My.Forms.frmPagamentoGps = value
        End Set
    End Property

    Public Shared Property frmParametrizacaoCaged As frmParametrizacaoCaged
        Get
            Return My.Forms.frmParametrizacaoCaged
        End Get
        Set(ByVal value As frmParametrizacaoCaged)
            My.Forms.frmParametrizacaoCaged = value
        End Set
    End Property

    Public Shared Property frmRecolhimento As frmRecolhimento
        Get
            Return My.Forms.frmRecolhimento
        End Get
        Set(ByVal value As frmRecolhimento)
            My.Forms.frmRecolhimento = value
        End Set
    End Property

    ''' <summary>
    ''' The property is Shared and only passes through to My.Forms. State lives in My.Forms, so this
    ''' class holds no field of its own to reset.
    ''' </summary>
    Public Shared Property frmRelatorioAdmitidosDemitidos As frmRelatorioAdmitidosDemitidos
        Get
            Return My.Forms.frmRelatorioAdmitidosDemitidos
        End Get
        Set(ByVal value As frmRelatorioAdmitidosDemitidos)
            My.Forms.frmRelatorioAdmitidosDemitidos = value
        End Set
    End Property

End Class
