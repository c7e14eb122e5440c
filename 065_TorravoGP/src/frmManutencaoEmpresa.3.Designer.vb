Partial Class frmManutencaoEmpresa
	Inherits Torravo.GP.frmBase

    Public WithEvents pnlAviso As SUControls.SUPictureBox
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picCadastro As SUControls.SUPictureBox
    Public WithEvents cboInOptanteSimples As SUControls.SUComboBox
    Public WithEvents chkinPequenoPorte As SUControls.SUCheckBox
    Public WithEvents MskNrHabitantes As SUControls.SUMask
    Public WithEvents txtNmAtividadeEconomica As SUControls.SUMask
    Public WithEvents txtNmEmpresa As SUControls.SUMask
    Public WithEvents cboTpEmpresa As SUControls.SUComboBox
    Public WithEvents cboTpInscricao As SUControls.SUComboBox
    Public WithEvents mskCdAtividadeSecundaria As SUControls.SUMask
    Public WithEvents mskNrInscricao As SUControls.SUMask
    Public WithEvents txtNaEmpresa As SUControls.SUMask
    Public WithEvents mskCdAtividadeEconomica As SUControls.SUMask
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picDadosGerais As SUControls.SUPictureBox
    Public WithEvents ckCtlrUnicoMatricula As SUControls.SUCheckBox
    Public WithEvents chkinPermiteFaltaAfastFerias As SUControls.SUCheckBox
    Public WithEvents fraBloqueio As SUControls.SUFrame
    Public WithEvents lblCompdtBloqueio As SUControls.SULabel
    Public WithEvents lbldtBloqueio As SUControls.SULabel
    Public WithEvents lbldtNBCASP As SUControls.SULabel
    Public WithEvents lblCompNBCASP As SUControls.SULabel
    Public WithEvents chkPermitirProgFeriasRetroativa As SUControls.SUCheckBox
    Public WithEvents ChkinPermitePagtoFeriasAposIni As SUControls.SUCheckBox
    Public WithEvents cboControlaVagas As SUControls.SUComboBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents cboFichaRegistroPreenchimento As SUControls.SUComboBox
    Public WithEvents optGeral As SUControls.SUOptionButton
    Public WithEvents optFilial As SUControls.SUOptionButton
    Public WithEvents MsknrRegistroFichaInicial As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents CboInCentralizaEmpresa As SUControls.SUComboBox
    Public WithEvents chkinPensaoCLT As SUControls.SUCheckBox
    Public WithEvents txtdsCustomizado As SUControls.SUMask
    Public WithEvents mskcdEventoOcorExame As SUControls.SUMask
    Public WithEvents frmDV As SUControls.SUFrame
    Public WithEvents chkModuloResto As SUControls.SUCheckBox
    Public WithEvents chkResto As SUControls.SUCheckBox
    Public WithEvents txtdsPesosCalculoDigito As SUControls.SUMask
End Class
