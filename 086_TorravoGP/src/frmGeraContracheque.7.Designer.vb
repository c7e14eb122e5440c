Partial Class frmGeraContracheque
    Inherits Torravo.GP.frmBase


    Public WithEvents mskDataDisponibilizacao As SUControls.SUMask
    Public WithEvents mskTipoCompromisso As SUControls.SUMask
    Public WithEvents mskCdCompromisso As SUControls.SUMask
    Public WithEvents mskCdConvenio As SUControls.SUMask
    Public WithEvents cboTpCalculo_002 As SUControls.SUComboBox
    Public WithEvents cboSqCalculo_002 As SUControls.SUComboBox
    Public WithEvents mskDtCredito_002 As SUControls.SUMask
    Public WithEvents mskDataCompetencia_002 As SUControls.SUMask
    Public WithEvents Label16 As SUControls.SULabel
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents label1_001 As SUControls.SULabel
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents PicSantanderBanespa As SUControls.SUPictureBox
    Public WithEvents txtMensagemL2 As SUControls.SUTextBox
    Public WithEvents txtMensagemL1 As SUControls.SUTextBox
    Public WithEvents cboSqCalculo_003 As SUControls.SUComboBox
    Public WithEvents cboTpCalculo_003 As SUControls.SUComboBox
    Public WithEvents mskDtCredito_003 As SUControls.SUMask
    Public WithEvents mskDataCompetencia_003 As SUControls.SUMask
    Public WithEvents TxtAgencia As SUControls.SUMask
    Public WithEvents txtConta As SUControls.SUMask
    Public WithEvents txtCodBanco As SUControls.SUMask
    Public WithEvents TxtCodConvenio As SUControls.SUMask
    Public WithEvents fraDatas As SUControls.SUFrame
    Public WithEvents btValidar As SUControls.SUCommandButton
    Public WithEvents txtArquivoRetorno As SUControls.SUMask
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label6_003 As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
End Class
