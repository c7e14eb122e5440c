Partial Class frmSiprevGera
    Inherits Torravo.GP.frmBase

    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents Frame3D1_002 As SUControls.SUFrame
    Public WithEvents chkTempos As SUControls.SUCheckBox
    Public WithEvents chkCarreiras As SUControls.SUCheckBox
    Public WithEvents chkServidor2 As SUControls.SUCheckBox
    Public WithEvents chkPlano As SUControls.SUCheckBox
    Public WithEvents chkRemuneracao As SUControls.SUCheckBox
    Public WithEvents chkdependente As SUControls.SUCheckBox
    Public WithEvents chkVinculo As SUControls.SUCheckBox
    Public WithEvents chkServidor As SUControls.SUCheckBox
    Public WithEvents chkOrgao As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents Frame3D1_001 As SUControls.SUFrame
    Public WithEvents cboTipoRemessa As SUControls.SUComboBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label7_011 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblComum_001 As SUControls.SULabel

End Class
