' Declares the form's controls as public WithEvents fields of the partial class: image lists, a
' button bar, a grid with a totals frame, option buttons, masked inputs, combo boxes and a tab
' control with two pages. WithEvents lets any method of the class bind to these controls' events
' through a Handles clause. Assigning a new control to a field moves those bindings to it.
Imports SUControls.SUGrid
Imports System.Windows.Forms
Imports VBLibrary
Imports Microsoft.VisualBasic
Imports SUControls
Imports [AS].Comum
Imports [AS].PainelProcesso

Partial Public Class frmDigitacaoItens
    Inherits SUForm
    ''' <summary>
    ''' Being Public, each field can be read or replaced from outside the form, and replacing one
    ''' drops its handlers from the old control.
    ''' </summary>
    Public WithEvents imlImagens As SUImageList
    Public WithEvents imlBotaoSelecao As SUImageList
    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents fbnVisualiza3 As SUFocusButton
    Public WithEvents fbnVisualiza2 As SUFocusButton
    Public WithEvents fbnVisualiza1 As SUFocusButton
    Public WithEvents fraDespesaGrid As SUFrameNoBorder
    Public WithEvents trgItemDespesa As SUGrid
    Public WithEvents fraTotais As SUFrameNoBorder
    Public WithEvents imgTotaisItemXDespesa As SUImage
    Public WithEvents lblTotalValorEstimado As SULabel
    Public WithEvents lblTotal As SULabel
    Public WithEvents optValorFixo As SUOptionButton
    Public WithEvents optQuantidade As SUOptionButton
    Public WithEvents imgTpExecucao As SUImage
    Public WithEvents lbltpExecucao As SULabel
    Public WithEvents fraItens As SUFrameNoBorder
    Public WithEvents txtNmLote As SUMask
    Public WithEvents cboinLC123_06 As SUComboBox
    Public WithEvents tabAudesp As SUTab
    ''' <summary>
    ''' The tab pages are standard Windows Forms TabPage objects, unlike the library controls used
    ''' elsewhere.
    ''' </summary>
    Public WithEvents tabAudesp_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents mskDS_LONGITUDE As SUMask
    Public WithEvents mskDS_LATITUDE As SUMask
    Public WithEvents mskDS_LOCAL_OBRA_SERVICO As SUMask
    Public WithEvents tabAudesp_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents mskCD_REGIME_CONTRATACAO As SUMask
    Public WithEvents cmdObraServico As SUCommandButton
    Public WithEvents cboFK_FONTE_REFERENCIA As SUComboBox
    Public WithEvents mskCD_FONTE_REFERENCIA As SUMask
    Public WithEvents mskPC_ENCARGO_SOCIAL_ESTIMADO As SUMask
    Public WithEvents mskPC_BDI_ESTIMADO As SUMask
    Public WithEvents mskDT_REFERENCIA_VALOR_ESTIMADO As SUMask
    Public WithEvents fbnCadastroProduto As SUFocusButton
    Public WithEvents fbnExcluirLote As SUFocusButton
    Public WithEvents fbnExcluirLoteItem As SUFocusButton
    Public WithEvents cboTipoQuantidade As SUComboBox
End Class
