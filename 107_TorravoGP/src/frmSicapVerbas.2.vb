' Manages seven tabbed grids of pay-item codes. Each grid is backed by a 1-based array of
' four-field records in which slot 0 is unused and the grid's row count equals the array's upper
' bound. The string LocControle selects which grid/array pair the shared add and delete routines
' act on; tab clicks and the base grid's key handler set it before rows are inserted or removed.
' On load, every tab after the first is hidden and every array is reset to empty. The first grid
' is then filled from SicapVerbas rows with cdTipo 9, plus a trailing blank row.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports SUControls
Imports SULibrary

Partial Class frmSicapVerbas
  Inherits frmBase

  ''' <summary>
  ''' Removes the current row of the grid chosen by LocControle by shifting later records down one
  ''' slot and shrinking the array. The same steps are repeated for each of the seven grid/array
  ''' pairs. The grid's RowIndex decides which record goes, and nothing happens when RowIndex is 0.
  ''' </summary>
  Private Sub excluilinha()


    'excluir informações
    If LocControle = "Remuneracao" Then
      If tgrSalario.RowIndex > 0 Then
        ' Example: with 3 rows and row 2 selected, x runs only over 3, copying record 3 into slot
        ' 2; the ReDim then drops slot 3, leaving 2 rows. Deleting the last row runs no iterations
        ' and just trims it.
        For x = tgrSalario.RowIndex + 1 To tgrSalario.Rows
          locSalario(x - 1).campo1 = locSalario(x).campo1
          locSalario(x - 1).campo2 = locSalario(x).campo2
          locSalario(x - 1).campo3 = locSalario(x).campo3
          locSalario(x - 1).campo4 = locSalario(x).campo4
        Next
        ReDim Preserve locSalario(UBound6(locSalario, 1) - 1)
        ' If the delete left no records, a blank row is appended so the grid is not left without
        ' rows; IncluiNovaLinha sets Rows and refreshes itself, so the Else branch is only needed
        ' when records remain.
        If UBound6(locSalario, 1) = 0 Then
          Call IncluiNovaLinha
        Else
          tgrSalario.Rows = UBound6(locSalario, 1)
          Call tgrSalario.Refresh(0)
        End If
      End If
    End If

    If LocControle = "Beneficio" Then
      If TgrEncargos.RowIndex > 0 Then
        For x = TgrEncargos.RowIndex + 1 To TgrEncargos.Rows
          locEncargos(x - 1).campo1 = locEncargos(x).campo1
          locEncargos(x - 1).campo2 = locEncargos(x).campo2
          locEncargos(x - 1).campo3 = locEncargos(x).campo3
          locEncargos(x - 1).campo4 = locEncargos(x).campo4
        Next
        ReDim Preserve locEncargos(UBound6(locEncargos, 1) - 1)
        If UBound6(locEncargos, 1) = 0 Then
          Call IncluiNovaLinha
        Else
          TgrEncargos.Rows = UBound6(locEncargos, 1)
          Call TgrEncargos.Refresh(0)
        End If
      End If
    End If

    If LocControle = "Pessoal" Then
      If tgrContribuicao.RowIndex > 0 Then
        For x = tgrContribuicao.RowIndex + 1 To tgrContribuicao.Rows
          locContribuicao(x - 1).campo1 = locContribuicao(x).campo1
          locContribuicao(x - 1).campo2 = locContribuicao(x).campo2
          locContribuicao(x - 1).campo3 = locContribuicao(x).campo3
          locContribuicao(x - 1).campo4 = locContribuicao(x).campo4
        Next
        ReDim Preserve locContribuicao(UBound6(locContribuicao, 1) - 1)
        If UBound6(locContribuicao, 1) = 0 Then
          Call IncluiNovaLinha
        Else
          tgrContribuicao.Rows = UBound6(locContribuicao, 1)
          Call tgrContribuicao.Refresh(0)
        End If
      End If
    End If

    If LocControle = "Patronal" Then
      If tgrBaseCalculo.RowIndex > 0 Then
        For x = tgrBaseCalculo.RowIndex + 1 To tgrBaseCalculo.Rows
          locbaseCalculo(x - 1).campo1 = locbaseCalculo(x).campo1
          locbaseCalculo(x - 1).campo2 = locbaseCalculo(x).campo2
          locbaseCalculo(x - 1).campo3 = locbaseCalculo(x).campo3
          locbaseCalculo(x - 1).campo4 = locbaseCalculo(x).campo4
        Next
        ReDim Preserve locbaseCalculo(UBound6(locbaseCalculo, 1) - 1)
        If UBound6(locbaseCalculo, 1) = 0 Then
          Call IncluiNovaLinha
        Else
          tgrBaseCalculo.Rows = UBound6(locbaseCalculo, 1)
          Call tgrBaseCalculo.Refresh(0)
        End If
      End If
    End If

    If LocControle = "BasePatronal" Then
      If tgrBaseEncargos.RowIndex > 0 Then
        For x = tgrBaseEncargos.RowIndex + 1 To tgrBaseEncargos.Rows
          LocBasePatronal(x - 1).campo1 = LocBasePatronal(x).campo1
          LocBasePatronal(x - 1).campo2 = LocBasePatronal(x).campo2
          LocBasePatronal(x - 1).campo3 = LocBasePatronal(x).campo3
          LocBasePatronal(x - 1).campo4 = LocBasePatronal(x).campo4
        Next
        ReDim Preserve LocBasePatronal(UBound6(LocBasePatronal, 1) - 1)
        If UBound6(LocBasePatronal, 1) = 0 Then
          Call IncluiNovaLinha
        Else
          tgrBaseEncargos.Rows = UBound6(LocBasePatronal, 1)
          Call tgrBaseEncargos.Refresh(0)
        End If
      End If
    End If

    If LocControle = "VlDevContrib" Then
      If trgDevContServPens.RowIndex > 0 Then
        For x = trgDevContServPens.RowIndex + 1 To trgDevContServPens.Rows
          LocVlDevServPens(x - 1).campo1 = LocVlDevServPens(x).campo1
          LocVlDevServPens(x - 1).campo2 = LocVlDevServPens(x).campo2
          LocVlDevServPens(x - 1).campo3 = LocVlDevServPens(x).campo3
          LocVlDevServPens(x - 1).campo4 = LocVlDevServPens(x).campo4
        Next
        ReDim Preserve LocVlDevServPens(UBound6(LocVlDevServPens, 1) - 1)
        If UBound6(LocVlDevServPens, 1) = 0 Then
          IncluiNovaLinha()
        Else
          trgDevContServPens.Rows = UBound6(LocVlDevServPens, 1)
          Call trgDevContServPens.Refresh(0)
        End If
      End If
    End If

    If LocControle = "VlDifContrib" Then
      If trgDifContrib.RowIndex > 0 Then
        For x = trgDifContrib.RowIndex + 1 To trgDifContrib.Rows
          LocVlDifContrib(x - 1).campo1 = LocVlDifContrib(x).campo1
          LocVlDifContrib(x - 1).campo2 = LocVlDifContrib(x).campo2
          LocVlDifContrib(x - 1).campo3 = LocVlDifContrib(x).campo3
          LocVlDifContrib(x - 1).campo4 = LocVlDifContrib(x).campo4
        Next
        ReDim Preserve LocVlDifContrib(UBound6(LocVlDifContrib, 1) - 1)
        If UBound6(LocVlDifContrib, 1) = 0 Then
          Call IncluiNovaLinha
        Else
          trgDifContrib.Rows = UBound6(LocVlDifContrib, 1)
          Call trgDifContrib.Refresh(0)
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Order matters here: the form is cleared and the arrays are reset before LeituraTCE runs,
  ''' because that load appends to locSalario starting from its empty state.
  ''' </summary>
  Private Sub Form_Load()

    Try

      ajustaPropriedadesPadrao(Me)

      ' Only the first tab and its panel start visible; the other panels are shown through the tab
      ' control later.
      picTabs.Tab = 0
      picTabs.TabVisible(1) = False
      picTabs.TabVisible(2) = False
      picTabs.TabVisible(3) = False
      picTabs.TabVisible(4) = False
      picTabs.TabVisible(5) = False
      picTabs.TabVisible(6) = False

      picRemuneracao.Visible = True
      picBeneficio.Visible = False
      picPessoal.Visible = False
      picPatronal.Visible = False
      picBasePatronal.Visible = False
      picDevolucaoPreviServPens.Visible = False
      picDifContrib.Visible = False

      ' Column 1 of each grid gets a cell button, which raises the grid's ButtonClick event.
      tgrSalario.ColumnButton(1) = True
      TgrEncargos.ColumnButton(1) = True
      tgrContribuicao.ColumnButton(1) = True
      tgrBaseCalculo.ColumnButton(1) = True
      tgrBaseEncargos.ColumnButton(1) = True
      trgDevContServPens.ColumnButton(1) = True
      trgDifContrib.ColumnButton(1) = True

      Call LimpaFormNovo(Me)

      Call Inicializacao_de_Campos

      Call LeituraTCE

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short)
    ' Errors are ignored so that a failure closing the first recordset still lets the second one
    ' be closed.
    On Error Resume Next

    snpInstalacao.Close()

    glbSnapShot.Close()

  End Sub

  ''' <summary>
  ''' Appends one empty record to the array selected by LocControle and grows its grid to match, so
  ''' the new blank row is always the last one. A LocControle value matching no case changes
  ''' nothing.
  ''' </summary>
  Private Sub IncluiNovaLinha()

    If LocControle = "Remuneracao" Then
      ReDim Preserve locSalario(UBound6(locSalario, 1) + 1)
      tgrSalario.Rows = UBound6(locSalario, 1)
      Call tgrSalario.Refresh(0)
    End If

    If LocControle = "Beneficio" Then
      ReDim Preserve locEncargos(UBound6(locEncargos, 1) + 1)
      TgrEncargos.Rows = UBound6(locEncargos, 1)
      Call TgrEncargos.Refresh(0)
    End If

    If LocControle = "Pessoal" Then
      ReDim Preserve locContribuicao(UBound6(locContribuicao, 1) + 1)
      tgrContribuicao.Rows = UBound6(locContribuicao, 1)
      Call tgrContribuicao.Refresh(0)
    End If

    If LocControle = "Patronal" Then
      ReDim Preserve locbaseCalculo(UBound6(locbaseCalculo, 1) + 1)
      tgrBaseCalculo.Rows = UBound6(locbaseCalculo, 1)
      Call tgrBaseCalculo.Refresh(0)
    End If

    If LocControle = "BasePatronal" Then
      ReDim Preserve LocBasePatronal(UBound6(LocBasePatronal, 1) + 1)
      tgrBaseEncargos.Rows = UBound6(LocBasePatronal, 1)
      Call tgrBaseEncargos.Refresh(0)
    End If

    If LocControle = "VlDevContrib" Then
      ReDim Preserve LocVlDevServPens(UBound6(LocVlDevServPens, 1) + 1)
      trgDevContServPens.Rows = UBound6(LocVlDevServPens, 1)
      Call trgDevContServPens.Refresh(0)
    End If

    If LocControle = "VlDifContrib" Then
      ReDim Preserve LocVlDifContrib(UBound6(LocVlDifContrib, 1) + 1)
      trgDifContrib.Rows = UBound6(LocVlDifContrib, 1)
      Call trgDifContrib.Refresh(0)
    End If

  End Sub

  ''' <summary>
  ''' Resets every array to hold only the unused slot 0, which means zero rows, and makes each grid
  ''' show nothing.
  ''' </summary>
  Private Sub Inicializacao_de_Campos()

    ReDim locSalario(0)
    tgrSalario.Rows = 0
    Call tgrSalario.Refresh(0)

    ReDim locEncargos(0)
    TgrEncargos.Rows = 0
    Call TgrEncargos.Refresh(0)

    ReDim locContribuicao(0)
    tgrContribuicao.Rows = 0
    Call tgrContribuicao.Refresh(0)

    ReDim locbaseCalculo(0)
    tgrBaseCalculo.Rows = 0
    Call tgrBaseCalculo.Refresh(0)

    ReDim LocBasePatronal(0)
    tgrBaseEncargos.Rows = 0
    Call tgrBaseEncargos.Refresh(0)

    ReDim LocVlDevServPens(0)
    trgDevContServPens.Rows = 0
    Call trgDevContServPens.Refresh(0)

    ReDim LocVlDifContrib(0)
    trgDifContrib.Rows = 0
    Call trgDifContrib.Refresh(0)

  End Sub

  ''' <summary>
  ''' Fills only the first tab's grid; records come ordered by cdVerba and each one becomes one row.
  ''' </summary>
  Private Sub LeituraTCE()

    glbSQL = "SELECT * FROM SicapVerbas"

    glbSQL = glbSQL & " where cdTipo = 9 "
    glbSQL = glbSQL & " ORDER BY cdVerba "

    ' The block runs only when supCreateRecordset returns True; otherwise the grid keeps its empty
    ' state and no blank row is added.
    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
      TipoRecordset.Forward_only, glbPlataforma, snpWk)) = 0 Then

      ' Set before the loop so the later IncluiNovaLinha call targets locSalario.
      LocControle = "Remuneracao"

      If Not snpWk.EOF Then

        Do While Not snpWk.EOF

          ReDim Preserve locSalario(UBound6(locSalario, 1) + 1)

          ' Each pass grows the array by one and writes into the new last slot, so row n of the
          ' grid holds the n-th record read.
          locSalario(UBound6(locSalario, 1)).campo1 = CStr(snpWk!cdverba.Value)
          locSalario(UBound6(locSalario, 1)).campo2 = Procuraverba(CStr(snpWk!cdverba.Value), " ")
          ' Null columns get defaults: a missing operation becomes "+" and a missing value becomes
          ' a single space.
          locSalario(UBound6(locSalario, 1)).campo3 = CStr(If(IsNull(snpWk!inOperacao.Value), "+", snpWk!inOperacao.Value))
          locSalario(UBound6(locSalario, 1)).campo4 = CStr(If(IsNull(snpWk!inValor.Value), " ", snpWk!inValor.Value))
          tgrSalario.Rows = UBound6(locSalario, 1)
          tgrSalario.RowIndex = UBound6(locSalario, 1)

          snpWk.MoveNext()
        Loop
      End If

      'inclui linha em branco

      Call IncluiNovaLinha

      ' After IncluiNovaLinha the row count already covers the blank row; the grid is refreshed
      ' and handed to supTGPosicionaUltimaLinha.
      tgrSalario.Rows = UBound6(locSalario, 1)
      Call tgrSalario.Refresh(0)
      Call supTGPosicionaUltimaLinha(tgrSalario)
      snpWk.Close()
    End If

  End Sub

  Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

    Try

      ' Tab is zero-based, so adding 1 maps the seven tabs to cases 1 to 7. Each case points
      ' LocControle at the matching grid, so later row inserts and deletes affect that grid.
      Select Case picTabs.Tab + 1

        Case 1

          LocControle = "Remuneracao"

          supVoltaCampo(tgrSalario)

        Case 2

          LocControle = "Beneficio"

          supVoltaCampo(TgrEncargos)

        Case 3

          LocControle = "Pessoal"

          supVoltaCampo(tgrContribuicao)

        Case 4

          LocControle = "Patronal"

          supVoltaCampo(tgrBaseCalculo)

        Case 5

          LocControle = "BasePatronal"

          supVoltaCampo(tgrBaseEncargos)

        Case 6

          LocControle = "VlDevContrib"

          supVoltaCampo(trgDevContServPens)

        Case 7

          LocControle = "VlDifContrib"

          supVoltaCampo(trgDifContrib)

      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_CellChange() Handles tgrBaseEncargos.CellChange

    Try

      supTGCellChange(tgrBaseEncargos)

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_Click() Handles tgrBaseEncargos.Click

    Try

      ' A click in column 2 is redirected to column 1, so column 2 cannot be selected by clicking.
      If tgrBaseEncargos.ColumnIndex = 2 Then
        tgrBaseEncargos.ColumnIndex = 1
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_ButtonClick() Handles tgrBaseEncargos.ButtonClick

    Try

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' The lookup leaves its choice in glbItemSelect; an empty string means nothing was picked,
      ' and the cell stays as it was.
      Call ConsultaTabela("Verba", "")

      If glbItemSelect <> "" Then

        Call supTGItemSelect(tgrBaseEncargos)

        ' Sends a Tab keystroke after the selected item is written into the grid.
        SendKeys("{TAB}", False)

        ' Cleared so that a later button click cannot reuse this selection.
        glbItemSelect = VB6VariantMethods.Null6

      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_ColumnChange() Handles tgrBaseEncargos.ColumnChange

    Try

      ' Columns 1 and 2 share one help context, while columns 3 and 4 each have their own.
      Select Case tgrBaseEncargos.ColumnIndex

        Case 1
          tgrBaseEncargos.HelpContextID = 235710
        Case 2
          tgrBaseEncargos.HelpContextID = 235710
        Case 3
          tgrBaseEncargos.HelpContextID = 235720
        Case 4
          tgrBaseEncargos.HelpContextID = 235730

      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Supplies cell text on demand from LocBasePatronal, using the same 1-based row numbering as the
  ''' array. When the grid has no current row, Value is left unchanged.
  ''' </summary>
  Private Sub tgrBaseEncargos_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBaseEncargos.Fetch

    Try

      If tgrBaseEncargos.RowIndex = 0 Then Exit Sub

      Select Case col

        Case 1
          Value = LocBasePatronal(row).campo1
        Case 2
          Value = LocBasePatronal(row).campo2
        Case 3
          Value = LocBasePatronal(row).campo3
        Case 4
          Value = LocBasePatronal(row).campo4
      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_Enter() Handles tgrBaseEncargos.Enter

    Try

      Call supTGGotFocus(tgrBaseEncargos)

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBaseEncargos.KeyDown

    Try

      ' Typing in this grid claims LocControle for it, so RowInsert and RowDelete, which call the
      ' shared routines, act on LocBasePatronal even if no tab click set it.
      LocControle = "BasePatronal"

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_RowInsert(ByVal row As Integer) Handles tgrBaseEncargos.RowInsert

    Try

      ' The row argument is ignored; the blank record is always added at the end.
      Call IncluiNovaLinha

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_RowDelete(ByVal row As Integer) Handles tgrBaseEncargos.RowDelete

    Try

      ' The row argument is ignored; excluilinha deletes the record at the grid's current
      ' RowIndex.
      Call excluilinha

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_Leave() Handles tgrBaseEncargos.Leave

    Try

      ' The save button is enabled once the first record has a code; this handler never disables
      ' it.
      If LocBasePatronal(1).campo1 <> "" Then
        sbbButtonBar.ButtonEnabled("Grava") = True

      End If

      'Realiza consistencia da TrueDBGrid
      If supTGLostFocus(tgrBaseEncargos) = 1 Then
        ' Only a return of 1 from supTGLostFocus leads to supVoltaCampo on this grid.
        supVoltaCampo(tgrBaseEncargos)
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Private Sub tgrBaseEncargos_RowChange() Handles tgrBaseEncargos.RowChange

    Try

      ' Row changes, like cell changes and focus entry, are delegated to the shared supTG helpers
      ' with this grid.
      supTGRowChange(tgrBaseEncargos)

    Catch ex As Exception
      supTrataErro(Err, Nothing)

    End Try

  End Sub

End Class
