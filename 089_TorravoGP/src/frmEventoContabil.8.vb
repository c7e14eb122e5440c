' Validates each cell edit in the tgrnrCampo grid, where every row maps a Verba Contábil to a
' record type, a retention verba, a Vínculo/Indicador and an economic category. The edited values
' are kept in the form-level array glfTabelaCampo, indexed from 1 by grid row. glfTabelaCampoAnt
' holds the earlier values, and comparing against it decides when locAlterouGrid is raised. The
' cell handler checks the value, writes it into the array and then calls funValidaFatoRetencao and
' funValidaDescricaoRetencao. Those two helpers read and adjust the grid's current row, so the
' handler must write the new record type before calling them.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmEventoContabil
    Inherits GP.frmBase

    'Exigido pelo Windows Form Designer

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            ' When supValidaCampo returns False the handler returns without setting Cancel and
            ' without writing anything into glfTabelaCampo.
            If Not supValidaCampo(tgrnrCampo) Then Exit Sub

            Dim intCt As Short

            ' The Select dispatches on the grid column. Columns 4 and 6 never reach here; their
            ' contents come from the lookups in columns 3 and 5.
            Select Case col

                Case 1  'Verba Contábil na Tesouraria/Verba da Folha
                    ' An unchanged value returns early, so none of the database lookups below run
                    ' again for it.
                    If glfTabelaCampo(Row).campo1 = Value Then Exit Sub
                    If glfTabelaCampoAnt(Row).campo1 <> Value Then locAlterouGrid = True
                    ' 9999 is kept as a marker that rows of record types 4 and 5 store in their
                    ' retention column, so it cannot be used as a Verba Contábil.
                    If Value = "9999" Then
                        supSMsgBox("Código inválido pois este é usado para referência dos registros 4 e 5.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If glfTabelaCampo(Row).campo1 <> Value Then
                        For intCt = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                            ' The test compares each other row's own Verba Contábil with its own
                            ' Verba de Retenção, not with Value. Any such row blocks the edit.
                            If (glfTabelaCampo(intCt).campo1 = glfTabelaCampo(intCt).campo5 And intCt <> Row) Then
                                supSMsgBox("Verba Contábil já informada para Verba de Retenção.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    ' An empty value skips the duplicate scan but still goes to the database
                    ' check. There Val("") gives 0, so the query looks up CdVerba = 0.
                    If Value <> "" Then
                        For intCt = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                            If glfTabelaCampo(intCt).campo1 = Value And intCt <> Row Then
                                supSMsgBox("Verba Contábil já informada.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If


                    ' The verba must exist in Verba and be linked to process type 5 or 8. Val
                    ' keeps only the leading number, so input such as "12a" is checked as 12.
                    glbSQL = "SELECT A.CdVerba "
                    glbSQL = glbSQL & "FROM Verba A, VerbaTipoProcesso B "
                    glbSQL = glbSQL & "WHERE A.CdVerba = B.cdVerba "
                    glbSQL = glbSQL & " AND A.CdVerba = " & Val(Value)
                    glbSQL = glbSQL & " AND B.cdTipoProcesso in (5, 8)"
                    ' If the recordset cannot be opened, the handler returns without Cancel and
                    ' the new value is not stored.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
                    If snpWork.EOF Then
                        snpWork.Close()
                        supSMsgBox("Código inválido, pois corresponde a uma Verba sem Tipo de Processo 5 ou 8, ou inexistente.", vbInformation + vbOKOnly)
                        ' Moves the grid cursor back to column 1 so the user can correct the code.
                        tgrnrCampo.ColumnIndex = 1
                        Cancel = True
                        Exit Sub
                    End If

                    glfTabelaCampo(Row).campo1 = Value

                Case 2
                    If Trim(Value) = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The description is stored before the change flag is tested, so the flag
                    ' compares against the earlier snapshot and not against the current row.
                    glfTabelaCampo(Row).campo2 = Value
                    If glfTabelaCampoAnt(Row).campo2 <> Value Then locAlterouGrid = True

                Case 3
                    ' This comparison is numeric. Stored "03" and a typed "3" both give 3, so the
                    ' edit is ignored as unchanged.
                    If Val(glfTabelaCampo(Row).campo3) = Value Then Exit Sub
                    If glfTabelaCampoAnt(Row).campo3 <> Value Then locAlterouGrid = True

                    ' Record types 45 and 5 are refused when the exercise year in
                    ' locNrAnoExercicio is 2013 or later.
                    If locNrAnoExercicio >= 2013 And (Value = "45" Or Value = "5") Then
                        supSMsgBox("Valor não permitido a partir do Exercício de 2013.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' For any nonzero type, the description column is filled from
                    ' ICEstruturaLancamentoCodigo. The debit/credit column is set to D for 1 to 3
                    ' and to C for 4, 5, 6 and 45. Other types keep their previous D/C.
                    If Value <> "0" Then
                        glfTabelaCampo(Row).campo4 = funBuscaDescricaoTipoDespesa("ICEstruturaLancamentoCodigo ", Value, "cdCodigoNivel", "dsCodigoNivel")
                        Select Case Value
                            Case "1", "2", "3"
                                glfTabelaCampo(Row).campo9 = "D"
                            Case "4", "5", "6", "45"
                                glfTabelaCampo(Row).campo9 = "C"
                            Case Else
                        End Select
                        tgrnrCampo.RefreshRow = Row
                    End If
                    ' When the form uses UG, type 45 gets a fixed description and skips the range
                    ' check. Otherwise the code itself is read back from the table and must be 8
                    ' or a number from 1 to 6.
                    If locUsaUG And Value = "45" Then
                        glfTabelaCampo(Row).campo4 = "45-Receita (5) UG Prefeitura e (4) UG Local Contábil"
                    Else
                        glbItemSelect = funBuscaDescricaoTipoDespesa("ICEstruturaLancamentoCodigo ", Value, "cdCodigoNivel", "cdCodigoNivel")
                        If Not (glbItemSelect = "8" Or Val(CStr(glbItemSelect)) > 0 And Val(CStr(glbItemSelect)) < 7) Then
                            supSMsgBox("Tipo de Registro não cadastrado! São válidos intervalos de 1 a 6, ou 8.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' The type is written before the helper validations because they read campo3
                    ' of the current row.
                    glfTabelaCampo(Row).campo3 = Value

                    ' Only types 1 to 5 unlock column 7. For other types the category is reset to
                    ' the zero mask and campo12 to "0".
                    If Value = "1" Or Value = "2" Or Value = "3" Or Value = "4" Or Value = "5" Then
                        tgrnrCampo.ColumnEditable(7) = True
                        tgrnrCampo.ColumnLocked(7) = False
                        tgrnrCampo.ColumnButton(7) = True
                    Else
                        glfTabelaCampo(Row).campo8 = "0.0.00.00.00.00.00"
                        glfTabelaCampo(Row).campo12 = "0"
                        tgrnrCampo.ColumnLocked(7) = True
                        tgrnrCampo.ColumnButton(7) = False
                    End If

                    ' Only types 1 and 2 keep column 8 editable, matching the Case 8 rule that
                    ' ignores category edits for other types.
                    If Value = "1" Or Value = "2" Then
                        tgrnrCampo.ColumnLocked(8) = False
                        tgrnrCampo.ColumnEditable(8) = True
                    Else
                        tgrnrCampo.ColumnEditable(8) = False
                        tgrnrCampo.ColumnLocked(8) = True
                        glfTabelaCampo(Row).campo8 = "0.0.00.00.00.00.00"
                    End If

                    ' Any type other than 3 loses its retention verba here. funValidaFatoRetencao
                    ' then sets the allowed value again, for example 9999 for type 5.
                    If glfTabelaCampo(Row).campo3 <> "3" Then
                        glfTabelaCampo(Row).campo5 = ""
                    End If

                    If Not funValidaFatoRetencao() Then
                        Cancel = True
                        Exit Sub
                    End If

                    ' D/C is assigned again after the helper call, using the same mapping as
                    ' above.
                    Select Case Value
                        Case "1", "2", "3"
                            glfTabelaCampo(Row).campo9 = "D"
                        Case "4", "5", "6", "45"
                            glfTabelaCampo(Row).campo9 = "C"
                        Case Else
                    End Select

                    If Not funValidaDescricaoRetencao() Then
                        Cancel = True
                        Exit Sub
                    End If

                Case 5
                    ' The value is stored first because both helpers read campo5 from the array,
                    ' not from the cell.
                    glfTabelaCampo(Row).campo5 = Value

                    If glfTabelaCampoAnt(Row).campo5 <> Value Then locAlterouGrid = True

                    ' The codes 9999, 9111, 9222 and 9000, and any value of zero or less, skip the
                    ' lookup. Any other positive number must be found by funBuscaFatoRetencao. A
                    ' number above 32767 makes CShort throw, and the Catch handles it without
                    ' setting Cancel.
                    If Val(Value) <> 9999 Then
                        If Val(Value) <> 9111 Then
                            If Val(Value) <> 9222 Then
                                If Val(Value) <> 9000 Then
                                    If Val(Value) > 0 Then
                                        If Not funBuscaFatoRetencao(CShort(Val(Value))) Then
                                            supSMsgBox("Verba de Retenção não cadastrada.", vbExclamation + vbOKOnly)
                                            Cancel = True
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    If Not funValidaFatoRetencao() Then
                        supSMsgBox("Verba de Retenção inválida.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    If Not funValidaDescricaoRetencao() Then
                        supSMsgBox("Verba de Retenção inválida.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Refreshes the grid so that the description written into campo6 by the helper
                    ' is shown.
                    tgrnrCampo.Refresh(0)

                Case 7  ' Vínculo/Indicador
                    ' An unchanged value returns early unless it is "0" on a row whose campo20 is
                    ' not 1. A repeated zero on such a row is checked again.
                    If glfTabelaCampo(Row).campo7 = Value And (Value <> "0" Or Val(glfTabelaCampo(Row).campo20) = 1) Then Exit Sub
                    If glfTabelaCampoAnt(Row).campo7 <> Value Then locAlterouGrid = True
                    ' A row flagged with campo20 = 1 is the zero-vínculo record required for its
                    ' verba, so only zero is accepted there.
                    If Val(glfTabelaCampo(Row).campo20) = 1 And Val(Value) <> 0 Then
                        supSMsgBox("Cada Verba contábil deve possuir um registro com Vínculo/Indicador igual a Zero.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                    If Value <> "" Then
                        ' The lookup table depends on inReferencia in snpTipoIntegracao. "V"
                        ' checks VinculoEmpregaticio, and "I" checks the sequences of the
                        ' configured cdIndicador. Any other value accepts the input without a
                        ' lookup.
                        If snpTipoIntegracao("inReferencia").Value = "V" Then
                            locSQL = "Select TOP 1 * from VinculoEmpregaticio WHERE cdVinculoEmpregaticio =  " & Val(Value)
                            If Not supExisteSQL(locSQL, 512, glbDatabaseEmpresaODBC) Then
                                supSMsgBox("Vínculo Empregatício não cadastrado.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                            locSQL = "SELECT nrSequencia, dsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & snpTipoIntegracao("cdIndicador").Value
                            locSQL = locSQL & " AND nrSequencia = " & Val(Value)
                            locSQL = locSQL & " ORDER BY nrSequencia"
                            If Not supExisteSQL(locSQL, 512, glbDatabaseEmpresaODBC) Then
                                supSMsgBox("Sequencia de Indicador Funcional não cadastrada.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' A Verba Contábil may appear on several rows, but each of those rows
                        ' needs a different Vínculo/Indicador.
                        For intCt = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                            If glfTabelaCampo(intCt).campo7 = Value And glfTabelaCampo(intCt).campo1 = glfTabelaCampo(Row).campo1 And intCt <> Row Then
                                locFalhaVal = True
                                ' locFalhaMsg holds off repeated messages. Say row 3 fails first:
                                ' the message is shown and locFalhaMsg becomes 3. If row 5 fails
                                ' next, no message is shown and locFalhaMsg becomes 5.
                                If locFalhaMsg = Row Or locFalhaMsg = 0 Then
                                    supSMsgBox("Vínculo/Indicador já informado.", vbExclamation + vbOKOnly)
                                End If
                                locFalhaMsg = Row
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    glfTabelaCampo(Row).campo7 = Value

                Case 8
                    ' Category edits on rows of types other than 1 and 2 are ignored and not
                    ' stored.
                    If glfTabelaCampo(Row).campo3 = "1" Or glfTabelaCampo(Row).campo3 = "2" Then
                        If Trim(Value) <> "" Then
                            ' A changed category clears campo12 and marks the grid as changed.
                            ' Comparing the formatted forms means a change in the mask alone does
                            ' not count as a change.
                            If glfTabelaCampo(Row).campo8 <> funFormatCatEconomica(Value) Then
                                glfTabelaCampo(Row).campo12 = ""
                                locAlterouGrid = True
                            End If

                            If (glfTabelaCampo(Row).campo3 = "1" Or glfTabelaCampo(Row).campo3 = "2") And Val(funUnformatCatEconomica(Value)) = 0 Then
                                supSMsgBox("Categoria Econômica deve ser maior que zeros!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If

                            glbSQL = "SELECT * FROM ICCategoriaEconomica WHERE cdTipoIntegracao = 1"
                            glbSQL = glbSQL & " AND nrAnoExercicio = " & locNrAnoExercicio
                            glbSQL = glbSQL & " AND nrMesExercicio = " & locNrMesExercicio
                            ' The category must exist for integration type 1 in the form's
                            ' exercise year and month. Single quotes are doubled before the code
                            ' is placed in the SQL.
                            glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & Replace(funUnformatCatEconomica(Value), "'", "''") & "'"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                supSMsgBox("Categoria Econômica não cadastrada.", vbExclamation + vbOKOnly)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If
                            glbSnapShot.Close()


                            glbSQL = "SELECT * FROM ICCategoriaEconomica WHERE cdTipoIntegracao = 1"
                            glbSQL = glbSQL & " AND nrAnoExercicio =" & locNrAnoExercicio
                            glbSQL = glbSQL & " AND nrMesExercicio =" & locNrMesExercicio

                            ' The EXISTS subquery is not linked to the outer row. It needs a
                            ' level-8 lotação of organogram LocCdOrganogramaContabil whose code
                            ' contains the unformatted category, with * used as the wildcard.
                            glbSQL = glbSQL & " AND EXISTS(SELECT * FROM ICLotacaoOrganograma"
                            glbSQL = glbSQL & " WHERE cdOrganograma = " & LocCdOrganogramaContabil
                            glbSQL = glbSQL & " AND nrNivel = 8 "
                            glbSQL = glbSQL & " AND cdLotacao like '*" & Replace(funUnformatCatEconomica(Value), "'", "''") & "*')"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
                            If glbSnapShot.EOF Then
                                supSMsgBox("Categoria Econômica não cadastrada na Lotação do Organograma Contábil.", vbExclamation + vbOKOnly)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If
                            glbSnapShot.Close()

                            glfTabelaCampo(Row).campo8 = funFormatCatEconomica(Value)
                        Else
                            ' An empty value is stored through the formatter with no database
                            ' check.
                            glfTabelaCampo(Row).campo8 = funFormatCatEconomica(Value)
                        End If
                    End If

                Case 9
                    ' Column 9 holds the D/C indicator. This branch accepts any value the user
                    ' types, with no check.
                    If glfTabelaCampo(Row).campo9 = Value Then Exit Sub
                    glfTabelaCampo(Row).campo9 = Value

            End Select

        Catch ex As Exception
            ' Errors are passed to supTrataErro. Cancel keeps whatever value it had reached, so an
            ' exception before any rejection does not reject the edit.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' Função que valida a coluna 3, Fato de Retenção (Tipo de Registro)
    Private Function funValidaFatoRetencao() As Boolean
        Dim intCt As Short

        funValidaFatoRetencao = True

        Try
            ' Type 3 with a retention verba is valid only if some row of type 2 has that exact
            ' string as its Verba Contábil. For example, "120" matches campo1 "120" but not
            ' "0120".
            If glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "3" And Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 0 Then
                For intCt = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                    If glfTabelaCampo(intCt).campo3 = "2" And glfTabelaCampo(intCt).campo1 = glfTabelaCampo(tgrnrCampo.RowIndex).campo5 Then
                        Exit Function
                    End If
                Next
                funValidaFatoRetencao = False
            ElseIf glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "5" Then
                glfTabelaCampo(tgrnrCampo.RowIndex).campo5 = "9999"
            ElseIf glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "4" Then
                ' Type 4 accepts only 9999, 9111 or 9222. Any other value is replaced by the value
                ' from glfTabelaCampoAnt, and the function returns False.
                If (Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 9999 And _
                    Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 9111 And _
                    Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 9222) Then

                    glfTabelaCampo(tgrnrCampo.RowIndex).campo5 = glfTabelaCampoAnt(tgrnrCampo.RowIndex).campo5
                    funValidaFatoRetencao = False
                End If
            ElseIf glfTabelaCampo(tgrnrCampo.RowIndex).campo3 = "1" Then
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 0 Then
                    If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 9000 Then
                        glfTabelaCampo(tgrnrCampo.RowIndex).campo5 = glfTabelaCampoAnt(tgrnrCampo.RowIndex).campo5
                        funValidaFatoRetencao = False
                    End If
                End If
            ElseIf (glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "3" And glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "4" And _
                    glfTabelaCampo(tgrnrCampo.RowIndex).campo3 <> "5") And Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) <> 0 Then
                ' Every other type, such as 2 or 6, has a nonzero retention silently reset to "0"
                ' and still returns True.
                glfTabelaCampo(tgrnrCampo.RowIndex).campo5 = "0"
            End If
        Catch ex As Exception
            ' On an error the message is shown and the result stays as already set, which is True
            ' unless a branch had set it to False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
        End Try
    End Function

    'Função que valida a coluna 6, Descrição da Retenção
    Private Function funValidaDescricaoRetencao() As Boolean
        Dim intCt As Short

        funValidaDescricaoRetencao = True

        Try
            ' The three special codes get fixed texts only on type 4 rows.
            If (Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9999 Or _
               Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9111 Or _
               Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9222) And _
               Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 4 Then
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9999 Then glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = "Todas as Verbas com Reg. 1 e 3 "
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9111 Then glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = "Prioriza a Retenção com Reg. 1"
                If Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9222 Then glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = "Prioriza a Retenção Reg.1 da Despesa na Lotação"
            ElseIf Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 9000 And Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3) = 1 Then
                glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = "Sem Retenção"
            ElseIf Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo5) = 0 Then
                glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = "BRANCOS"
            Else
                ' Otherwise the description of the row whose Verba Contábil equals the retention
                ' code is copied. If several rows match, the last one wins. If none matches,
                ' campo6 keeps its old text.
                For intCt = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                    If glfTabelaCampo(intCt).campo1 = glfTabelaCampo(tgrnrCampo.RowIndex).campo5 Then glfTabelaCampo(tgrnrCampo.RowIndex).campo6 = glfTabelaCampo(intCt).campo2
                Next
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 10)
        End Try
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Disposes the designer's component container only on explicit disposal. The Finally makes
    ''' sure the base form is disposed even if that call throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
