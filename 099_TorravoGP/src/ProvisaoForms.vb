''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class ProvisaoForms

    Public Shared Property frmDemonstrativoProvisao As frmDemonstrativoProvisao
        Get
            Return My.Forms.frmDemonstrativoProvisao
        End Get
        Set(ByVal value As frmDemonstrativoProvisao)
            My.Forms.frmDemonstrativoProvisao = value
        End Set
    End Property

    Public Shared Property frmInstalacaoProvisao As frmInstalacaoProvisao
        Get
            Return My.Forms.frmInstalacaoProvisao
        End Get
        Set(ByVal value As frmInstalacaoProvisao)
            My.Forms.frmInstalacaoProvisao = value
        End Set
    End Property

    Public Shared Property frmProvisao As frmProvisao
        Get
            Return My.Forms.frmProvisao
        End Get
        Set(ByVal value As frmProvisao)
            My.Forms.frmProvisao = value
        End Set
    End Property

End Class
