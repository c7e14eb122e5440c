Option Strict Off
Option Explicit On

Partial Class frmGeraCNAB
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraCNAB)

#Region "Windows Form Designer generated code "
    Public WithEvents btnSelecaoTipoConta_003 As SUControls.SUFocusButton
    Public WithEvents btnSelecaoTipoConta_004 As SUControls.SUFocusButton
    Public WithEvents mskVerbaSaldoMargemConsig As SUControls.SUMask
    Public WithEvents lblSeqPrioridade As SUControls.SULabel
    Public WithEvents lblMensagem As SUControls.SULabel
    Public WithEvents fraCreditoBloqueado As SUControls.SUFrame
    Public WithEvents chkIgnoraBloqueado As SUControls.SUCheckBox
    Public WithEvents cmdConsultaEspecBloq As SUControls.SUFocusButton
    Public WithEvents chkAtualizaBloq As SUControls.SUCheckBox
    Public WithEvents cboEmissaoBloq As SUControls.SUComboBox
    Public WithEvents lblSelecao As SUControls.SULabel
    Public WithEvents fraOutrosBancos As SUControls.SUFrame
    Public WithEvents cboInForma As SUControls.SUComboBox
    Public WithEvents lblBanco_002 As SUControls.SULabel
    Public WithEvents fraBEMGE As SUControls.SUFrame
    Public WithEvents chkMatricula As SUControls.SUCheckBox
    Public WithEvents chkContrato As SUControls.SUCheckBox
    Public WithEvents fraParcela As SUControls.SUFrame
    Public WithEvents chkParcela As SUControls.SUCheckBox
    Public WithEvents mskDataPagamentoAte As SUControls.SUMask
    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
    Public WithEvents cmdDataLiquidoDe As SUControls.SUFocusButton
    Public WithEvents mskDataPagamentoDe As SUControls.SUMask
    Public WithEvents cboEmissao As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents chkBBParticularidades As SUControls.SUCheckBox
#End Region
End Class
