Partial Class frmRegistroEmpregado
    Inherits Torravo.GP.frmBase

    Public WithEvents cmbAbonoPermancencia As SUControls.SUComboBox
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents SuLabel2 As SUControls.SULabel
#Region " Código gerado pelo Windows Form Designer "
    Public WithEvents cmbOptanteRemunCargo As SUControls.SUComboBox
    Public WithEvents lblOptanteRemunCargo As SUControls.SULabel
#End Region

End Class
