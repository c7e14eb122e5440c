Partial Class frmPessoa
    Inherits frmBase

    Public WithEvents CmdConsultaFoto As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmPessoa As SUControls.SUMask
    Public WithEvents Panel3D1 As SUControls.SUPictureBox
    Public WithEvents imgFuncionario As SUControls.SUImage
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lblMensagem As SUControls.SULabel
    Public WithEvents picPessoal As SUControls.SUPictureBox
    Public WithEvents ocxTab1 As SUControls.SUTabAssist
    Public WithEvents optMasc As SUControls.SUOptionButton
    Public WithEvents mskDtObito As SUControls.SUMask
    Public WithEvents txtdsApelido As SUControls.SUMask
    Public WithEvents txtnmPessoaAbreviado As SUControls.SUMask
    Public WithEvents mskcdNacionalidade As SUControls.SUMask
    Public WithEvents mskCdEstadoCivil As SUControls.SUMask
    Public WithEvents mskDtNascimento As SUControls.SUMask
    Public WithEvents TxtCdCidadeNascimento As SUControls.SUMask
    Public WithEvents TxtNmPai As SUControls.SUMask
    Public WithEvents TxtNmMae As SUControls.SUMask
    Public WithEvents optFem As SUControls.SUOptionButton
    Public WithEvents DataCtl As SUControls.SUData
    Public WithEvents mskcdRegimeCasamento As SUControls.SUMask
    Public WithEvents txtNrRegistroObito As SUControls.SUMask
    Public WithEvents ocxMasknmSocial As SUControls.SUMask
    Public WithEvents lblNmPaisNascimento As SUControls.SULabel
    Public WithEvents Label100 As SUControls.SULabel
    Public WithEvents Label141 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picDocumento As SUControls.SUPictureBox
    Public WithEvents Frame6 As SUControls.SUFrame
    Public WithEvents ocxTab2 As SUControls.SUTabAssist
    Public WithEvents txtNrRegistroOc As SUControls.SUMask
    Public WithEvents txtDsOrgaoEmissorOC As SUControls.SUMask
    Public WithEvents mskDtExpedicaoOC As SUControls.SUMask
    Public WithEvents mskDtValidadeOC As SUControls.SUMask
    Public WithEvents Frame5 As SUControls.SUFrame
    Public WithEvents mskDtEmissaoHabilitacao As SUControls.SUMask
    Public WithEvents mskDtValidadeHabilitacao As SUControls.SUMask
    Public WithEvents txtdsCategoriaHabilitacao As SUControls.SUMask
End Class
