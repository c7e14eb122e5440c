Partial Class frmDemonstrativoINSSFolha
    Inherits frmBase

    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkSepararDemitidos As SUControls.SUCheckBox
    Public WithEvents chkListarComplemento As SUControls.SUCheckBox
    Public WithEvents cboTipoValor As SUControls.SUComboBox
    Public WithEvents chkFormadora As SUControls.SUCheckBox
    Public WithEvents optSeleciona As SUControls.SUOptionButton
    Public WithEvents optTodas As SUControls.SUOptionButton
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents msknrAgencia As SUControls.SUMask
    Public WithEvents msknrBanco As SUControls.SUMask
    Public WithEvents fraPagamento As SUControls.SUFrame
    Public WithEvents chkDinheiro As SUControls.SUCheckBox
    Public WithEvents chkCheque As SUControls.SUCheckBox
    Public WithEvents chkCredito As SUControls.SUCheckBox
    Public WithEvents trgDatas As SUControls.SUGrid
    Public WithEvents cboTipoProcesso As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskdtRef As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblSimulada As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
