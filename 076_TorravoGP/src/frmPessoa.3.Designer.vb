Partial Class frmPessoa
    Inherits Torravo.GP.frmBase

    Public WithEvents txtDsObservacaoDeficiencia As SUControls.SUMask
    Public WithEvents CboLaudoInspecao As SUControls.SUComboBox
    Public WithEvents CboDeclaracaoBens As SUControls.SUComboBox
    Public WithEvents fraCertidoes As SUControls.SUFrame
    Public WithEvents ocxTab3 As SUControls.SUTabAssist
    Public WithEvents optCasamento As SUControls.SUOptionButton
    Public WithEvents optNascimento As SUControls.SUOptionButton
    Public WithEvents mskdtRegistro As SUControls.SUMask
    Public WithEvents txtnrLivro As SUControls.SUMask
    Public WithEvents msknrRegistro As SUControls.SUMask
    Public WithEvents txtnmCartorio As SUControls.SUMask
    Public WithEvents txtnrFolha As SUControls.SUMask
    Public WithEvents lblTipoCertidao As SUControls.SULabel
    Public WithEvents cboTipoDeficiencia As SUControls.SUComboBox
    Public WithEvents cboFatorRh As SUControls.SUComboBox
    Public WithEvents cboTipoSanguineo As SUControls.SUComboBox
    Public WithEvents cboRacaCor As SUControls.SUComboBox
    Public WithEvents cboDeficiente As SUControls.SUComboBox
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblTipoDeficiencia As SUControls.SULabel
    Public WithEvents lblFatorRH As SUControls.SULabel
    Public WithEvents lblTipoSanguineo As SUControls.SULabel
    Public WithEvents lblRacaCor As SUControls.SULabel
    Public WithEvents lblDeficiente As SUControls.SULabel
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picEndereco As SUControls.SUPictureBox
    Public WithEvents ocxTab4 As SUControls.SUTabAssist
    Public WithEvents txtEmailPessoal As SUControls.SUMask
    Public WithEvents txtnrCelular As SUControls.SUMask
    Public WithEvents txtCdCidadeLogradouro As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents mskcdCep As SUControls.SUMask
    Public WithEvents txtDsComplLogradouro As SUControls.SUMask
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents txtNrEndereco As SUControls.SUMask
    Public WithEvents txtNrDDD As SUControls.SUMask
End Class
