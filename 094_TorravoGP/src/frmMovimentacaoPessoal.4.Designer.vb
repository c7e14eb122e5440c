Partial Class frmMovimentacaoPessoal
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrMovimentacaoPessoal)

    Public WithEvents chkImprimePeriodos As SUControls.SUCheckBox
    Public WithEvents mskdtAteSuspenso As SUControls.SUMask
    Public WithEvents mskdtDeSuspenso As SUControls.SUMask
    Public WithEvents mskdtAteAberto As SUControls.SUMask
    Public WithEvents mskdtDeAberto As SUControls.SUMask
    Public WithEvents mskdtDeFechado As SUControls.SUMask
    Public WithEvents mskdtAteFechado As SUControls.SUMask
    Public WithEvents mskdtDePagtoLiberado As SUControls.SUMask
    Public WithEvents mskdtAtePagtoLiberado As SUControls.SUMask
    Public WithEvents chkFechadoSemPort As SUControls.SUCheckBox
    Public WithEvents chkPerdido As SUControls.SUCheckBox
    Public WithEvents chkAberto As SUControls.SUCheckBox
    Public WithEvents chkLiberadoPgto As SUControls.SUCheckBox
    Public WithEvents lstFaixaTempo As SUControls.SUListBox
    Public WithEvents lblComum_005 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents fraAltSalarial As SUControls.SUFrame
    Public WithEvents chkAtual As SUControls.SUCheckBox
    Public WithEvents chkRetroativo As SUControls.SUCheckBox
    Public WithEvents lblMensagem As SUControls.SULabel
End Class
