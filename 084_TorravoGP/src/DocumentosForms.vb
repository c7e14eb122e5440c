''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class DocumentosForms

    Public Shared Property frmFDConteudoInformado As frmFDConteudoInformado
        Get
            Return My.Forms.frmFDConteudoInformado
        End Get
        Set(ByVal value As frmFDConteudoInformado)
            My.Forms.frmFDConteudoInformado = value
        End Set
    End Property

    Public Shared Property frmImprimeDocumento As frmImprimeDocumento
        Get
            Return My.Forms.frmImprimeDocumento
        End Get
        Set(ByVal value As frmImprimeDocumento)
            My.Forms.frmImprimeDocumento = value
        End Set
    End Property

    Public Shared Property frmParamCamposFichaFinanceira As frmParamCamposFichaFinanceira
        Get
            Return My.Forms.frmParamCamposFichaFinanceira
        End Get
        Set(ByVal value As frmParamCamposFichaFinanceira)
            My.Forms.frmParamCamposFichaFinanceira = value
        End Set
    End Property

    Public Shared Property frmParametrosOficioPagamento As frmParametrosOficioPagamento
        Get
            Return My.Forms.frmParametrosOficioPagamento
        End Get
        Set(ByVal value As frmParametrosOficioPagamento)
            My.Forms.frmParametrosOficioPagamento = value
        End Set
    End Property

    Public Shared Property frmSeguroDesemprego As frmSeguroDesemprego
        Get
            Return My.Forms.frmSeguroDesemprego
        End Get
        Set(ByVal value As frmSeguroDesemprego)
            My.Forms.frmSeguroDesemprego = value
        End Set
    End Property

End Class
