' Drives the extra-fields grid tgrnrCampo, whose rows live in glfTabelaCampo and are read back
' cell by cell through Fetch and FetchToolTip. Each row's type in campo3 and its campo20 value
' decide which columns RowChange and ClickOnPoint make editable. KeyDown, KeyPress and
' ColumnChange then filter keys and move the cursor to match that type. Clicking column 10
' duplicates the current row just below it, using locEmCopia, locFalhaVal and locFalhaMsg around a
' row move so the insert can be undone when locFalhaVal comes back True. Header clicks reload the
' grid in a new order, and deletion reaches subExcluiLinha only for new or referenced rows.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Public Class frmEventoContabil
    Inherits frmBase

    '-----> Controle de recebimento de campos extras !


    Private Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint
        ' Three click cases: column 10 on a data row of type 1 to 5 copies that row, a header
        ' click on columns 1 to 3 re-sorts, and a click on a type 1 or 4 row opens column 3 for
        ' editing.
        Try

            If Row > 0 And col = 10 And (Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Or
                Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 2 Or
                Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 3 Or
                Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 4 Or Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 5) Then
                ' Copying is allowed only while the integration type's INSITUACAO is "A".
                If snpTipoIntegracao("INSITUACAO").Value <> "A" Then Exit Sub

                ' Marks a copy in progress; it is reset to 0 only at the end of a successful copy.
                locEmCopia = 1

                tgrnrCampo.RowIndex = Row 'Posiciona grid para receber impressão de dados

                ' If the grid would not move to Row, nothing is copied.
                If tgrnrCampo.RowIndex <> Row Then Exit Sub


                '-----> Começa a Copia !
                ReDim Preserve glfTabelaCampo(0 To VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)
                ' Both arrays grow first, so moving to Row + 1 below lands on an existing element
                ' even when Row is the last row, because RowChange indexes glfTabelaCampo by
                ' RowIndex.
                ReDim Preserve glfTabelaCampoAnt(0 To VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampoAnt, 1) + 1) 'Salva array com necessidade gravação!

                locFalhaVal = False
                locFalhaMsg = Row
                ' Leaving Row is what triggers saving the row in frmBase; locFalhaVal coming back
                ' True means that failed.
                tgrnrCampo.RowIndex = Row + 1 : 'Linha modificada para poder fazer o salva objeto em frmBase

                If locFalhaVal = True Then
                    ' On failure the extra slot is dropped from both arrays and the cursor returns
                    ' to Row, so the grid is left as it was before the click.
                    ReDim Preserve glfTabelaCampo(0 To VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampo, 1) - 1)
                    ReDim Preserve glfTabelaCampoAnt(0 To VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampoAnt, 1) - 1) 'Salva array com necessidade gravação!
                    tgrnrCampo.RowIndex = Row
                    Exit Sub
                Else
                    locFalhaMsg = Row
                    tgrnrCampo.RowIndex = Row
                End If

                'Inserir linha seguinte
                For glfIndice = VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampo, 1) - 1 To tgrnrCampo.RowIndex Step -1
                    glfTabelaCampo(glfIndice + 1) = glfTabelaCampo(glfIndice)
                Next
                ' Grid rows are numbered from 1 like the array indexes, so the row count equals
                ' the upper bound.
                tgrnrCampo.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                ' The copy starts with campo7 "0". Types 1 and 2 get an empty campo8, because they
                ' accept digits in column 8; other types get the zero mask, which KeyDown protects
                ' from Delete.
                glfTabelaCampo(Row + 1).campo7 = "0"
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Or
                    Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 2 Then
                    glfTabelaCampo(Row + 1).campo8 = ""
                Else
                    glfTabelaCampo(Row + 1).campo8 = "0.0.00.00.00.00.00"
                End If
                ' "I" marks the row as inserted, which lets RowDelete remove it.
                glfTabelaCampo(Row + 1).campo10 = "I"
                glfTabelaCampo(Row + 1).campo20 = "0"

                tgrnrCampo.ColumnIndex = 7
                tgrnrCampo.RowIndex = Row + 1

                ' Every row from the new one down to the end moved by one index, so each is
                ' redrawn.
                For glfIndice = VBLibrary.VB6ArrayMethods.UBound6(glfTabelaCampo, 1) To tgrnrCampo.RowIndex Step -1
                    tgrnrCampo.RefreshRow = glfIndice
                Next glfIndice

                '-----> Ajeita Grid !
                tgrnrCampo.Refresh(0)
                tgrnrCampo.RowIndex = Row + 1 'Posiciona linha nova
                ' Cancel stops the grid's own click handling from moving the cursor again.
                Cancel = True

                locFalhaVal = False
                locEmCopia = 0
                ' Queued events run while locFalhaMsg still holds Row; only afterwards is it
                ' cleared.
                VBLibrary.VB6Methods.DoEvents6()
                locFalhaMsg = 0
            ElseIf Row = 0 And col <= 3 Then
                locFalhaMsg = Row

                'Valida a mudanca de linha do grid
                If locAlterouGrid = True Then
                    ' Re-sorting reloads the data and drops unsaved edits, so the user must
                    ' confirm.
                    If supFMsgBox("Ao reordenar os dados serão recarregados. Confirma abandonar as alterações?", VB.MsgBoxStyle.YesNo + VB.MsgBoxStyle.Question, 0) = VB.MsgBoxResult.No Then Exit Sub
                End If

                ' Keeps the clicked header column in locOrdena before subMontaGrid rebuilds the
                ' grid.
                locOrdena = col
                ocxUGPM.Enabled = True
                supVoltaCampo(ocxUGPM)
                Call subMontaGrid()
                Cancel = True
            ElseIf Row > 0 And (Val(glfTabelaCampo(Row).campo3) = 1 Or
                Val(glfTabelaCampo(Row).campo3) = 4) Then
                ' Types 1 and 4 open column 3 for editing on click and keep the cursor on the
                ' clicked cell.
                tgrnrCampo.set_ColumnEditable(3, True)
                tgrnrCampo.RowIndex = Row
                tgrnrCampo.ColumnIndex = col
                Cancel = True
            End If
            ' Runs after every branch, header clicks included. When campo20 is zero, column 5 is
            ' editable only for type 3, which overrides what RowChange set.
            If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo20) = 0 Then
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 3 Then
                    tgrnrCampo.set_ColumnEditable(5, True)
                Else
                    tgrnrCampo.set_ColumnEditable(5, False)
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Try

            ' When the cursor enters column 5, types 1, 4 and 3 stay there, and every other type
            ' is moved on to column 7.
            If tgrnrCampo.ColumnIndex = 5 Then
                If glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "1" Then
                    tgrnrCampo.ColumnIndex = 5
                    Exit Sub
                ElseIf glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "4" Then
                    Exit Sub
                ElseIf glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "3" Then
                    tgrnrCampo.ColumnIndex = 7
                End If
            End If

            ' For the listed types the cursor is set again on column 7; other types are left where
            ' they are.
            If tgrnrCampo.ColumnIndex = 7 Then
                Select Case glfTabelaCampo(tgrnrCampo.RowIndex).campo3
                    Case "1", "2", "3", "4", "5", "6", "7", "45"
                        tgrnrCampo.ColumnIndex = 7
                    Case Else
                End Select
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Try

            ' Deletion follows the toolbar: with the Exclui button disabled, the grid's delete
            ' does nothing.
            If Not sbbButtonBar.get_ButtonEnabled("Exclui") Then Exit Sub

            ' Checks the current RowIndex rather than the Row argument. Only rows inserted in this
            ' session (campo10 "I") or with a positive campo7 can be deleted.
            If glfTabelaCampo(tgrnrCampo.RowIndex).campo10 = "I" Or
           Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo7) > 0 Then
                Call subExcluiLinha()
            Else
                supSMsgBox("Exclusão não permitida, As Verbas são atualizadas pelo Botão Atualiza Verbas.", vbExclamation)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid pulls each cell's text from glfTabelaCampo by row; columns outside 1 to 9 leave
    ''' Value untouched.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(glfTabelaCampo(Row).campo1)
                Case 2
                    Value = glfTabelaCampo(Row).campo2
                Case 3
                    'Somente para detalhe
                    If Val(glfTabelaCampo(Row).campo3) = 0 Then
                        Value = ""
                    Else
                        Value = Trim(glfTabelaCampo(Row).campo3)
                    End If
                Case 4
                    Value = Trim(glfTabelaCampo(Row).campo4)
                Case 5
                    Value = glfTabelaCampo(Row).campo5
                Case 6
                    Value = glfTabelaCampo(Row).campo6
                Case 7
                    Value = glfTabelaCampo(Row).campo7
                Case 8
                    Value = funFormatCatEconomica(glfTabelaCampo(Row).campo8)
                Case 9
                    Value = glfTabelaCampo(Row).campo9
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles tgrnrCampo.FetchToolTip
        Try

            Select Case col
                Case 7 'referência
                    ' How column 7 is described depends on inReferencia: "V" looks up an
                    ' employment-bond description by code, and "I" looks up the sequence
                    ' description of the configured cdIndicador.
                    If snpTipoIntegracao("inReferencia").Value = "V" Then
                        Value = BuscaDescricao("VinculoEmpregaticio", glfTabelaCampo(Row).campo7, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                    ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then 'indicador
                        Value = BuscaDescricao_2("IndicadorFuncionalSequencia", snpTipoIntegracao("cdIndicador").Value, "cdIndicador", glfTabelaCampo(Row).campo7, "nrSequencia", "dsSequencia")
                    End If
                Case 8
                    glbSQL = "Select * from IcCategoriaEconomica"
                    glbSQL = glbSQL & " where nrAnoExercicio ="
                    glbSQL = glbSQL & locNrAnoExercicio
                    ' The mask is stripped with glbParametro1 and apostrophes are doubled, so the
                    ' code stays inside the quoted SQL literal.
                    glbSQL = glbSQL & "   and cdCategoriaEconomica = '" & Replace(supTiraMascara(glfTabelaCampo(Row).campo8, glbParametro1), "'", "''") & "'"
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Para_Leitura, glbPlataforma)
                    ' If no category matches, the tooltip stays unchanged.
                    If Not glbSnapShot.EOF Then
                        Value = glbSnapShot("dsCategoriaEconomica").Value
                    End If
                    ' glbSnapShot is shared, so it is closed right after use.
                    glbSnapShot.Close()
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        Try

            Select Case tgrnrCampo.ColumnIndex
                Case 1, 3
                    If Not funPermiteAlterarTipoRegistro(glfTabelaCampo(tgrnrCampo.RowIndex).campo1, glfTabelaCampo(tgrnrCampo.RowIndex).campo3) Then
                        ' In KeyDown, KeyCode 46 is the Delete key; it is swallowed with a message
                        ' when funPermiteAlterarTipoRegistro refuses changes to the row.
                        If KeyCode = 46 Then
                            supSMsgBox("Verba está vinculada a Verba de Retenção, não permite alteração.", MsgBoxStyle.Exclamation)
                            KeyCode = 0
                        End If
                    End If
                    ' When campo13 is True, every key in column 3 is discarded.
                    If tgrnrCampo.ColumnIndex = 3 And glfTabelaCampo(tgrnrCampo.RowIndex).campo13 = True Then
                        KeyCode = 0
                    End If

                Case 8
                    ' The zero-mask default cannot be erased with Delete.
                    If glfTabelaCampo(tgrnrCampo.RowIndex).campo8 = "0.0.00.00.00.00.00" Then
                        If KeyCode = 46 Then KeyCode = 0
                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try

            Select Case tgrnrCampo.ColumnIndex
                Case 1
                    ' Once campo2 is filled, the code in column 1 can no longer be typed over.
                    If glfTabelaCampo(tgrnrCampo.RowIndex).campo2 <> "" Then
                        KeyAscii = 0
                    End If
                Case 3
                    If Not funPermiteAlterarTipoRegistro(glfTabelaCampo(tgrnrCampo.RowIndex).campo1, glfTabelaCampo(tgrnrCampo.RowIndex).campo3) Then
                        KeyAscii = 0
                        Exit Sub
                    ElseIf tgrnrCampo.ColumnIndex = 3 And glfTabelaCampo(tgrnrCampo.RowIndex).campo13 = True Then
                        KeyAscii = 0
                        Exit Sub
                    End If
                Case 2, 4
                Case 5
                    ' A type of zero means none is set yet, so column 5 refuses input until there
                    ' is one.
                    If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 0 Then
                        supSMsgBox("Tipo de Registro não cadastrado!", MsgBoxStyle.Exclamation)
                        KeyAscii = 0
                        Exit Sub

                    End If
                Case 8
                    If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Or
                            Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 2 Then
                        ' Types 1 and 2 accept only backspace (8), '.' (46) and the digits 48 to
                        ' 57; typing "a" (97) is discarded.
                        If KeyAscii <> 8 And
                            KeyAscii <> 46 And
                            KeyAscii <> 48 And
                            KeyAscii <> 49 And
                            KeyAscii <> 50 And
                            KeyAscii <> 51 And
                            KeyAscii <> 52 And
                            KeyAscii <> 53 And
                            KeyAscii <> 54 And
                            KeyAscii <> 55 And
                            KeyAscii <> 56 And
                            KeyAscii <> 57 Then
                            KeyAscii = 0
                            Exit Sub
                        End If
                    Else
                        ' Other types cannot type in column 8; the zeroed key still reaches
                        ' supTGKeyPress below.
                        KeyAscii = 0
                    End If
            End Select

            ' Receives the filtered key; the Exit Sub paths above skip it entirely.
            Call supTGKeyPress(tgrnrCampo, KeyAscii)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        Try

            ' Rows that already have a code open on column 3.
            If Trim(glfTabelaCampo(tgrnrCampo.RowIndex).campo1) <> "" Then
                tgrnrCampo.ColumnIndex = 3
            End If
            ' Columns 1, 2 and 4 are read-only after every row move.
            tgrnrCampo.set_ColumnEditable(1, False)
            tgrnrCampo.set_ColumnEditable(2, False)
            tgrnrCampo.set_ColumnEditable(4, False)

            ' Only types 1 and 2 get an editable column 7 with a button and an editable column 8,
            ' and column 5 is editable only for type 1.
            If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Or
                Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 2 Then
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Then
                    tgrnrCampo.set_ColumnEditable(5, True)
                End If
                tgrnrCampo.set_ColumnEditable(7, True)
                tgrnrCampo.set_ColumnLocked(7, False)
                tgrnrCampo.set_ColumnButton(7, True)
                tgrnrCampo.set_ColumnEditable(8, True)
            Else
                tgrnrCampo.set_ColumnEditable(8, False)
            End If

            ' When campo20 is zero, only type 1 keeps column 3 open; other types lock columns 3, 5
            ' and 9 and go to column 7. A nonzero campo20 opens columns 3 and 5.
            If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo20) = 0 Then 'Retenção
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Then
                    tgrnrCampo.set_ColumnEditable(3, True)
                Else
                    tgrnrCampo.set_ColumnEditable(3, False)
                    tgrnrCampo.set_ColumnEditable(5, False)
                    tgrnrCampo.set_ColumnEditable(9, False)
                    tgrnrCampo.ColumnIndex = 7
                End If
            Else
                tgrnrCampo.set_ColumnEditable(3, True)
                tgrnrCampo.set_ColumnButton(3, True)
                tgrnrCampo.set_ColumnEditable(5, True)
                tgrnrCampo.set_ColumnEditable(9, False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
