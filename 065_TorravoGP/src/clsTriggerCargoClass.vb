' Implements clsTriggerCargo with an empty change notification, so it does nothing.
Option Strict Off
Option Explicit On
Public Class clsTriggerCargoClass
    Implements clsTriggerCargo

    Sub NotificarAlteracaoCargo(ByRef Formulario As frmCargo) Implements clsTriggerCargo.NotificarAlteracaoCargo

    End Sub

End Class
