''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class MovPesForms

    Public Shared Property frmLogCadastro As frmLogCadastro
        Get
            Return My.Forms.frmLogCadastro
        End Get
        Set(ByVal value As frmLogCadastro)
            My.Forms.frmLogCadastro = value
        End Set
    End Property

    Public Shared Property frmMovimentacaoPessoal As frmMovimentacaoPessoal
        Get
            Return My.Forms.frmMovimentacaoPessoal
        End Get
        Set(ByVal value As frmMovimentacaoPessoal)
            My.Forms.frmMovimentacaoPessoal = value
        End Set
    End Property

End Class
