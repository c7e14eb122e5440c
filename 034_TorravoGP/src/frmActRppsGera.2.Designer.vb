Partial Class frmActRppsGera
    Inherits Torravo.GP.frmBase

    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents frmArquivo As SUControls.SUFrame
    Public WithEvents chkArquivo_007 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_006 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_005 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_002 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_003 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_012 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_011 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_010 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_009 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_008 As SUControls.SUCheckBox
    Public WithEvents chkArquivo_001 As SUControls.SUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents frmDestino As SUControls.SUFrame
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtInicio As SUControls.SUMask
    Public WithEvents ocxMask1 As SUControls.SUMask
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents Label7_011 As SUControls.SULabel
End Class
