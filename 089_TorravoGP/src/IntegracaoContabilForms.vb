''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class IntegracaoContabilForms

    Public Shared Property frmMesAnoExercicio As frmMesAnoExercicio
        Get
            Return My.Forms.frmMesAnoExercicio
        End Get
        Set(ByVal value As frmMesAnoExercicio)
            My.Forms.frmMesAnoExercicio = value
        End Set
    End Property

End Class
