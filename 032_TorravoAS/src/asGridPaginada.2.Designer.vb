Partial Public Class asGridPaginada
    Inherits SUControls.SUUserControl

    Private WithEvents imlEstilo1 As SUControls.SUImageList
    Private WithEvents imlEstilo2 As SUControls.SUImageList
    Private WithEvents imlImagensColuna As SUControls.SUImageList
    Private WithEvents imlEstilo3 As SUControls.SUImageList
    Private WithEvents imlEstilo4 As SUControls.SUImageList
    Private WithEvents imlPrincipal As SUControls.SUImageList
    Private WithEvents imlEstilo5 As SUControls.SUImageList
    Private WithEvents imlEstilo6 As SUControls.SUImageList
    Private WithEvents fraTeclasAtalho As SUControls.SUFrame
    Private WithEvents ofbFechaTeclasAtalho As SUControls.SUFocusButton
    Private WithEvents mskTeclasAtalho As SUControls.SUMask
    Private WithEvents timTamanhoColuna As SUControls.SUTimer
    Private WithEvents timPaginacao As SUControls.SUTimer
    Private WithEvents fraTempo As SUControls.SUFrame
    Private WithEvents ofbFechaTempo As SUControls.SUFocusButton
    Private WithEvents mskTempo As SUControls.SUMask
    Private WithEvents fraMensagem As SUControls.SUFrameNoBorder
    Private WithEvents shaMensagem As SUControls.SUShape
    Private WithEvents lblMensagem As SUControls.SULabel
    Private WithEvents fraExibeFiltro As SUControls.SUFrameNoBorder
    Private WithEvents ofbExibeFiltro As SUControls.SUFocusButton
    Private WithEvents lblExibeFiltro As SUControls.SULabel
    Private WithEvents fraMenu As SUControls.SUFrameNoBorder
    Private WithEvents ofbTeclasAtalho As SUControls.SUFocuslessButton
    Private WithEvents ofbAumentaTamanho As SUControls.SUFocusButton
    Private WithEvents mskTamanhoColuna As SUControls.SUMask
    Private WithEvents ofbClassificacaoCrescente As SUControls.SUFocusButton
    Private WithEvents ofbClassificacaoDecrescente As SUControls.SUFocusButton
    Private WithEvents ofbFechaMenu As SUControls.SUFocusButton
    Private WithEvents ofbDiminuiTamanho As SUControls.SUFocusButton
    Private WithEvents imgTamanhoColuna As SUControls.SUImage
    Private WithEvents linSeparador3 As SUControls.SULine
    Private WithEvents linSeparador2 As SUControls.SULine
    Private WithEvents lblTamanhoColuna As SUControls.SULabel
    Private WithEvents linSeparador As SUControls.SULine
    Private WithEvents shaMenu As SUControls.SUShape
    Private WithEvents trgDados As SUControls.SUGrid
End Class
