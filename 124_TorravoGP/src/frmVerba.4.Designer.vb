Partial Class frmVerba

    'Requirido pelo Windows Form
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrVerba)

    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsVerba As SUControls.SUMask
    Public WithEvents cboClassificacao As SUControls.SUComboBox
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents lblSequencia As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents TextBoxGambiarraFocoTabAssist As SUControls.SUTextBox
    Public WithEvents mskCodIncCPRP As SUControls.SUMask
    Public WithEvents chkCompoeTetoRemuneratorio As SUControls.SUCheckBox
End Class
