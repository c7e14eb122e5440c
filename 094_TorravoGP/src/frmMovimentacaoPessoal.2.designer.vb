Partial Class frmMovimentacaoPessoal
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrMovimentacaoPessoal)

    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents fraClassifica As SUControls.SUFrame
    Public WithEvents chkSaltaPagina As SUControls.SUCheckBox
    Public WithEvents chkClassificaOcorrencia As SUControls.SUCheckBox
    Public WithEvents optClassificaData As SUControls.SUOptionButton
    Public WithEvents optClassificaCodigo As SUControls.SUOptionButton
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents fraTipoMovimento As SUControls.SUFrame
    Public WithEvents chkMvtoVariavel As SUControls.SUCheckBox
    Public WithEvents chkMvtoFixo As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents chkCedenciaLocal As SUControls.SUCheckBox
    Public WithEvents chkFaltas As SUControls.SUCheckBox
    Public WithEvents chkVinculo As SUControls.SUCheckBox
    Public WithEvents chkMvtoFuncao As SUControls.SUCheckBox
    Public WithEvents chkTransferencia As SUControls.SUCheckBox
    Public WithEvents chkMvtoFxaTempo As SUControls.SUCheckBox
    Public WithEvents chkEscala As SUControls.SUCheckBox
    Public WithEvents chkFerias As SUControls.SUCheckBox
    Public WithEvents chkAfastamento As SUControls.SUCheckBox
    Public WithEvents chkCedenciaEntidade As SUControls.SUCheckBox
    Public WithEvents chkDemitidos As SUControls.SUCheckBox
    Public WithEvents chk13Slr As SUControls.SUCheckBox
    Public WithEvents chkAgenteNocivo As SUControls.SUCheckBox
    Public WithEvents chkSalario As SUControls.SUCheckBox
    Public WithEvents chkAdmissao As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
