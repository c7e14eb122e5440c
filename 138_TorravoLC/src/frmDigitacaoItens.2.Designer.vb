Partial Class frmDigitacaoItens
    Inherits SUControls.SUForm

    Public WithEvents cboTipoEntrega As SUControls.SUComboBox
    Public WithEvents txtLimiteLote As SUControls.SUMask
    Public WithEvents txtqtItemObjeto As SUControls.SUMask
    Public WithEvents txtdsItemObjeto As SUControls.SUMask
    Public WithEvents txtvlCotacaoItem As SUControls.SUMask
    Public WithEvents msknrItem As SUControls.SUMask
    Public WithEvents txtdaUnidadeProduto As SUControls.SUMask
    Public WithEvents mskLote As SUControls.SUMask
    Public WithEvents mskcdProduto As SUControls.SUMask
    Public WithEvents txtqtMinima As SUControls.SUMask
    Public WithEvents txtLimiteLance As SUControls.SUMask
    Public WithEvents mskQtdMinima As SUControls.SUMask
    Public WithEvents mskQtdMaxima As SUControls.SUMask
    Public WithEvents msksldQuantidade As SUControls.SUMask
    Public WithEvents lblinLC123_06 As SUControls.SULabel
    Public WithEvents lblFK_FONTE_REFERENCIA As SUControls.SULabel
    Public WithEvents lblTipoQuantidade As SUControls.SULabel
    Public WithEvents lbldsProduto As SUControls.SULabel
    Public WithEvents lblTipoEntrega As SUControls.SULabel
    Public WithEvents fraItensGrid As SUControls.SUFrameNoBorder
    Public WithEvents trgItens As SUControls.SUGrid
    Public WithEvents lblVlTotalItensEdital As Global.SUControls.SULabel
    Public WithEvents lblTotalItensEdital As Global.SUControls.SULabel
    Public WithEvents fraTipoObraServico As Global.SUControls.SUFrame
    Public WithEvents cmdFechaTipoObra As Global.SUControls.SUCommandButton
    Public WithEvents treeTipoObra As Global.SUControls.SUTreeView
    Public WithEvents imlBotaoSelecao_Control As Global.System.Windows.Forms.ImageList
    Public WithEvents imlImagens_Control As Global.System.Windows.Forms.ImageList
    Public WithEvents fraMenu As Global.SUControls.SUFrameNoBorder
    Public WithEvents fbnMaterialObras As Global.SUControls.SUFocusButton
    Public WithEvents fbnMaterialBens As Global.SUControls.SUFocusButton
    Public WithEvents fbnConsumo As Global.SUControls.SUFocusButton
    Public WithEvents lblTotalQuantidade As Global.SUControls.SULabel
    Public WithEvents mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA As Global.SUControls.SUMask
    Public WithEvents fbnCadastroFonteReferencia As Global.SUControls.SUFocusButton
    Public WithEvents fbnCadastroMaterial As Global.SUControls.SUFocusButton
    Friend WithEvents cbLoteExclusivoMeEpp As Global.SUControls.SUCheckBox
    Friend WithEvents spLoteExpandido As Global.SUControls.SUPanel
    Public WithEvents mskLoteExpandido As Global.SUControls.SUMask
End Class
