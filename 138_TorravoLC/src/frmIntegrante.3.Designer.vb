Partial Class frmIntegrante
    Inherits SUControls.SUForm

    Public WithEvents cboPessoa As SUControls.SUComboBox
    Public WithEvents cboNaturezaCargo As SUControls.SUComboBox
    Public WithEvents mskcdIntegrante As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrCPF As SUControls.SUMask
    Public WithEvents txtNmIntegrante As SUControls.SUMask
    Public WithEvents fraEnderecoMG As SUControls.SUFrame
    Public WithEvents fraEndereco As SUControls.SUFrameNoBorder
    Public WithEvents panLogradouro As SUControls.SUPictureBox
    Public WithEvents msknrImovel As SUControls.SUMask
    Public WithEvents msknrSegmento As SUControls.SUMask
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents lblCep As SUControls.SULabel
    Public WithEvents lblnmBairro As SUControls.SULabel
    Public WithEvents lbldsSegmento As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents mskcdMunicipio As SUControls.SUMask
    Public WithEvents mskcdPais As SUControls.SUMask
    Public WithEvents mskcdUF As SUControls.SUMask
    Public WithEvents txtdsComplementoLogradouro As SUControls.SUMask
    Public WithEvents panLocalExtra As SUControls.SUPictureBox
    Public WithEvents mskcdCepExtra As SUControls.SUMask
    Public WithEvents mskdsLogradouroExtra As SUControls.SUMask
    Public WithEvents mskdsBairroExtra As SUControls.SUMask
    Public WithEvents msknrImovelExtra As SUControls.SUMask
    Public WithEvents mskcdLogradouro As SUControls.SUMask
    Public WithEvents cmdLimpaEndereco As SUControls.SUFocusButton
    Public WithEvents trgContatoComercial As SUControls.SUGrid
    Public WithEvents mskDsCargoIntegrante As SUControls.SUMask
    Public WithEvents lblContato As SUControls.SULabel
    Public WithEvents msknrDocE As SUControls.SUMask
    Public WithEvents msknrCNPJ As SUControls.SUMask
    Public WithEvents lblPessoa As SUControls.SULabel
    Public WithEvents lblNaturezaCargo As SUControls.SULabel
    Public WithEvents trgConselhoProfissional As SUControls.SUGrid
    Public WithEvents cboVinculoProfissionalTCE As SUControls.SUComboBox
    Public WithEvents lblVinculoProfissionalTCE As SUControls.SULabel
End Class
