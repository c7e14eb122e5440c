Partial Public Class frmEntidadeExternaPagto
    Inherits frmBase

    Public WithEvents mskNrContrato As SUControls.SUMask
    Public WithEvents lbldsFilialPagamento As SUControls.SULabel
    Public WithEvents lbldsFormaPagamento As SUControls.SULabel
    Public WithEvents lbldsLocal As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As TabPage
    Public WithEvents PicDescriminacaoValores As SUControls.SUPictureBox
    Public WithEvents tgrDescricaoValores As SUControls.SUGrid
    Public WithEvents lbltotal As SUControls.SULabel
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage2 As TabPage
    Public WithEvents picIRRF As SUControls.SUPictureBox
    Public WithEvents txtvlPensao As SUControls.SUMask
    Public WithEvents txtnrDependentes As SUControls.SUMask
    Public WithEvents txtvlDependente As SUControls.SUMask
    Public WithEvents txtvlBaseIRRFAtual As SUControls.SUMask
    Public WithEvents txtvlOutrasDeducoes As SUControls.SUMask
    Public WithEvents txtvlContribuicaoIndividual As SUControls.SUMask
    Public WithEvents txtvlBaseIRRFOutros As SUControls.SUMask
    Public WithEvents txtvlIRRFOutrosPagtos As SUControls.SUMask
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage3 As TabPage
    Public WithEvents PicINSS As SUControls.SUPictureBox
    Public WithEvents mskvlDespesasMateriais As SUControls.SUMask
    Public WithEvents ocxTabAssist4 As SUControls.SUTabAssist
    Public WithEvents picTabs_TabPage4 As TabPage
    Public WithEvents picOutrosImpostos As SUControls.SUPictureBox
    Public WithEvents mskVlTxExpediente As SUControls.SUMask
    Public WithEvents txtVlrCSLL As SUControls.SUMask
    Public WithEvents txtPercCSLL As SUControls.SUMask
    Public WithEvents txtVlrCofins As SUControls.SUMask
    Public WithEvents txtPercCofins As SUControls.SUMask
    Public WithEvents txtPercIRPJ As SUControls.SUMask
    Public WithEvents txtVlrIRPJ As SUControls.SUMask
    Public WithEvents txtPercPIS As SUControls.SUMask
    Public WithEvents txtVlrPIS As SUControls.SUMask
    Public WithEvents txtVlrISS As SUControls.SUMask
    Public WithEvents txtPercISS As SUControls.SUMask
    Public WithEvents mskvlOutrasEntidades As SUControls.SUMask

End Class
