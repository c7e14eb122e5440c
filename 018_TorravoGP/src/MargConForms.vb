''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class MargConForms

    Public Shared Property frmEntidadeConvenio As frmEntidadeConvenio
        Get
            Return My.Forms.frmEntidadeConvenio
        End Get
        Set(ByVal value As frmEntidadeConvenio)
            My.Forms.frmEntidadeConvenio = value
        End Set
    End Property

    Public Shared Property frmLibDescFolha As frmLibDescFolha
        Get
            Return My.Forms.frmLibDescFolha
        End Get
        Set(ByVal value As frmLibDescFolha)
            My.Forms.frmLibDescFolha = value
        End Set
    End Property

    Public Shared Property frmLibDescFolhaVerbas As frmLibDescFolhaVerbas
        Get
            Return My.Forms.frmLibDescFolhaVerbas
        End Get
        Set(ByVal value As frmLibDescFolhaVerbas)
            My.Forms.frmLibDescFolhaVerbas = value
        End Set
    End Property

End Class
