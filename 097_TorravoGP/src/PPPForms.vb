''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class PPPForms

    ''' <summary>
    ''' Each read goes through My.Forms, so a saved reference may outlive its form; read the
    ''' property again after a screen may have closed.
    ''' </summary>
    Public Shared Property frmCadastraEPI As frmCadastraEPI
        Get
            Return My.Forms.frmCadastraEPI
        End Get
        Set(ByVal value As frmCadastraEPI)
            My.Forms.frmCadastraEPI = value
        End Set
    End Property

    Public Shared Property frmCAT As frmCAT
        Get
            ' The first read constructs the form without showing it; Load runs only once Show is
            ' called.
            Return My.Forms.frmCAT
        End Get
        Set(ByVal value As frmCAT)
            My.Forms.frmCAT = value
        End Set
    End Property

    Public Shared Property frmEmite As frmEmite
        Get
            Return My.Forms.frmEmite
        End Get
        Set(ByVal value As frmEmite)
            ' Assigning any instance other than Nothing or the current one makes My.Forms throw
            ' ArgumentException.
            My.Forms.frmEmite = value
        End Set
    End Property

    Public Shared Property frmExamesCompl As frmExamesCompl
        Get
            Return My.Forms.frmExamesCompl
        End Get
        Set(ByVal value As frmExamesCompl)
            My.Forms.frmExamesCompl = value
        End Set
    End Property

    Public Shared Property frmFuncionario As frmFuncionario
        Get
            Return My.Forms.frmFuncionario
        End Get
        Set(ByVal value As frmFuncionario)
            My.Forms.frmFuncionario = value
        End Set
    End Property

    Public Shared Property frmLTCAT As frmLTCAT
        Get
            Return My.Forms.frmLTCAT
        End Get
        Set(ByVal value As frmLTCAT)
            My.Forms.frmLTCAT = value
        End Set
    End Property

    ''' <summary>
    ''' A check such as "Is Nothing" on this property always fails and creates the screen, because
    ''' the getter builds a form whenever none is alive.
    ''' </summary>
    Public Shared Property frmPCMSO As frmPCMSO
        Get
            Return My.Forms.frmPCMSO
        End Get
        Set(ByVal value As frmPCMSO)
            My.Forms.frmPCMSO = value
        End Set
    End Property

    Public Shared Property frmRespMonBiologica As frmRespMonBiologica
        Get
            Return My.Forms.frmRespMonBiologica
        End Get
        Set(ByVal value As frmRespMonBiologica)
            My.Forms.frmRespMonBiologica = value
        End Set
    End Property

    Public Shared Property frmRespRegAmbiental As frmRespRegAmbiental
        Get
            Return My.Forms.frmRespRegAmbiental
        End Get
        Set(ByVal value As frmRespRegAmbiental)
            My.Forms.frmRespRegAmbiental = value
        End Set
    End Property

    Public Shared Property frmNaturezaExames As frmNaturezaExames
        Get
            Return My.Forms.frmNaturezaExames
        End Get
        Set(ByVal value As frmNaturezaExames)
            ' Setting Nothing disposes the current form, so the next read opens a clean one.
            My.Forms.frmNaturezaExames = value
        End Set
    End Property

End Class
