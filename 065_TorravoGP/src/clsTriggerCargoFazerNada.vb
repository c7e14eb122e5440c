' Implements clsTriggerCargo privately with an empty change notification that does nothing.
Option Strict Off
Option Explicit On
Public Class clsTriggerCargoFazerNada
    Implements clsTriggerCargo

    Private Sub clsTriggerCargo_NotificarAlteracaoCargo(ByRef Formulario As frmCargo) Implements clsTriggerCargo.NotificarAlteracaoCargo

    End Sub

End Class
