''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class SiopeForms

    Public Shared Property frmSIOPECargoPorCategoriaProfissional As frmSIOPECargoPorCategoriaProfissional
        Get
            Return My.Forms.frmSIOPECargoPorCategoriaProfissional
        End Get
        Set(ByVal value As frmSIOPECargoPorCategoriaProfissional)
            My.Forms.frmSIOPECargoPorCategoriaProfissional = value
        End Set
    End Property

    Public Shared Property frmSIOPEGera As frmSIOPEGera
        Get
            Return My.Forms.frmSIOPEGera
        End Get
        Set(ByVal value As frmSIOPEGera)
            My.Forms.frmSIOPEGera = value
        End Set
    End Property

    Public Shared Property frmSIOPELocalDeExercicio As frmSIOPELocalDeExercicio
        Get
            Return My.Forms.frmSIOPELocalDeExercicio
        End Get
        Set(ByVal value As frmSIOPELocalDeExercicio)
            My.Forms.frmSIOPELocalDeExercicio = value
        End Set
    End Property

    Public Shared Property frmSIOPELocalPorLocalDeExercicio As frmSIOPELocalPorLocalDeExercicio
        Get
            Return My.Forms.frmSIOPELocalPorLocalDeExercicio
        End Get
        Set(ByVal value As frmSIOPELocalPorLocalDeExercicio)
            My.Forms.frmSIOPELocalPorLocalDeExercicio = value
        End Set
    End Property

    Public Shared Property frmSIOPEManutencaoCadastral As frmSIOPEManutencaoCadastral
        Get
            Return My.Forms.frmSIOPEManutencaoCadastral
        End Get
        Set(ByVal value As frmSIOPEManutencaoCadastral)
            My.Forms.frmSIOPEManutencaoCadastral = value
        End Set
    End Property

    Public Shared Property frmSIOPEParametro As frmSIOPEParametro
        Get
            Return My.Forms.frmSIOPEParametro
        End Get
        Set(ByVal value As frmSIOPEParametro)
            My.Forms.frmSIOPEParametro = value
        End Set
    End Property

End Class
