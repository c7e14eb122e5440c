Partial Class frmSisprevGera
    Inherits Torravo.GP.frmBase

    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents txtNMArquivo As SUControls.SUDirListBox
    Public WithEvents ChKFontePagadora As SUControls.SUCheckBox
    Public WithEvents ChkSelecionaTodos As SUControls.SUCheckBox
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents Frame3D1_002 As SUControls.SUFrame
    Public WithEvents ChkDependentes As SUControls.SUCheckBox
    Public WithEvents ChkSegurados As SUControls.SUCheckBox
    Public WithEvents ChkPessoas As SUControls.SUCheckBox
    Public WithEvents ChkUnidade As SUControls.SUCheckBox
    Public WithEvents chkOrgao As SUControls.SUCheckBox
    Public WithEvents ChkRemuneracoes As SUControls.SUCheckBox
    Public WithEvents chkPrivado As SUControls.SUCheckBox
    Public WithEvents ChkPublico As SUControls.SUCheckBox
    Public WithEvents ChkGratificacoesSegurados As SUControls.SUCheckBox
    Public WithEvents chkPessoadependente As SUControls.SUCheckBox
    Public WithEvents ChkGratificacoes As SUControls.SUCheckBox
    Public WithEvents ChkBancos As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents Frame3D1_001 As SUControls.SUFrame
    Public WithEvents mskdtDe As SUControls.SUMask
    Public WithEvents MskDtAte As SUControls.SUMask
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblComum_001 As SUControls.SULabel
End Class
