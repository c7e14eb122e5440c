' Part of the form class: one method disables three input controls and the "Limpa" button on the
' toolbar.
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports GP.DAO

Partial Public Class frmCalcSalRetroativo
    Inherits frmBase

    Private Sub DesabilitarCamposIniciais()
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        sbbButtonBar.ButtonEnabled("Limpa") = False
    End Sub

End Class
