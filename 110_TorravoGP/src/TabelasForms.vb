''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TabelasForms

    Public Shared Property frmVinculoEmpregaticio As frmVinculoEmpregaticio
        Get
            Return My.Forms.frmVinculoEmpregaticio
        End Get
        Set(ByVal value As frmVinculoEmpregaticio)
            My.Forms.frmVinculoEmpregaticio = value
        End Set
    End Property

End Class
