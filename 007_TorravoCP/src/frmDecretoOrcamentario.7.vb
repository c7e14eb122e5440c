' Validates the third- and fourth-quarter percentage boxes of the budget decree form, keeping all
' four quarters within a 100% total. Each box's Leave handler checks the entry against 100 minus
' the other three stored percentages and shows message M2603 when it exceeds that. An accepted
' entry is formatted and saved into its locPercentual field, which then lowers the limit for the
' other boxes.
Imports GARMETIX.Financeira.CP
Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Class frmDecretoOrcamentario
  Inherits SUControls.SUForm

  Private Sub txtTrimestre3_Leave() Handles txtTrimestre3.Leave
    If Not supValidaCampo(txtTrimestre3) Then
      Exit Sub
    End If

    ' An emptied box exits here, so its locPercentual field keeps the previous value.
    If txtTrimestre3.Text = "" Then
      Exit Sub
    End If
    If Not supNumericoPreenchido(txtTrimestre3) Then
      Exit Sub
    End If

    ' For example, with quarters 1, 2 and 4 at 30, 25 and 20, the limit is 25, so 26 is rejected
    ' and the field is not saved.
    If CDec(txtTrimestre3.Text) > 100 - (locPercentual1 + locPercentual2 + locPercentual4) Then
      supSMsgBox("M2603 - Percentual máximo é " & 100 - (locPercentual1 + locPercentual2 + locPercentual4) & "% !", MsgBoxStyle.Exclamation)
      Call supVoltaCampo(txtTrimestre3)
      Exit Sub
    End If

    ' Reading the value back from the formatted text keeps the saved percentage equal to what is
    ' displayed.
    txtTrimestre3.Text = Format6(txtTrimestre3.Text, "##0.00")
    locPercentual3 = CDec(txtTrimestre3.Text)
  End Sub

  Private Sub txtTrimestre3_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles txtTrimestre3.MouseUp
    txtTrimestre3.TextBox.SelLength = 0
  End Sub

  Private Sub txtTrimestre4_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtTrimestre4.KeyDown
    Call supVerificaTeclasEspeciais(txtTrimestre4, KeyCode)

  End Sub
  Private Sub txtTrimestre4_KeyPress(ByRef KeyAscii As Short) Handles txtTrimestre4.KeyPress
    Call supInputNumerico(txtTrimestre4, KeyAscii)
  End Sub
  Private Sub txtTrimestre4_Leave() Handles txtTrimestre4.Leave
    If Not supValidaCampo(txtTrimestre4) Then
      Exit Sub
    End If

    If txtTrimestre4.Text = "" Then
      Exit Sub
    End If
    If Not supNumericoPreenchido(txtTrimestre4) Then
      Exit Sub
    End If

    ' Same limit as quarter 3, excluding quarter 4 from the sum.
    If CDec(txtTrimestre4.Text) > 100 - (locPercentual1 + locPercentual2 + locPercentual3) Then
      supSMsgBox("M2603 - Percentual máximo é " & 100 - (locPercentual1 + locPercentual2 + locPercentual3) & "% !", MsgBoxStyle.Exclamation)
      Call supVoltaCampo(txtTrimestre4)
      Exit Sub
    End If

    txtTrimestre4.Text = Format6(txtTrimestre4.Text, "##0.00")
    locPercentual4 = CDec(txtTrimestre4.Text)
  End Sub

  Private Sub txtTrimestre4_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles txtTrimestre4.MouseUp
    txtTrimestre4.TextBox.SelLength = 0
  End Sub

End Class
