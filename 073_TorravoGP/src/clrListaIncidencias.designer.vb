Imports SUControls

Partial Class clrListaIncidencias
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents chkContabil As ISUCheckBox
    Public WithEvents tgrVerbas As ISUGrid
    Public WithEvents cmdCancelaProcesso As ISUCommandButton
    Public WithEvents mskdtAte As ISUMask
    Public WithEvents mskDtDe As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents pnlAviso As SUSSPanel
    Public WithEvents cboSqCalculo As ISUComboBox
End Class
