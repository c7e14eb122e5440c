' Connects the button bar's clear event to funLimpaForm, and the font box's button to
' DialogBoxFontes with the data font-size field.
Partial Class frmConfiguraGrupoRelatorio
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        funLimpaForm()

    End Sub

    Private Sub txtdsFonte_ButtonClick() Handles txtdsFonte.ButtonClick

        DialogBoxFontes(txtdsFonte, MskTamFonDados)

    End Sub

End Class
