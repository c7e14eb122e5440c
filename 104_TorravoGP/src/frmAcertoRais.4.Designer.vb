Partial Class frmAcertoRais
    Inherits Torravo.GP.frmBase

    Public WithEvents mskdtMesAdto As SUControls.SUMask
    Public WithEvents txtvlDecimo As SUControls.SUMask
    Public WithEvents txtvlAdto As SUControls.SUMask
    Public WithEvents lbldtAdto0 As SUControls.SULabel
    Public WithEvents lbldtAdto1 As SUControls.SULabel
    Public WithEvents mskqtHoras As SUControls.SUMask
    Public WithEvents txtVlFaixaSal As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents txtVlIndenizado As SUControls.SUMask
    Public WithEvents msktpDesligamento As SUControls.SUMask
    Public WithEvents mskdtDemissao As SUControls.SUMask
    Public WithEvents lbltpDesligamentoi2 As SUControls.SULabel
    Public WithEvents lbldtDemissao0 As SUControls.SULabel
    Public WithEvents lblqtHorasi0 As SUControls.SULabel
    Public WithEvents lbltpSalarioi2 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage2 As TabPage
    Public WithEvents panPagina3 As SUControls.SUPictureBox
    Public WithEvents cmdGuiaIdentificacao As SUControls.SUCommandButton
    Public WithEvents cmdVoltaGuiaValores As SUControls.SUCommandButton
    Public WithEvents trgHoras As SUControls.SUGrid
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chkinSindicalizado As SUControls.SUCheckBox
    Public WithEvents mskAssociativa1 As SUControls.SUMask
    Public WithEvents mskAssociativa2 As SUControls.SUMask
    Public WithEvents mskSindical As SUControls.SUMask
    Public WithEvents mskAssistencial As SUControls.SUMask
    Public WithEvents mskConfederativa As SUControls.SUMask
    Public WithEvents Frame5 As SUControls.SUFrame
    Public WithEvents mskqtBancoHoras As SUControls.SUMask
    Public WithEvents mskqtDissidio As SUControls.SUMask
    Public WithEvents mskFeriasIndenizadas As SUControls.SUMask
    Public WithEvents mskBancoHoras As SUControls.SUMask
    Public WithEvents mskDissidio As SUControls.SUMask
    Public WithEvents mskGratificacoes As SUControls.SUMask
    Public WithEvents mskMultaRescisao As SUControls.SUMask
    Public WithEvents mskqtGratificacoes As SUControls.SUMask
    Public WithEvents lbldtDemissao4 As SUControls.SULabel
    Public WithEvents lbldtDemissao3 As SUControls.SULabel
    Public WithEvents mskdtSaida As SUControls.SUMask
End Class
