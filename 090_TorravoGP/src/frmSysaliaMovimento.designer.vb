Partial Class frmSysaliaMovimento
    Inherits Torravo.GP.frmBase

    Public WithEvents fraParametros As SUControls.SUFrame
    Public WithEvents chkGeraSemMatricula As SUControls.SUCheckBox
    Public WithEvents chkSoma As SUControls.SUCheckBox
    Public WithEvents chk13 As SUControls.SUCheckBox
    Public WithEvents mskContrato As SUControls.SUMask
    Public WithEvents txtnmArquivoIntegracao As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lblAviso As SUControls.SULabel
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents mskDtMov As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
    Public WithEvents lblValorTotalEmpresa As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblValorTotal As SUControls.SULabel
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents lblTotalFuncionarios As SUControls.SULabel
    Public WithEvents lblNroDigitados As SUControls.SULabel
End Class
