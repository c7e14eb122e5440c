''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class RotinasPForms

    Public Shared Property frmCredenciamentoPisPasep As frmCredenciamentoPisPasep
        Get
            Return My.Forms.frmCredenciamentoPisPasep
        End Get
        Set(ByVal value As frmCredenciamentoPisPasep)
            My.Forms.frmCredenciamentoPisPasep = value
        End Set
    End Property

    Public Shared Property frmIntegracaoFolhaPagto As frmIntegracaoFolhaPagto
        Get
            Return My.Forms.frmIntegracaoFolhaPagto
        End Get
        Set(ByVal value As frmIntegracaoFolhaPagto)
            My.Forms.frmIntegracaoFolhaPagto = value
        End Set
    End Property

End Class
