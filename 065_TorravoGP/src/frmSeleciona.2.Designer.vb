Partial Class frmSeleciona
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrSeleciona)
    Public WithEvents cmdI As SUControls.SUCommandButton
    Public WithEvents cmd_S As SUControls.SUCommandButton
    Public WithEvents cmd_F As SUControls.SUCommandButton
    Public WithEvents cmd_C As SUControls.SUCommandButton
    Public WithEvents cmd_Q As SUControls.SUCommandButton
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picSelecao As SUControls.SUPictureBox
    Public WithEvents chkConsDadosAlt As SUControls.SUCheckBox
    Public WithEvents fraMatricula As SUControls.SUFrame
    Public WithEvents trgmatricula As SUControls.SUGrid
    Public WithEvents chkHistoricoBancario As SUControls.SUCheckBox
    Public WithEvents chkReintegrados As SUControls.SUCheckBox
    Public WithEvents chkExceto As SUControls.SUCheckBox
    Public WithEvents chkDemitidosMes As SUControls.SUCheckBox
    Public WithEvents fraGrupoCargo As SUControls.SUFrame
    Public WithEvents trgGrupoCargo As SUControls.SUGrid
    Public WithEvents fraVinculo As SUControls.SUFrame
    Public WithEvents trgVinculo As SUControls.SUGrid
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkPensaoJudicial As SUControls.SUCheckBox
    Public WithEvents chkPensionista As SUControls.SUCheckBox
    Public WithEvents chkInativo As SUControls.SUCheckBox
    Public WithEvents chkAtivo As SUControls.SUCheckBox
    Public WithEvents chkLocalCCheque As SUControls.SUCheckBox
    Public WithEvents fraCargo As SUControls.SUFrame
    Public WithEvents trgCargo As SUControls.SUGrid
    Public WithEvents fraOrganograma As SUControls.SUFrame
    Public WithEvents cmdConsultaNivel0 As SUControls.SUFocusButton
    Public WithEvents mskCdNivel0 As SUControls.SUMask
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents lblNivel0 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents fraEntidade As SUControls.SUFrame
    Public WithEvents optRecebido As SUControls.SUOptionButton
    Public WithEvents optCedido As SUControls.SUOptionButton
    Public WithEvents chkPgtoEmpresa As SUControls.SUCheckBox
    Public WithEvents chkPgtoEntidade As SUControls.SUCheckBox
End Class
