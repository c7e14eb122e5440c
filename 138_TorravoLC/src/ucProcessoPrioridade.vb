''' <summary>
''' Shows a priority combo only for the Pregao, RDC, Selecao and CREDENCIAMENTO modalities. It
''' enables the combo for a Pregao with no attendance list, or for the other three with no
''' habilitacao. Inicializa must run first, since it fills the combo. CarregaValorCombo then selects
''' the stored FK_TP_PRIORIDADE, and IdTipoPrioridade reads the data of the selected item.
''' </summary>
Public Class ucProcessoPrioridade

    Public Sub Inicializa(processo As clsProcessoLicitatorio)
        Dim DeveExibir As Boolean = (processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) Or
                    (processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.RDC) Or
                    (processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Selecao) Or
                    (processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.CREDENCIAMENTO)

        ' Example: a Pregao with TemListaPresenca true is shown by DeveExibir but left disabled.
        ' An RDC is disabled in the same way once TemHabilitacao is true.
        Dim bDeveHabilitar As Boolean = ((processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Pregao) AndAlso Not processo.TemListaPresenca) OrElse
                    ((processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.RDC Or
                      processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Selecao Or
                      processo.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.CREDENCIAMENTO) AndAlso Not processo.TemHabilitacao)
        Me.Visible = DeveExibir
        Me.cboPrioContMEEPP.Enabled = bDeveHabilitar
        CarregaPrioridadeContratacaoMEEPP(Me.cboPrioContMEEPP)
    End Sub

    Public ReadOnly Property IdTipoPrioridade() As Integer
        Get
            ' This relies on an item being selected, either by CarregaValorCombo or by the user.
            Return cboPrioContMEEPP.ItemData(cboPrioContMEEPP.ListIndex)
        End Get
    End Property

    Public Sub CarregaValorCombo(processo As clsProcessoLicitatorio)
        Global.[AS].Comum.clsComboBoxService.SelecionaValor(cboPrioContMEEPP, processo.ProcessoComplemento.FK_TP_PRIORIDADE)
    End Sub
    Public ReadOnly Property Habilitado() As Boolean
        Get
            ' Both conditions must hold, and Inicializa sets the enabled part from the modality
            ' rules.
            Return Me.cboPrioContMEEPP.Visible And Me.cboPrioContMEEPP.Enabled
        End Get
    End Property
End Class
