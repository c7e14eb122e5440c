Partial Class frmPessoa
    Inherits Torravo.GP.frmBase

    Public WithEvents txtNrTelefone As SUControls.SUMask
    Public WithEvents txtnrTelRecado As SUControls.SUMask
    Public WithEvents txtLogonIntranet As SUControls.SUMask
    Public WithEvents mskCdTipoLogradouro As SUControls.SUMask
    Public WithEvents Label101 As SUControls.SULabel
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents PicEscolaridade As SUControls.SUPictureBox
    Public WithEvents tgrSerie As SUControls.SUGrid
    Public WithEvents ocxTab5 As SUControls.SUTabAssist
    Public WithEvents mskdtInstrucao As SUControls.SUMask
    Public WithEvents MskCdInstrucao As SUControls.SUMask
    Public WithEvents lbldsNivelInstrucao As SUControls.SULabel
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents PicEstrangeiro As SUControls.SUPictureBox
    Public WithEvents ocxTab6 As SUControls.SUTabAssist
    Public WithEvents mskTpVisto As SUControls.SUMask
    Public WithEvents mskDtAnoChegada As SUControls.SUMask
    Public WithEvents TxtNrCIde As SUControls.SUMask
    Public WithEvents MskDtValidadeCIEstrang As SUControls.SUMask
    Public WithEvents TxtNrCTPS As SUControls.SUMask
    Public WithEvents MskDtValidadeCTPSEstrang As SUControls.SUMask
    Public WithEvents TxtSerieCTPS As SUControls.SUMask
    Public WithEvents MskDtExpedicaoCTPSEstran As SUControls.SUMask
    Public WithEvents txtNmOrgaoEmissorRNE As SUControls.SUMask
    Public WithEvents mskDtExpedicaoRNE As SUControls.SUMask
    Public WithEvents txtDsTipoDoVisto As SUControls.SULabel
    Public WithEvents picTabs_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents trgTabela As SUControls.SUGrid
    Public WithEvents lstTabela As SUControls.SUListBox
    Public WithEvents picImpressao As SUControls.SUPictureBox
    Public WithEvents cmdCancel As SUControls.SUCommandButton
    Public WithEvents cmdOk As SUControls.SUCommandButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkEspecifico As SUControls.SUCheckBox
    Public WithEvents optSimplificado As SUControls.SUOptionButton
    Public WithEvents optCompleto As SUControls.SUOptionButton
    Public WithEvents Label113 As SUControls.SULabel
    Public WithEvents Label114 As SUControls.SULabel
    Public WithEvents Label153 As SUControls.SULabel
    Public WithEvents ImagemVulto As SUControls.SUImage
    Public WithEvents cbotmpResid As SUControls.SUComboBox
    Public WithEvents lblTempoResidencia As SUControls.SULabel
End Class
