Partial Class frmGeraCNAB
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraCNAB)

    Public WithEvents lblBanco_000 As SUControls.SULabel
    Public WithEvents Label4_000 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picForma As SUControls.SUPictureBox
    Public WithEvents fraBB As SUControls.SUFrame
    Public WithEvents chkComplJuntoDsVerba As SUControls.SUCheckBox
    Public WithEvents lstPrioridade As SUControls.SUListBox
    Public WithEvents lstMensagem As SUControls.SUListBox
    Public WithEvents chkHolerite As SUControls.SUCheckBox
    Public WithEvents chkSegBparaCC As SUControls.SUCheckBox
    Public WithEvents txtCdOperacao_004 As SUControls.SUMask
    Public WithEvents chkForma_004 As SUControls.SUCheckBox
    Public WithEvents chkForma_000 As SUControls.SUCheckBox
    Public WithEvents chkForma_003 As SUControls.SUCheckBox
    Public WithEvents chkForma_002 As SUControls.SUCheckBox
    Public WithEvents txtCdOperacao_000 As SUControls.SUMask
    Public WithEvents txtCdOperacao_003 As SUControls.SUMask
    Public WithEvents txtCdOperacao_002 As SUControls.SUMask
    Public WithEvents txtNrContaSegB As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente_000 As SUControls.SUMask
    Public WithEvents txtCdOperacao_001 As SUControls.SUMask
    Public WithEvents chkForma_001 As SUControls.SUCheckBox
    Public WithEvents mskcdTipoContaCorrente_001 As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente_002 As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente_003 As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente_004 As SUControls.SUMask
    Public WithEvents msknrDiasDisponibilizacao As SUControls.SUMask
    Public WithEvents mskcdMensagemGeral As SUControls.SUMask
    Public WithEvents mskcdMensagemAniversario As SUControls.SUMask
    Public WithEvents btnSelecaoTipoConta_000 As SUControls.SUFocusButton
    Public WithEvents btnSelecaoTipoConta_001 As SUControls.SUFocusButton
    Public WithEvents btnSelecaoTipoConta_002 As SUControls.SUFocusButton
End Class
