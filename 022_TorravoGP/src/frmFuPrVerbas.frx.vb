' Grid and tab handlers for one part of the frmFuPrVerbas form. The tgrRemuneracao grid edits
' either LocRemuneracao or LocRemuneracaoLiquida, depending on an option button, and
' trgAmortizacao edits LocAmortizacao. CellValidate checks each typed value, writes it into the
' row's campo fields, then calls Refresh so the grid shows the stored data again;
' trgAmortizacao_Fetch reads it back column by column. LocControle is shared state set by the
' validation and key handlers. Tab changes go through picTabs_Changing, which accepts one change
' marked by zzzTrocaTab and otherwise only changes made with picTabs focused.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmFuPrVerbas
  Inherits frmBase

  'DECLARAÇÕES DE VARIÁVEIS GLOBAIS -------------------------------------------

  'Exigido pelo Windows Form Designer

  Private Sub TgrRemuneracao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrRemuneracao.CellValidate
    Try
      If Not supValidaCampo(tgrRemuneracao) Then Exit Sub
      ' The option button decides which array this one grid edits: gross rows in LocRemuneracao or
      ' net rows in LocRemuneracaoLiquida. LocControle keeps that choice as shared state.
      LocControle = If(optRemBruto.Value = True, "Remuneracao", "RemuneracaoLiquida")
      If LocControle = "Remuneracao" Then
        ' Column 1 holds the verba code, column 3 the "+"/"-" sign and column 4 the "M"/"I"
        ' indicator. Column 2 is filled only by the lookup below and is not validated here.
        Select Case col
          Case 1
            ' A blank code on a row before the last deletes that row instead of validating it. For
            ' example, with UBound 5, blanking row 3 calls ExcluiLinha, while blanking row 5 just
            ' leaves the Select and keeps the row.
            If Value = "" Then
              If Row < VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                Cancel = False
                ExcluiLinha()
                Exit Sub
              End If
              Exit Select
            End If
            ' The duplicate check starts at index 1 and compares with Val, so "007" and "7" count
            ' as the same verba. The row being edited is skipped, so re-entering its own code is
            ' not a duplicate.
            For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracao, 1)
              If Val(LocRemuneracao(x).campo1) = Val(Value) And x <> Row Then
                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True
                Exit Sub
              End If
            Next
            ' The lookup uses the normalised number, since CStr(Val("007")) gives "7". An empty
            ' result means the verba is not registered. By then campo2 is already blank, while
            ' campo1 still holds the old code.
            LocRemuneracao(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")
            If LocRemuneracao(Row).campo2 = "" Then
              supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If
            ' The code is stored as typed, not normalised, and only after the lookup succeeds.
            LocRemuneracao(Row).campo1 = Value
            ' Defaults are applied only when the sign is still empty, so changing the code on an
            ' existing row keeps its sign and indicator.
            If LocRemuneracao(Row).campo3 = "" Then
              LocRemuneracao(Row).campo3 = "+"
              LocRemuneracao(Row).campo4 = "M"
            End If
            tgrRemuneracao.Refresh(0)
          Case 3
            ' A blank sign is accepted without change only before the last row. On the last row,
            ' "" goes on to the check below and is rejected, because it is neither "+" nor "-".
            If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
              Cancel = False
            Else
              If Not (Value = "-" Or Value = "+") Then
                supSMsgBox("Operação inválida!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True
              Else
                LocRemuneracao(Row).campo3 = Value
                tgrRemuneracao.Refresh(0)
              End If
            End If
          Case 4
            If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
              Cancel = False
            Else
              ' Value is ByRef, so the upper-cased text also goes back to the caller. Typing "m"
              ' or "i" is then accepted and stored as "M" or "I".
              Value = UCase(Value)
              If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True
              Else
                LocRemuneracao(Row).campo4 = Value
                tgrRemuneracao.Refresh(0)
              End If
            End If
        End Select
      Else
        ' The net rows follow the same rules. They are shown in the same grid, which is why
        ' tgrRemuneracao is the one refreshed.
        Select Case col
          Case 1
            If Value = "" Then
              If Row < VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) Then
                Cancel = False
                ExcluiLinha()
                Exit Sub
              End If
              Exit Select
            End If
            For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
              If Val(LocRemuneracaoLiquida(x).campo1) = Val(Value) And x <> Row Then
                supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True
                Exit Sub
              End If
            Next
            LocRemuneracaoLiquida(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")
            If LocRemuneracaoLiquida(Row).campo2 = "" Then
              supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If
            LocRemuneracaoLiquida(Row).campo1 = Value
            If LocRemuneracaoLiquida(Row).campo3 = "" Then
              LocRemuneracaoLiquida(Row).campo3 = "+"
              LocRemuneracaoLiquida(Row).campo4 = "M"
            End If
            tgrRemuneracao.Refresh(0)
          Case 3
            If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) Then
              Cancel = False
            Else
              If Not (Value = "-" Or Value = "+") Then
                supSMsgBox("Operação inválida!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True
              Else
                LocRemuneracaoLiquida(Row).campo3 = Value
                tgrRemuneracao.Refresh(0)
              End If
            End If
          Case 4
            If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) Then
              Cancel = False
            Else
              Value = UCase(Value)
              If Not (Value = "M" Or Value = "I") Then
                supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)
                SendKeys("{HOME}", False)
                Cancel = True
              Else
                LocRemuneracaoLiquida(Row).campo4 = UCase(Value)
                tgrRemuneracao.Refresh(0)
              End If
            End If
        End Select
      End If
    Catch Excecao As Exception
      ' Any exception inside the handler is passed to supTrataErro with Err, and the edit is not
      ' cancelled.
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_CellChange() Handles trgAmortizacao.CellChange
    Try
      supTGCellChange(trgAmortizacao)
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_Click() Handles trgAmortizacao.Click
    Try
      ' Column 2 is the looked-up description, so a click there moves the cursor to the code
      ' column.
      If trgAmortizacao.ColumnIndex = 2 Then
        trgAmortizacao.ColumnIndex = 1
      End If
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_ButtonClick() Handles trgAmortizacao.ButtonClick
    Try
      ' The hourglass stays on while ConsultaTabela runs on the "Verba" table.
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      ConsultaTabela("Verba", "")
      ' A value in glbItemSelect is pushed into the grid and TAB moves off the cell. The global is
      ' then reset to Null6, so a later button click cannot reuse the old choice.
      If glbItemSelect <> "" Then
        supTGItemSelect(trgAmortizacao)
        SendKeys("{TAB}", False)
        glbItemSelect = VB6VariantMethods.Null6
      End If
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_RowDelete(ByVal Row As Integer) Handles trgAmortizacao.RowDelete
    Try
      ExcluiLinha()
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' The grid pulls cell text from LocAmortizacao by row number. A column outside 1 to 4 leaves
  ''' Value as the grid passed it.
  ''' </summary>
  Private Sub trgAmortizacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAmortizacao.Fetch
    Try
      Select Case col
        Case 1
          Value = LocAmortizacao(Row).campo1
        Case 2
          Value = LocAmortizacao(Row).campo2
        Case 3
          Value = LocAmortizacao(Row).campo3
        Case 4
          Value = LocAmortizacao(Row).campo4
      End Select
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_Enter() Handles trgAmortizacao.Enter
    Try
      supTGGotFocus(trgAmortizacao)
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_RowInsert(ByVal Row As Integer) Handles trgAmortizacao.RowInsert
    Try
      IncluiNovaLinha()
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgAmortizacao.KeyDown
    Try
      ' Any key pressed in this grid marks the amortisation grid as the active one in LocControle.
      LocControle = "Amortizacao"
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub trgAmortizacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAmortizacao.CellValidate
    Try
      ' These are the same rules as the remuneration grid, applied to LocAmortizacao: delete on a
      ' blank code before the last row, numeric duplicate check, lookup, then the "+" and "M"
      ' defaults.
      If Not supValidaCampo(trgAmortizacao) Then Exit Sub
      Select Case col
        Case 1
          If Value = "" Then
            If Row < VB6ArrayMethods.UBound6(LocAmortizacao, 1) Then
              Cancel = False
              ExcluiLinha()
              Exit Sub
            End If
            Exit Select
          End If
          For x = 1 To VB6ArrayMethods.UBound6(LocAmortizacao, 1)
            If Val(LocAmortizacao(x).campo1) = Val(Value) And x <> Row Then
              supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
              Exit Sub
            End If
          Next
          LocAmortizacao(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")
          If LocAmortizacao(Row).campo2 = "" Then
            supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
            SendKeys("{HOME}", False)
            Cancel = True
            Exit Sub
          End If
          LocAmortizacao(Row).campo1 = Value
          If LocAmortizacao(Row).campo3 = "" Then
            LocAmortizacao(Row).campo3 = "+"
            LocAmortizacao(Row).campo4 = "M"
          End If
          trgAmortizacao.Refresh(0)
        Case 3
          If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocAmortizacao, 1) Then
            Cancel = False
          Else
            If Not (Value = "-" Or Value = "+") Then
              supSMsgBox("Operação inválida!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
            Else
              LocAmortizacao(Row).campo3 = Value
              trgAmortizacao.Refresh(0)
            End If
          End If
        Case 4
          ' As with the sign column, a blank indicator is only let through before the last row. On
          ' the last row it fails the "M"/"I" check.
          If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocAmortizacao, 1) Then
            Cancel = False
          Else
            Value = UCase(Value)
            If Not (Value = "M" Or Value = "I") Then
              supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)
              SendKeys("{HOME}", False)
              Cancel = True
            Else
              LocAmortizacao(Row).campo4 = Value
              trgAmortizacao.Refresh(0)
            End If
          End If
      End Select
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Function DeveExibirGuiaAmortizacao() As Boolean
    ' Returns True when the year of glbDtRef is 2015 or later. CDate throws if glbDtRef is not a
    ' valid date, and nothing here catches it.
    Return Year(CDate(glbDtRef)) >= 2015
  End Function

  Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
    Try
      ' Returning False cancels the tab change, so the current tab stays selected.
      If Not zzzValidaTab(Me, picTabs) Then Cancel = True
    Catch Excecao As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub zzzTrocaTab(ByVal parTab As SUControls.SUTab, ByVal parIndice As Short)
    ' The marker is set only when the index really changes, because setting Tab is what raises
    ' Changing and uses up the marker. Setting it for an unchanged tab would leave a stale marker
    ' that lets a later change through unchecked.
    If parTab.Tab <> parIndice Then
      parTab.Tag = "#TROCA#"
      parTab.Tab = parIndice
    End If
  End Sub

  Private Function zzzValidaTab(ByVal parForm As VB6Form, ByVal parTab As SUControls.SUTab) As Boolean
    ' Pending messages are processed before the active control is read.
    VB6Methods.DoEvents6()
    ' A non-empty Tag is cleared and the change is allowed once. Without a Tag, the change is
    ' allowed only while picTabs, not parTab, is the form's active control.
    If parTab.Tag <> "" Then
      parTab.Tag = ""
    ElseIf parForm.ActiveControl6 IsNot picTabs Then
      Return False
    End If
    Return True
  End Function

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      ' The designer components are disposed only on an explicit Dispose. The base Dispose in
      ' Finally still runs if that call throws.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

End Class
