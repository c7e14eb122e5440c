''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class ContabilForms

    Public Shared Property frmParametrizaçãoCopias As frmParametrizaçãoCopias
        Get
            Return My.Forms.frmParametrizaçãoCopias
        End Get
        Set(ByVal value As frmParametrizaçãoCopias)
            My.Forms.frmParametrizaçãoCopias = value
        End Set
    End Property

End Class
