' Sets which fields of an entry screen can be used, and presets their selections, according to the
' entry type chosen in cboLancamento. Click applies the rules for the chosen type to the content
' code, month and operation fields. Enter records the type before editing. Leave validates the
' type, runs the Click rules again and then compares the new type with the recorded one.
' cboMes_Enter makes sure a month is selected when that combo gets focus. Each handler catches its
' own errors and passes them to library routines instead of letting them propagate.
Imports SULibrary.modSULIB
Imports SUControls
Imports GP.Comum

Partial Public Class clrFormula
  Inherits SULibrary.SUControlador

#Region "Variáveis"
  ''' <summary>
  ''' Click sets this to False at its start and sets it True only for the CD type. Most case blocks
  ''' check it before applying their default operation index.
  ''' </summary>
  Private locSelecionouComponente As Boolean
#End Region

#Region "Controles"
  ''' <summary>
  ''' Label4 is switched on and off with mskCdConteudo, Label5 with cboMes and Label6 with
  ''' cboOperacao, so each caption's enabled state always matches its field.
  ''' </summary>
  Public WithEvents cboLancamento As SUControls.ISUComboBox
  Public WithEvents mskCdConteudo As SUControls.ISUMask
  Public WithEvents Label4 As SUControls.ISULabel
  Public WithEvents cboMes As SUControls.ISUComboBox
  Public WithEvents Label5 As SUControls.ISULabel
  Public WithEvents cboOperacao As SUControls.ISUComboBox
  Public WithEvents Label6 As SUControls.ISULabel
#End Region

#Region "Eventos"
  ''' <summary>
  ''' Turns the content and month fields back on first, so each case only has to switch off what its
  ''' type does not use. If the text matches no case, all of them stay enabled and the operation
  ''' index stays as it was.
  ''' </summary>
  Public Sub cboLancamento_Click()
    Try
      mskCdConteudo.Enabled = True
      Label4.Enabled = True
      cboMes.Enabled = True
      Label5.Enabled = True

      ' Cleared before the Select, so the guarded defaults in the cases below are applied on this
      ' call.
      locSelecionouComponente = False

      Select Case cboLancamento.Text
        ' The value, quantity, hours, zeroing and accumulated types share one setup: the first
        ' operation entry, the first month, and both fields usable.
        Case "VM - Valor Mensal"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "VB - Valor Base"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "VI - Valor Integral"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "VC - Valor Movimento"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "VL - Valor Lançado"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        ' Same as the value types except that the operation is preset to index 2 instead of 0.
        Case "IE - Indicador Econômico"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 2
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "HC - Horas Calendário"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        ' The operation is cleared (index -1), so the user has to pick one. The month is reset to
        ' its first entry and locked. FC and MC below get the same treatment.
        Case "FT - Faixa de Tempo"
          cboOperacao.ListIndex = -1
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "FC - Faixa de Comparação"
          cboOperacao.ListIndex = -1
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        ' Only the operation preset depends on the flag. Enabling the operation and locking the
        ' month happen every time. QD below behaves the same way.
        Case "CT - Constante de Cálculo"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 2
          End If
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "FS - Faixa Salarial"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        ' The only type with a flag-guarded preset that keeps the month usable.
        Case "CG - Cargo/Faixa Fixado"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = True
          Label5.Enabled = True
        ' Besides locking the month, this type disables and clears the content code. IR, IF and II
        ' below do the same.
        Case "CL - Cargo/Faixa Lançado"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
          cboOperacao.Enabled = True
          Label6.Enabled = True
          mskCdConteudo.Enabled = False
          Label4.Enabled = False
          mskCdConteudo.Clear()
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "MC - Memória de Cálculo"
          cboOperacao.ListIndex = -1
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "QD - Dependentes"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 2
          End If
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "AR - Arredondamento"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        ' The statements run in a different order than in CL, but the resulting state of the
        ' controls is the same.
        Case "IR - Imposto de Renda"
          cboOperacao.Enabled = True
          Label6.Enabled = True
          mskCdConteudo.Enabled = False
          Label4.Enabled = False
          mskCdConteudo.Clear()
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
        Case "IF - INSS Funcionário"
          cboOperacao.Enabled = True
          Label6.Enabled = True
          mskCdConteudo.Enabled = False
          Label4.Enabled = False
          mskCdConteudo.Clear()
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
        Case "II - INSS IR"
          cboOperacao.Enabled = True
          Label6.Enabled = True
          mskCdConteudo.Enabled = False
          Label4.Enabled = False
          mskCdConteudo.Clear()
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
          End If
        Case "QI - Qtde. Integral"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "QM - Qtde. Mensal"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "HI - Horas Integral"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "HM - Horas Mensal"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "ZP - Zera Positivo"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        Case "ZN - Zera Negativo"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
        ' FI and TR set the operation to index 2 without checking the flag and lock the month.
        Case "FI - Filtro"
          cboOperacao.ListIndex = 2
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "TR - Trunca Resultado"
          cboOperacao.ListIndex = 2
          cboOperacao.Enabled = True
          Label6.Enabled = True
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        ' The only type that sets the flag True. It forces the first operation and then disables
        ' the operation combo, so both the operation and the month end up locked while the content
        ' code stays enabled.
        Case "CD - Casas Decimais"
          locSelecionouComponente = True
          cboOperacao.ListIndex = 0
          cboOperacao.Enabled = False
          Label6.Enabled = False
          cboMes.ListIndex = 0
          cboMes.Enabled = False
          Label5.Enabled = False
        Case "VA - Valor Acumulado"
          If locSelecionouComponente = False Then
            cboOperacao.ListIndex = 0
            cboOperacao.Enabled = True
            Label6.Enabled = True
            cboMes.ListIndex = 0
            cboMes.Enabled = True
            Label5.Enabled = True
          End If
      End Select

      ' Runs after every branch, including text that matches no case, so the content field's
      ' description is reset whatever type was chosen.
      mskCdConteudo.Description = ""
    Catch ex As Exception
      ' Errors go to the library handler, so a failure while setting up controls does not escape
      ' the event.
      supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Records the type shown when focus arrives, so Leave can tell whether the user changed it.
  ''' </summary>
  Public Sub cboLancamento_Enter()
    Try
      locLancamento = cboLancamento.Text
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16 + 0)
    End Try
  End Sub
  ''' <summary>
  ''' Runs when focus leaves the type combo. The steps are: validate, apply the Click rules again,
  ''' then compare with the type recorded on Enter.
  ''' </summary>
  Public Sub cboLancamento_Leave()
    Try
      ' If validation fails, nothing else runs, and the controls keep their current state.
      If supValidaCampo(cboLancamento) = False Then Exit Sub
      ' Runs before the unchanged-type test, so the defaults are applied even when the type was
      ' not changed. For example, if IE is kept but the user had picked operation index 1, this
      ' call sets it back to 2.
      cboLancamento_Click()
      ' Same text as on Enter, so there is nothing left to compare.
      If cboLancamento.Text = locLancamento Then Exit Sub

      ' The twelve value, quantity, hours, zeroing and accumulated types count as one group.
      ' Moving between any two of them, for example from "VM - Valor Mensal" to "QI - Qtde.
      ' Integral", exits here. IE and HC are not part of this group.
      If (cboLancamento.Text = "ZP - Zera Positivo" Or cboLancamento.Text = "ZN - Zera Negativo" Or cboLancamento.Text = "VM - Valor Mensal" Or cboLancamento.Text = "VB - Valor Base" Or cboLancamento.Text = "VI - Valor Integral" _
                                                    Or cboLancamento.Text = "VL - Valor Lançado" Or cboLancamento.Text = "QI - Qtde. Integral" Or cboLancamento.Text = "QM - Qtde. Mensal" Or cboLancamento.Text = "VC - Valor Movimento" _
                                                    Or cboLancamento.Text = "HI - Horas Integral" Or cboLancamento.Text = "HM - Horas Mensal" Or cboLancamento.Text = "VA - Valor Acumulado") _
          AndAlso (locLancamento = "ZP - Zera Positivo" Or locLancamento = "ZN - Zera Negativo" Or locLancamento = "VM - Valor Mensal" Or locLancamento = "VB - Valor Base" Or locLancamento = "VI - Valor Integral" _
                                                    Or locLancamento = "VC - Valor Movimento" Or locLancamento = "VL - Valor Lançado" Or locLancamento = "QI - Qtde. Integral" Or locLancamento = "QM - Qtde. Mensal" _
                                                    Or locLancamento = "HI - Horas Integral" Or locLancamento = "HM - Horas Mensal" Or locLancamento = "VA - Valor Acumulado") Then Exit Sub

      If cboLancamento.Text = "IE - Indicador Econômico" And locLancamento = "IE - Indicador Econômico" Then Exit Sub

      If cboLancamento.Text = "HC - Horas Calendário" And locLancamento = "HC - Horas Calendário" Then Exit Sub

      If cboLancamento.Text = "FT - Faixa de Tempo" And locLancamento = "FT - Faixa de Tempo" Then Exit Sub

      ' FC and MC count as a pair, so switching from one to the other also exits here.
      If (cboLancamento.Text = "FC - Faixa de Comparação" Or cboLancamento.Text = "MC - Memória de Cálculo") _
          And (locLancamento = "FC - Faixa de Comparação" Or locLancamento = "MC - Memória de Cálculo") Then Exit Sub

      If cboLancamento.Text = "CT - Constante de Cálculo" And locLancamento = "CT - Constante de Cálculo" Then Exit Sub

      If cboLancamento.Text = "FS - Faixa Salarial" And locLancamento = "FS - Faixa Salarial" Then Exit Sub

      If cboLancamento.Text = "CG - Cargo/Faixa Fixado" And locLancamento = "CG - Cargo/Faixa Fixado" Then Exit Sub

      If cboLancamento.Text = "CL - Cargo/Faixa Lançado" And locLancamento = "CL - Cargo/Faixa Lançado" Then Exit Sub

      If cboLancamento.Text = "AR - Arredondamento" And locLancamento = "AR - Arredondamento" Then Exit Sub

      If cboLancamento.Text = "FI - Filtro" And locLancamento = "FI - Filtro" Then Exit Sub

      If cboLancamento.Text = "TR - Trunca Resultado" And locLancamento = "TR - Trunca Resultado" Then Exit Sub

      If cboLancamento.Text = "CD - Casas Decimais" And locLancamento = "CD - Casas Decimais" Then Exit Sub

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try
  End Sub
  ''' <summary>
  ''' Makes sure a month is selected whenever the combo gets focus, because Click can leave it
  ''' locked but never empty.
  ''' </summary>
  Public Sub cboMes_Enter()
    Try

      ' Index -1 means no selection, so the first month entry is chosen.
      If cboMes.ListIndex = -1 Then cboMes.ListIndex = 0

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16 + 0)
    End Try
  End Sub
#End Region

End Class
