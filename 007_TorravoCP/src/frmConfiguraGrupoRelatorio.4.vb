' Resets the report-group configuration form and handles clicks in the group list by loading the
' chosen group's report data and enabling saving. The two procedures share the class field
' locLimpa: the reset sets it to -1 while deselecting list items, and the Click handler acts only
' when it is 0, so clicks raised by the reset are ignored.
Imports SULibrary.modSULIB

Partial Public Class frmConfiguraGrupoRelatorio
  Inherits SUControls.SUForm

  Private Sub funLimpaForm()
    optSaidaPadrao(0).Value = False
    optSaidaPadrao(1).Value = False
    optSaidaCriptografada(0).Value = False
    optSaidaCriptografada(1).Value = False
    optRodape(0).Value = False
    optRodape(1).Value = False
    ' Saving stays off until a group is picked in List1.
    sbbButtonBar.ButtonEnabled("Grava") = False
    fraFonteRelatorio.Enabled = False
    fraComentarioFinal.Enabled = False
    fraImpressaoRodape.Enabled = False
    fraImpressaoMargens.Enabled = False
    fraSaidaPadrao.Enabled = False
    fraSaidaCriptografada.Enabled = False
    msknrSaltoLinhas.Text = ""
    mskNrLinhasPagina.Text = ""
    msknrMargemEsquerda.Text = ""
    msknrMargemSuperior.Text = ""
    txtdsComentario1.Text = ""
    txtdsComentario2.Text = ""
    txtdsComentario3.Text = ""
    txtdsFonte.Text = ""
    MskTamFonDados.Text = ""
    chkImpressaoRodape.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
    chkImpressaoMargens.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
    chkSaidaPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
    chkSaidaCriptografada.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
    chkComentarioFinal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
    chkFonteRelatorio.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
    chkImpressaoRodape.Enabled = True
    chkImpressaoMargens.Enabled = True
    chkSaidaPadrao.Enabled = True
    chkSaidaCriptografada.Enabled = True
    chkComentarioFinal.Enabled = True
    chkFonteRelatorio.Enabled = True
    ' Set before deselecting so List1_Click skips these programmatic clicks.
    locLimpa = -1
    
    For locContador = 0 To (List1.ListCount - 1)
      List1.Selected(locContador) = False
    Next

    ' Back to 0 so later user clicks are handled again.
    locLimpa = 0

  End Sub

  Private Sub List1_Click() Handles List1.Click

    If locLimpa = 0 Then
      For locContador = 0 To (List1.ListCount - 1)
        If List1.Selected(locContador) Then Exit For
        ' Reached only at the last index with nothing selected, so with 3 items the warning fires
        ' at index 2; an empty list skips the loop and loading still runs.
        If locContador = (List1.ListCount - 1) Then
          Call supSMsgBox("M1900 - Nenhum Grupo de Relatório selecionado!", vbExclamation + vbOKOnly)
          Exit Sub
        End If
      Next

      Call funCarregaDadosRelatorio()

      sbbButtonBar.ButtonEnabled("Grava") = True

    End If

  End Sub

End Class
