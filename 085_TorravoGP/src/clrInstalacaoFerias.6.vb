' Partial controller for the vacation-settings form. It proposes the next vacation type code and
' keeps focus and the visible tab in step. It also drives three grids (absence bands, absence
' groups, leave groups), each backed by an array: Fetch reads a cell from the array, CellValidate
' checks an edit and writes it back, and RowInsert/RowDelete grow or shrink the array. Code
' lookups fill glb* globals, call supConsultaTabela, and read the choice back from glbItemSelect.
' The event handlers pass any exception to supTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrInstalacaoFerias
  Inherits SUControlador

  ''' <summary>
  ''' Checkbox on tab 0; tabParametrizaFerias_Click sends focus here when mskCdTipoMediaPerFechado
  ''' was the active control.
  ''' </summary>
  Public WithEvents chkinHorasMesCompetencia As ISUCheckBox

  Private Sub sequencia()

    ' The query has no filter, so the recordset holds every vacation type row.
    glbSQL = "Select * from InstalacaoFerias" 'Todos dessa tabela

    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoFerias) <> SU_ERRO Then

      ' Moves to the last row so the proposed code follows that row's cdTipoFerias.
      If Not snpInstalacaoFerias.EOF Then
        snpInstalacaoFerias.MoveLast(0)
      End If
      If Not snpInstalacaoFerias.EOF Then
        ' The new code is the last row's code plus one, e.g. 5 gives 6; an empty table leaves EOF
        ' true and the code starts at "1".
        mskCdTipoFerias.Text = snpInstalacaoFerias("cdTipoFerias").Value + 1
      Else
        mskCdTipoFerias.Text = "1"
      End If

    End If
  End Sub


  Private Sub Text1_Leave()

    Try
      ' Leaving Text1 brings up tab 2, the absence-group grid, unless that tab is already shown.
      If tabParametrizaFerias.Tab <> 2 Then
        TrocaTab(tabParametrizaFerias, 2)
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub


  Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

    Try
      ' Stops when the user lacks authorization; otherwise the function's permissions are loaded
      ' before the group maintenance form opens.
      If Not supVerificaAutorizacao(Form, "") Then
        Exit Sub
      End If

      supLePermissoesFuncao(Form)

      GPForms.frmGrupoFaltasAfastamentos.Show(0, Nothing)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub


  Public Sub tabParametrizaFerias_Click(ByRef PreviousTab As Short)

    Try
      ' Clicking a tab puts focus on that tab's main control, so focus never stays on a hidden
      ' control.
      If tabParametrizaFerias.Tab = 0 Then
        ' On tab 0, focus goes from the average-type field to the checkbox, stays put if it is
        ' already on the checkbox, and otherwise returns to the months-of-acquisition field.
        If Form.ActiveControl6 Is mskCdTipoMediaPerFechado Then
          supVoltaCampo(chkinHorasMesCompetencia)
        ElseIf Form.ActiveControl6 Is chkinHorasMesCompetencia Then

        Else
          supVoltaCampo(mskQtMesesAquisicao)
        End If

      ElseIf tabParametrizaFerias.Tab = 1 Then
        supVoltaCampo(trgAusencia)

      ElseIf tabParametrizaFerias.Tab = 2 Then
        supVoltaCampo(TrgFaltas)

      ElseIf tabParametrizaFerias.Tab = 3 Then
        supVoltaCampo(trgAfastamento)

      ElseIf tabParametrizaFerias.Tab = 4 Then
        ' On tab 4, focus stays on the observation-text field if it is there; otherwise it moves
        ' to the header-text field.
        If Form.ActiveControl6 IsNot mskCdTextoObs Then
          supVoltaCampo(mskCdTextoCabecalho)
        End If
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

#Region "trgAfastamento"

  Public Sub trgAfastamento_CellChange()

    Try
      supTGCellChange(trgAfastamento)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAfastamento_Click()

    Try
      Select Case (trgAfastamento.ColumnIndex)
        Case Is = 1
          trgAfastamento.ColumnIndex = 1
      End Select
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAfastamento_ButtonClick()

    Try

      ' Only the code column has a lookup button. The globals set below are the parameters for the
      ' supConsultaTabela lookup: title, column widths, table, fields, headers, returned field and
      ' query.
      If trgAfastamento.ColumnIndex = 1 Then
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Grupo de Faltas e Afastamentos"
        glbTamanhoColunas = "7 50" 'Codigo = [0] descricao = [1]
        glbNomeTabela = "GrupoFaltaAfast"
        glbCampo = "[cdGrupo] @[NmGrupo]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdGrupo"
        glbSQL = "SELECT * FROM GrupoFaltaAfast ORDER BY NmGrupo"
        supConsultaTabela("", Nothing)

        ' A non-empty glbItemSelect means a group was chosen. It is copied into the current cell,
        ' TAB moves on (which runs CellValidate), and the selection is then cleared so a later
        ' lookup starts empty.
        If glbItemSelect <> "" Then
          supTGItemSelect(trgAfastamento)
          modRotinas.SendKeys("{TAB}", False)
          glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAfastamento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAfastamento.Fetch

    Try

      ' The grid reads cells from locAfastamento by row: 1 code, 2 trimmed description, 3 Perde
      ' flag, 4 Suspende flag.
      Select Case col

        Case Is = 1
          Value = locAfastamento(Row).Codigo

        Case Is = 2
          Value = Trim(locAfastamento(Row).descricao)

        Case Is = 3
          Value = locAfastamento(Row).Perde

        Case Is = 4
          Value = locAfastamento(Row).Suspende

      End Select
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub trgAfastamento_Enter()

    Try
      supTGGotFocus(trgAfastamento)
      ' Entering the grid brings up tab 3 so the grid is visible while it has focus.
      TrocaTab(tabParametrizaFerias, 3)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAfastamento_RowInsert(ByVal Row As Integer)

    Try
      IncluiNovaLinhaAfastamento()
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAfastamento_RowDelete(ByVal Row As Integer)

    Try
      ExcluiLinhaAfastamento()
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAfastamento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAfastamento.CellValidate

    Try

      ' When supValidaCampo returns False, the edit is accepted without any of the checks below.
      If Not supValidaCampo(trgAfastamento) Then
        Exit Sub
      End If

      Select Case col

        Case Is = 1

          ' A code is required. A value whose Val is nonzero must exist in GrupoFaltaAfast, and a
          ' value whose Val is zero but is not "0" falls through without storing or cancelling.
          If (Value = "" Or Value = "0") Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            Cancel = True
          Else
            If Val(Value) <> 0 Then
              glbSQL = "SELECT * from GrupoFaltaAfast where cdgrupo =" & Str(Val(Value))

              If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoAfastamentoFerias) <> SU_ERRO Then

                If snpInstalacaoAfastamentoFerias.EOF Then
                  supSMsgBox("Código não cadastrado.", 48)
                  Cancel = True
                Else

                  ' Rejects a code already present on another row; the current grid row is skipped
                  ' so re-entering the same code there is allowed.
                  For locContador = 1 To VB6ArrayMethods.UBound6(locAfastamento, 1)
                    If locAfastamento(locContador).Codigo = Value And Not locContador = trgAfastamento.RowIndex Then
                      supSMsgBox("Campo já foi informado!", 64)
                      Cancel = True
                      Exit Sub
                    End If
                  Next

                  ' The code and its description from GrupoFaltaAfast are stored before the row is
                  ' redrawn, so Fetch shows both.
                  locAfastamento(Row).Codigo = Value
                  locAfastamento(Row).descricao = BuscaDescricao("GrupoFaltaAfast", Value, "cdGrupo", "Nmgrupo", "")
                  trgAfastamento.Refresh(Row)
                End If
              End If
            End If
          End If
        Case Is = 3
          locAfastamento(Row).Perde = Value
          trgAfastamento.Refresh(trgAfastamento.RowIndex)
          trgAfastamento.Refresh(0)

        Case Is = 4
          ' And binds tighter than Or. Rejected: a row with a code where both Perde and the new
          ' Suspende are "", "0" or "2"; or any row where Suspende equals Perde. Example: Perde
          ' "1", Suspende "1" is rejected; Perde "1", Suspende "2" is stored.
          If locAfastamento(Row).Codigo <> 0 And (locAfastamento(Row).Perde = "" Or locAfastamento(Row).Perde = "0" Or locAfastamento(Row).Perde = "2") And (Value = "" Or Value = "0" Or Value = "2") Or Value = locAfastamento(Row).Perde Then

            supSMsgBox("Informe Sim para somente uma das condições, Perde ou Suspende.", 48)
            Cancel = True
          Else
            locAfastamento(Row).Suspende = Value
            trgAfastamento.Refresh(trgAfastamento.RowIndex)
            trgAfastamento.Refresh(0)
          End If
      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

#End Region

#Region "Ausência"
  Public Sub trgAusencia_CellChange()

    Try
      supTGCellChange(trgAusencia)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAusencia_Click()

    Try
      Select Case (trgAusencia.ColumnIndex)
        Case Is = 1
          ' Column 1 (lower bound) is derived from the previous row, so a click there moves the
          ' cursor to column 2, the upper bound.
          trgAusencia.ColumnIndex = 2
      End Select
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAusencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAusencia.Fetch

    Try

      ' The grid reads cells from glfAusencia by row: 1 lower bound, 2 trimmed upper bound, 3
      ' vacation days, 4 bonus days.
      Select Case col

        Case Is = 1
          Value = glfAusencia(Row).QtDiasFaltaDe

        Case Is = 2
          Value = Trim(glfAusencia(Row).QtDiasFaltaAte)

        Case Is = 3
          Value = glfAusencia(Row).QtDiasFerias

        Case Is = 4
          Value = glfAusencia(Row).QtDiasAbono

      End Select
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub trgAusencia_Enter()

    Try
      supTGGotFocus(trgAusencia)
      TrocaTab(tabParametrizaFerias, 1)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAusencia_RowInsert(ByVal Row As Integer)

    Try
      ' locVerificaLinha is True once some row's upper bound is "999", and then no further band
      ' can be inserted.
      If Not locVerificaLinha Then
        IncluiNovaLinhaAusencia()
        ' The row at index trgAusencia.Rows gets a lower bound one above the previous row's upper
        ' bound, e.g. 10 gives 11. CShort throws if that upper bound is empty, and the Catch
        ' passes the error to supTrataErro.
        glfAusencia(trgAusencia.Rows).QtDiasFaltaDe = VB6Methods.Str6(CShort(glfAusencia(trgAusencia.Rows - 1).QtDiasFaltaAte) + 1)
        trgAusencia.Refresh(trgAusencia.RowIndex)
        trgAusencia.Refresh(0)
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAusencia_RowDelete(ByVal Row As Integer)

    Try
      ExcluiLinhaAusencia()
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub trgAusencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAusencia.CellValidate

    Try

      If Not supValidaCampo(trgAusencia) Then
        Exit Sub
      End If

      Select Case col
        Case Is = 2
          ' An empty or zero upper bound is refused while the row has vacation days. With no
          ' vacation days the row is deleted instead and focus moves to the absence-group grid.
          If (Value = "" Or Value = "0") Then
            If (glfAusencia(Row).QtDiasFerias <> "" And glfAusencia(Row).QtDiasFerias <> "0") Then
              supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
              trgAusencia.ColumnIndex = 2
              Cancel = True
            Else
              trgAusencia_RowDelete(Row)
              supVoltaCampo(TrgFaltas)
            End If

          Else
            If (Trim(Value) <> "") Then

              ' The value is normalized (for example, leading zeros are dropped) and stored before
              ' the range checks; a failed check clears it again.
              glfAusencia(Row).QtDiasFaltaAte = Trim(VB6Methods.Str6(CShort(Value)))

              If Row <> 1 Then
                ' Bands must rise strictly. Example: if row 1 ends at 5, any upper bound of 5 or
                ' less on row 2 is refused and reset to "0".
                If CShort(Value) <= CShort(glfAusencia(Row - 1).QtDiasFaltaAte) Then
                  supSMsgBox("O valor Informado deve ser maior que o valor anterior.", 48)
                  trgAusencia.RowIndex = Row
                  trgAusencia.ColumnIndex = col
                  supVoltaCampo(trgAusencia)
                  Value = "0"
                  Cancel = True
                  glfAusencia(Row).QtDiasFaltaAte = ""
                  trgAusencia.Refresh(trgAusencia.RowIndex)
                  Exit Sub
                End If
              End If

              If Row < VB6ArrayMethods.UBound6(glfAusencia, 1) And Trim(Value) <> "" Then
                If glfAusencia(Row + 1).QtDiasFaltaAte <> "" Then
                  ' The upper bound must also stay below the next row's upper bound when that is
                  ' filled. Example: if row 3 ends at 20, row 2 can end at 19 at most.
                  If CShort(Value) >= CShort(glfAusencia(Row + 1).QtDiasFaltaAte) Then
                    supSMsgBox("O valor Informado deve ser menor que o próximo valor.", 48)
                    trgAusencia.RowIndex = Row
                    trgAusencia.ColumnIndex = col
                    supVoltaCampo(trgAusencia)
                    Value = "0"
                    Cancel = True
                    glfAusencia(Row).QtDiasFaltaAte = ""
                    trgAusencia.Refresh(trgAusencia.RowIndex)
                    Exit Sub
                  End If
                End If
              End If

              ' The flag is recomputed on each accepted upper bound, so changing a "999" row to
              ' another value allows inserts again.
              locVerificaLinha = False

              If glfAusencia(Row).QtDiasFaltaAte = "999" Then
                locVerificaLinha = True
              End If

              ' The next row's lower bound follows the new upper bound, e.g. 10 makes the next
              ' band start at 11; on the last row nothing is written.
              LocAusenciaDe = CShort(glfAusencia(Row).QtDiasFaltaAte) + 1

              If Row < VB6ArrayMethods.UBound6(glfAusencia, 1) Then
                glfAusencia(Row + 1).QtDiasFaltaDe = CStr(LocAusenciaDe)
              End If

              trgAusencia.Refresh(0)

            End If

          End If

        Case Is = 3

          ' Vacation days are stored as typed. A nonzero value here makes the upper bound of this
          ' row mandatory.
          glfAusencia(Row).QtDiasFerias = Value

          trgAusencia.Refresh(trgAusencia.RowIndex)
          trgAusencia.Refresh(0)

        Case Is = 4

          glfAusencia(Row).QtDiasAbono = Value
          trgAusencia.Refresh(trgAusencia.RowIndex)

      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region

#Region "Faltas"
  Public Sub TrgFaltas_CellChange()

    Try
      supTGCellChange(TrgFaltas)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub TrgFaltas_Click()

    Try
      Select Case (TrgFaltas.ColumnIndex)
        Case Is = 1
          TrgFaltas.ColumnIndex = 1
      End Select
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub TrgFaltas_ButtonClick()

    Try
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      ' Only the code column opens the group lookup. The hourglass cursor is set for any column
      ' and reset after the Select.
      Select Case (TrgFaltas.ColumnIndex)

        Case Is = 1
          glbConnect = glbDatabaseEmpresaODBC.Connect
          glbTituloConsulta = "Grupo de Faltas e Afastamentos"
          glbTamanhoColunas = "7 50" 'Codigo = [0] descricao = [1]
          glbNomeTabela = "GrupoFaltaAfast"
          glbCampo = "[cdGrupo] @[nmGrupo]"
          glbNomeColunas = "[Código] [Descrição]"
          glbRetorno = "cdGrupo"
          glbSQL = "SELECT * FROM GrupoFaltaAfast ORDER BY nmGrupo"

          supConsultaTabela("", Nothing)

          ' As in the leave-group grid: the chosen code goes into the cell, TAB triggers
          ' validation, and the selection is cleared.
          If glbItemSelect <> "" Then
            supTGItemSelect(TrgFaltas)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
          End If
      End Select
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub TrgFaltas_RowDelete(ByVal Row As Integer)

    Try
      ExcluiLinhaFalta()
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub ExcluiLinhaFalta()

    Dim locContador As Short
    Dim locAtual As Short

    locAtual = TrgFaltas.RowIndex

    ' Row index 0 means no row is selected, and then nothing is deleted.
    If TrgFaltas.RowIndex > 0 Then
      ' Each entry above the deleted row moves down one slot. Example: with 3 rows, deleting row 2
      ' copies row 3 into slot 2, and the array then shrinks from bound 3 to 2.
      For locContador = TrgFaltas.RowIndex + 1 To TrgFaltas.Rows
        glfFaltas(locContador - 1).Codigo = glfFaltas(locContador).Codigo
        glfFaltas(locContador - 1).descricao = glfFaltas(locContador).descricao
        glfFaltas(locContador - 1).Perde = glfFaltas(locContador).Perde
        glfFaltas(locContador - 1).Suspende = glfFaltas(locContador).Suspende
      Next
      ReDim Preserve glfFaltas(VB6ArrayMethods.UBound6(glfFaltas, 1) - 1)

      ' When the last row is deleted, a fresh default row is added, so the grid keeps at least one
      ' row.
      If VB6ArrayMethods.UBound6(glfFaltas, 1) = 0 Then
        IncluiNovaLinhaFalta()
      Else
        ' The grid's row count is kept equal to the array's upper bound, which is what makes Fetch
        ' and the shift loop index the same rows.
        TrgFaltas.Rows = VB6ArrayMethods.UBound6(glfFaltas, 1)
        TrgFaltas.Refresh(0)
      End If
    End If

  End Sub

  Private Sub IncluiNovaLinhaFalta()

    ' Rows use array indices 1 to UBound. The new slot gets Perde "1" and Suspende "2", two flags
    ' that differ.
    ReDim Preserve glfFaltas(VB6ArrayMethods.UBound6(glfFaltas, 1) + 1)

    glfFaltas(VB6ArrayMethods.UBound6(glfFaltas, 1)).Perde = "1"
    glfFaltas(VB6ArrayMethods.UBound6(glfFaltas, 1)).Suspende = "2"

    TrgFaltas.Rows = VB6ArrayMethods.UBound6(glfFaltas, 1)
    TrgFaltas.Refresh(0)

  End Sub

  Public Sub TrgFaltas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgFaltas.Fetch

    Try

      ' The grid reads cells from glfFaltas by row: 1 group code, 2 trimmed description, 3 Perde
      ' flag, 4 Suspende flag.
      Select Case col
        Case Is = 1
          Value = glfFaltas(Row).Codigo
        Case Is = 2
          Value = Trim(glfFaltas(Row).descricao)
        Case Is = 3
          Value = glfFaltas(Row).Perde
        Case Is = 4
          Value = glfFaltas(Row).Suspende
      End Select
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub TrgFaltas_Enter()

    Try
      supTGGotFocus(TrgFaltas)
      ' Entering the grid brings up tab 2 so the grid is visible while it has focus.
      TrocaTab(tabParametrizaFerias, 2)
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub TrgFaltas_RowInsert(ByVal Row As Integer)

    Try
      IncluiNovaLinhaFalta()
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region

End Class
