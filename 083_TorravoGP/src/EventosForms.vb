''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class EventosForms

    Public Shared Property frmEventoFuncional As frmEventoFuncional
        Get
            Return My.Forms.frmEventoFuncional
        End Get
        Set(ByVal value As frmEventoFuncional)
            My.Forms.frmEventoFuncional = value
        End Set
    End Property

    Public Shared Property frmEventoFuncionario As frmEventoFuncionario
        Get
            Return My.Forms.frmEventoFuncionario
        End Get
        Set(ByVal value As frmEventoFuncionario)
            My.Forms.frmEventoFuncionario = value
        End Set
    End Property

    Public Shared Property frmImprimeEvento As frmImprimeEvento
        Get
            Return My.Forms.frmImprimeEvento
        End Get
        Set(ByVal value As frmImprimeEvento)
            My.Forms.frmImprimeEvento = value
        End Set
    End Property

End Class
