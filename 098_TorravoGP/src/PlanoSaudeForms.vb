''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class PlanoSaudeForms

    Public Shared Property frmLancamentoDespesaPlanoSaude As frmLancamentoDespesaPlanoSaude
        Get
            Return My.Forms.frmLancamentoDespesaPlanoSaude
        End Get
        Set(ByVal value As frmLancamentoDespesaPlanoSaude)
            My.Forms.frmLancamentoDespesaPlanoSaude = value
        End Set
    End Property

    Public Shared Property frmOperadoraConvenioSaude2 As frmOperadoraConvenioSaude2
        Get
            Return My.Forms.frmOperadoraConvenioSaude2
        End Get
        Set(ByVal value As frmOperadoraConvenioSaude2)
            My.Forms.frmOperadoraConvenioSaude2 = value
        End Set
    End Property

    Public Shared Property frmRelatorioPlanoSaude As frmRelatorioPlanoSaude
        Get
            Return My.Forms.frmRelatorioPlanoSaude
        End Get
        Set(ByVal value As frmRelatorioPlanoSaude)
            My.Forms.frmRelatorioPlanoSaude = value
        End Set
    End Property

    Public Shared Property frmTipoDespesaPlanoSaude As frmTipoDespesaPlanoSaude
        Get
            Return My.Forms.frmTipoDespesaPlanoSaude
        End Get
        Set(ByVal value As frmTipoDespesaPlanoSaude)
            My.Forms.frmTipoDespesaPlanoSaude = value
        End Set
    End Property

End Class
