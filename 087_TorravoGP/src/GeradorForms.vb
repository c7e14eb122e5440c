''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class GeradorForms

    Public Shared Property frmAcertoDeCampos As frmAcertoDeCampos
        Get
            Return My.Forms.frmAcertoDeCampos
        End Get
        Set(ByVal value As frmAcertoDeCampos)
            My.Forms.frmAcertoDeCampos = value
        End Set
    End Property

    Public Shared Property frmFiltroResultado As frmFiltroResultado
        Get
            Return My.Forms.frmFiltroResultado
        End Get
        Set(ByVal value As frmFiltroResultado)
            My.Forms.frmFiltroResultado = value
        End Set
    End Property

    Public Shared Property frmGeradorParametro As frmGeradorParametro
        Get
            Return My.Forms.frmGeradorParametro
        End Get
        Set(ByVal value As frmGeradorParametro)
            My.Forms.frmGeradorParametro = value
        End Set
    End Property

    Public Shared Property frmGeradorPermissao As frmGeradorPermissao
        Get
            Return My.Forms.frmGeradorPermissao
        End Get
        Set(ByVal value As frmGeradorPermissao)
            My.Forms.frmGeradorPermissao = value
        End Set
    End Property

    Public Shared Property frmGeradorRelatorio As frmGeradorRelatorio
        Get
            Return My.Forms.frmGeradorRelatorio
        End Get
        Set(ByVal value As frmGeradorRelatorio)
            My.Forms.frmGeradorRelatorio = value
        End Set
    End Property

End Class
