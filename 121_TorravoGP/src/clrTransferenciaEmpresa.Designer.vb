Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    Public WithEvents FraDestino As SUControls.ISUFrame

    Public WithEvents FraOrigem As SUControls.ISUFrame

    Public WithEvents chkAssumirTranferenciaCargo As SUControls.ISUCheckBox

    Public WithEvents chkAssumirTranferenciaNivel As SUControls.ISUCheckBox

    Public WithEvents chkAssumirTranferenciaFaixa As SUControls.ISUCheckBox

    Public WithEvents chkAssumirTranferenciaSalario As SUControls.ISUCheckBox

    Public WithEvents FraSelecao As SUControls.ISUFrame

    Public WithEvents suchkAtivos As SUControls.ISUCheckBox
End Class
