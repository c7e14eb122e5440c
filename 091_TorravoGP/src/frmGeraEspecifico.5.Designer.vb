Partial Class frmGeraEspecifico
    Inherits Torravo.GP.frmBase

    Public WithEvents msknrContaCorrBanestes As SUControls.SUMask
    Public WithEvents mskCNPJBanestes As SUControls.SUMask
    Public WithEvents Label1_034 As SUControls.SULabel
    Public WithEvents Label1_035 As SUControls.SULabel
    Public WithEvents MskCdFilial As SUControls.SUMask
    Public WithEvents frameDocumento As SUControls.SUFrame
    Public WithEvents optCTPS As SUControls.SUOptionButton
    Public WithEvents OptCI As SUControls.SUOptionButton
    Public WithEvents Label1_016 As SUControls.SULabel
    Public WithEvents Label1_042 As SUControls.SULabel
    Public WithEvents lblDsFilial As SUControls.SULabel
    Public WithEvents picTabs_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents PicBANCOOB As SUControls.SUPictureBox
    Public WithEvents mskcdEmpresaBancoob As SUControls.SUMask
    Public WithEvents mskdsIdentBancoob As SUControls.SUMask
    Public WithEvents mskcdMovBancoob As SUControls.SUMask
    Public WithEvents Label1_030 As SUControls.SULabel
    Public WithEvents Label1_036 As SUControls.SULabel
    Public WithEvents lblnmArquivoSicredi_001 As SUControls.SULabel
    Public WithEvents picTabs_TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents picBanestesOBM As SUControls.SUPictureBox
    Public WithEvents txtNumContaOBM As SUControls.SUMask
    Public WithEvents txtNumConvenioOBM As SUControls.SUMask
    Public WithEvents txtCodPrefSistOBM As SUControls.SUMask
    Public WithEvents txtNumRemessaOBM As SUControls.SUMask
    Public WithEvents txtNumAgOBM As SUControls.SUMask
    Public WithEvents txtNumOBM As SUControls.SUMask
    Public WithEvents Label1_041 As SUControls.SULabel
    Public WithEvents Label1_046 As SUControls.SULabel
    Public WithEvents Label1_045 As SUControls.SULabel
    Public WithEvents Label1_040 As SUControls.SULabel
    Public WithEvents Label1_039 As SUControls.SULabel
    Public WithEvents Label1_038 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxMask1 As SUControls.SUMask
    Public WithEvents Label1_043 As SUControls.SULabel
End Class
