Partial Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    Public WithEvents fraEmpenho As SUControls.SUFrame
    Public WithEvents mskNrSubempenho As SUControls.SUMask
    Public WithEvents txtNrEmpenho As SUControls.SUMask
    Public WithEvents mskdtAnoEmissao As SUControls.SUMask
    Public WithEvents SpndtAnoEmissao As VBLibrary.VB6UpDown
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents mskdtLiquidacao As SUControls.SUMask
    Public WithEvents txtnrEstorno As SUControls.SUMask
    Public WithEvents txtnrLiquidacao As SUControls.SUMask
    Public WithEvents mskCdDespesa As SUControls.SUMask
    Public WithEvents lblDespesa As SUControls.SULabel
    Public WithEvents lblcdCategoria As SUControls.SULabel
    Public WithEvents lbldsContaDespesa As SUControls.SULabel
    Public WithEvents mskCdFornecedor As SUControls.SUMask
    Public WithEvents lblnmFornecedor As SUControls.SULabel
    Public WithEvents cboIdEmpenho As SUControls.SUComboBox
    Public WithEvents lblTipoEmpenho As SUControls.SULabel
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lblVlaComprovar As SUControls.SULabel
    Public WithEvents Label18 As SUControls.SULabel
    Public WithEvents lblVlComprovado As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents lblVlLiquidado As SUControls.SULabel
    Public WithEvents lblLiquidado As SUControls.SULabel
    Friend WithEvents sTabDocumentos As SUControls.SUTab
    Friend WithEvents tpDados As System.Windows.Forms.TabPage
    Friend WithEvents tpRetencoesReinf As System.Windows.Forms.TabPage
    Friend WithEvents tpTceTcm As System.Windows.Forms.TabPage
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents mskdtEmissaoDocto As SUControls.SUMask
    Public WithEvents mskDtVencimento As SUControls.SUMask
    Public WithEvents cboTipoSerieDocFiscal As SUControls.SUComboBox
    Public WithEvents cboTipoDocumento As SUControls.SUComboBox
    Public WithEvents txtdsSerie As SUControls.SUMask
    Public WithEvents txtNrDocumento As SUControls.SUMask
    Public WithEvents lblSerie As SUControls.SULabel
    Public WithEvents lblTipoDocumento As SUControls.SULabel
    Public WithEvents txtNrNotaFiscalEletronica As SUControls.SUMask
    Public WithEvents txtNrAIDF As SUControls.SUMask
    Public WithEvents msknrProcessoPagamento As SUControls.SUMask
    Public WithEvents mskDtAnoProcessoPagamento As SUControls.SUMask
    Public WithEvents cboTipoObjeto As SUControls.SUComboBox
    Public WithEvents lblTipoObjeto As SUControls.SULabel

End Class
