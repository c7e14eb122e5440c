''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TcePRForms

    ''' <summary>
    ''' The getter never returns Nothing. A missing or disposed instance is replaced on the read, so
    ''' this property cannot serve as a test for an open screen.
    ''' </summary>
    Public Shared Property frmTCPRManutencao As frmTCPRManutencao
        Get
            Return My.Forms.frmTCPRManutencao
        End Get
        Set(ByVal value As frmTCPRManutencao)
            ' Only Nothing or the current instance is accepted. Any other frmTCPRManutencao makes
            ' My.Forms throw ArgumentException.
            My.Forms.frmTCPRManutencao = value
        End Set
    End Property

    Public Shared Property frmTCPRMotivoAfastamentoSIAP As frmTCPRMotivoAfastamentoSIAP
        Get
            Return My.Forms.frmTCPRMotivoAfastamentoSIAP
        End Get
        Set(ByVal value As frmTCPRMotivoAfastamentoSIAP)
            My.Forms.frmTCPRMotivoAfastamentoSIAP = value
        End Set
    End Property

    ''' <summary>
    ''' After a modal close the same instance comes back with its old control values. After a
    ''' modeless close it is disposed and rebuilt.
    ''' </summary>
    Public Shared Property frmTCPRParametrizacao As frmTCPRParametrizacao
        Get
            Return My.Forms.frmTCPRParametrizacao
        End Get
        Set(ByVal value As frmTCPRParametrizacao)
            My.Forms.frmTCPRParametrizacao = value
        End Set
    End Property

    Public Shared Property frmTCPRSIAPBaixaLogica As frmTCPRSIAPBaixaLogica
        Get
            Return My.Forms.frmTCPRSIAPBaixaLogica
        End Get
        Set(ByVal value As frmTCPRSIAPBaixaLogica)
            My.Forms.frmTCPRSIAPBaixaLogica = value
        End Set
    End Property

    ''' <summary>
    ''' A read from inside the form's own constructor throws InvalidOperationException, since
    ''' My.Forms sees the instance still being created.
    ''' </summary>
    Public Shared Property frmTCPRTipoDeFolhaSIAP As frmTCPRTipoDeFolhaSIAP
        Get
            Return My.Forms.frmTCPRTipoDeFolhaSIAP
        End Get
        Set(ByVal value As frmTCPRTipoDeFolhaSIAP)
            My.Forms.frmTCPRTipoDeFolhaSIAP = value
        End Set
    End Property

    Public Shared Property frmTCPRTipoDocumentoLegalSiap As frmTCPRTipoDocumentoLegalSiap
        Get
            Return My.Forms.frmTCPRTipoDocumentoLegalSiap
        End Get
        Set(ByVal value As frmTCPRTipoDocumentoLegalSiap)
            My.Forms.frmTCPRTipoDocumentoLegalSiap = value
        End Set
    End Property

    ''' <summary>
    ''' Instances are kept per thread, so a worker thread reading this gets its own
    ''' frmTCPRVerbasSiap.
    ''' </summary>
    Public Shared Property frmTCPRVerbasSiap As frmTCPRVerbasSiap
        Get
            Return My.Forms.frmTCPRVerbasSiap
        End Get
        Set(ByVal value As frmTCPRVerbasSiap)
            My.Forms.frmTCPRVerbasSiap = value
        End Set
    End Property

End Class
