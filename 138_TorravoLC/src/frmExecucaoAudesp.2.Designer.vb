Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

    Public WithEvents asPainelProcesso As Torravo.[AS].asPainelProcesso
    Public WithEvents fraAjuste As SUControls.SUFrame
    Public WithEvents cboTipoAjuste As SUControls.SUComboBox
    Public WithEvents mskNR_AJUSTE As SUControls.SUMask
    Public WithEvents mskDT_ANO_AJUSTE As SUControls.SUMask
    Public WithEvents lblTipoAjuste As SUControls.SULabel
    Public WithEvents ocxTab As SUControls.SUTab
    Public WithEvents ocxTab_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraDadosFinanceiros As SUControls.SUFrame
    Public WithEvents trgEmpenhos As SUControls.SUGrid
    Public WithEvents cboCD_HOUVE_LIQUIDACAO As SUControls.SUComboBox
    Public WithEvents lblCD_HOUVE_LIQUIDACAO As SUControls.SULabel
    Public WithEvents ocxTab_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fraDadosExecucao As SUControls.SUFrame
    Public WithEvents cboFL_DECORRENTE_IMPORTACAO As SUControls.SUComboBox
    Public WithEvents cboCD_TIPO_FORNECIMENTO As SUControls.SUComboBox
    Public WithEvents mskDT_ENTREGA As SUControls.SUMask
    Public WithEvents cboCD_SITUACAO As SUControls.SUComboBox
    Public WithEvents lblFL_DECORRENTE_IMPORTACAO As SUControls.SULabel
    Public WithEvents lblCD_TIPO_FORNECIMENTO As SUControls.SULabel
    Public WithEvents lblCD_SITUACAO As SUControls.SULabel
    Public WithEvents ocxTab_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents fraCronograma As SUControls.SUFrame
    Public WithEvents cboFL_CRONOGRAMA_OBRA_PARALISADA As SUControls.SUComboBox
    Public WithEvents cboFL_CRONOGRAMA_MOTIVO_ACEITO As SUControls.SUComboBox
    Public WithEvents cboFL_CRONOGRAMA_FISICOFINAN As SUControls.SUComboBox
    Public WithEvents mskDS_CRONOGRAMA_MOTIVO As SUControls.SUMask
    Public WithEvents mskDS_CRONOGRAMA_MOTIVO_PARALISADA As SUControls.SUMask
    Public WithEvents lblFL_CRONOGRAMA_OBRA_PARALISADA As SUControls.SULabel
    Public WithEvents lblFL_CRONOGRAMA_MOTIVO_ACEITO As SUControls.SULabel
    Public WithEvents lblFL_CRONOGRAMA_FISICOFINAN As SUControls.SULabel
    Public WithEvents ocxTab_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents fraRecebimento As SUControls.SUFrame
    Public WithEvents cboFL_RECEBIMENTO_EXISTE_VISTORIA As SUControls.SUComboBox
    Public WithEvents cboFL_RECEBIMENTO_TERMO As SUControls.SUComboBox
    Public WithEvents cboCD_RECEBIMENTO_FORMA As SUControls.SUComboBox
    Public WithEvents mskDT_RECEBIMENTO As SUControls.SUMask
    Public WithEvents trgResponsavelRecebimento As SUControls.SUGrid
    Public WithEvents lblFL_RECEBIMENTO_EXISTE_VISTORIA As SUControls.SULabel
    Public WithEvents lblFL_RECEBIMENTO_TERMO As SUControls.SULabel
    Public WithEvents lblCD_RECEBIMENTO_FORMA As SUControls.SULabel
    Public WithEvents ocxTab_TabPage4 As System.Windows.Forms.TabPage
End Class
