''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class LotacaoForms

    Public Shared Property frmLotacao As frmLotacao
        Get
            Return My.Forms.frmLotacao
        End Get
        Set(ByVal value As frmLotacao)
            My.Forms.frmLotacao = value
        End Set
    End Property

    Public Shared Property frmOrganogramaQuebra As frmOrganogramaQuebra
        Get
            Return My.Forms.frmOrganogramaQuebra
        End Get
        Set(ByVal value As frmOrganogramaQuebra)
            My.Forms.frmOrganogramaQuebra = value
        End Set
    End Property

End Class
