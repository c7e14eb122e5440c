''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TransferForms

    Public Shared Property frmTransferenciaEmpresa As frmTransferenciaEmpresa
        Get
            Return My.Forms.frmTransferenciaEmpresa
        End Get
        Set(ByVal value As frmTransferenciaEmpresa)
            My.Forms.frmTransferenciaEmpresa = value
        End Set
    End Property

    Public Shared Property frmTransferenciaFilial As frmTransferenciaFilial
        Get
            Return My.Forms.frmTransferenciaFilial
        End Get
        Set(ByVal value As frmTransferenciaFilial)
            My.Forms.frmTransferenciaFilial = value
        End Set
    End Property

    Public Shared Property frmTransferenciaHistorico As frmTransferenciaHistorico
        Get
            Return My.Forms.frmTransferenciaHistorico
        End Get
        Set(ByVal value As frmTransferenciaHistorico)
            My.Forms.frmTransferenciaHistorico = value
        End Set
    End Property

    Public Shared Property frmTransferenciaLocal As frmTransferenciaLocal
        Get
            Return My.Forms.frmTransferenciaLocal
        End Get
        Set(ByVal value As frmTransferenciaLocal)
            My.Forms.frmTransferenciaLocal = value
        End Set
    End Property

End Class
