' Grid event handlers and validation helpers keep three child collections of glfProcessoAudesp in
' step with their grids: economic indices, bidders and resource sources. Each collection acts as a
' cursor, so every handler first sets Index to the grid row and then reads or writes the current
' record's properties. Handlers must not assume the cursor is still where another handler left it.
' Fetch handlers copy record fields into cells, CellValidate handlers check and store edits, and
' RowChange, RowInsert and RowDelete resynchronise the cursor and column editability. The resource
' source code decides which columns are editable, which are required and how rows are coloured.
Imports [AS].Comum
Imports SULibrary

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

#Region "Campos"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Validates an edit in the economic-index grid and writes it into the current index record.
    ''' Setting Cancel makes the grid refuse the cell. Rows above the collection's Count have no
    ''' record behind them and are ignored.
    ''' </summary>
    Private Sub trgIndicesEconomicos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIndicesEconomicos.CellValidate
        Try
            If Row > glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count Then
                Exit Sub
            End If

            ' Positions the collection cursor, so all the property writes below go to this row's
            ' record.
            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index = Row

            Select Case Col
                Case 1 'ds_item_edital
                    glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_ITEM_EDITAL = Value
                Case 2 'cd_indice_econom
                    ' The comparison is on text: both an empty cell and a literal "0" count as
                    ' missing, so code zero is never stored through this column.
                    If Value = vbNullString Or Value = "0" Then
                        subExibeMensagemCampoObrigatorio(tab2, 1)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Moving away from code 8 discards DS_OUTROS, because column 4 is only stored
                    ' while the code is 8. For example, changing 8 to 3 clears the text, and
                    ' RefreshRow repaints the row so the old cell value disappears.
                    If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM <> Val(Value) Then
                        If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM = 8 Then
                            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_OUTROS = Nothing
                            trgIndicesEconomicos.RefreshRow = Row
                        End If
                    End If

                    glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM = Val(Value)

                    ' Re-evaluates which index columns can be edited now that the code may have
                    ' changed.
                    subHabilitaDesabilitaCamposIndiceEconomicos()
                Case 3 'vl_indice
                    ' This is also a text comparison, so only an empty cell or exactly "0" is
                    ' refused.
                    If Value = vbNullString Or Value = "0" Then
                        subExibeMensagemCampoObrigatorio(tab2, 1)
                        Cancel = True
                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_IndicesEcon.VL_INDICE = Value
                Case 4 'ds_outros
                    ' Column 4 is written only while the code is 8, and then it must hold
                    ' non-blank text. For any other code the edit is accepted but not stored.
                    If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM = 8 Then
                        If Trim(Value) = vbNullString Then
                            subExibeMensagemCampoObrigatorio(tab2, 1)
                            Cancel = True
                            Exit Sub
                        End If

                        glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_OUTROS = Value
                    End If
            End Select
        Catch ex As Exception
            ' Any exception is shown as a translated critical message, and Cancel keeps whatever
            ' value it already had.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text for the bidder grid from the record at Row. Column 4 also does lazy
    ''' initialisation: when the stored condition is zero, funSugereCondicaoParticipacao derives one
    ''' from the supplier and the process year, type and number. The result is saved on the record,
    ''' so later fetches read the stored value instead of asking again.
    ''' </summary>
    Private Sub trgLicitantes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLicitantes.Fetch
        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Licitantes.Count Then
                Exit Sub
            End If
            glfProcessoAudesp.ProcessoAudesp_Licitantes.Index = Row
            Select Case Col
                Case 1 'tpDocumento
                    Value = glfProcessoAudesp.ProcessoAudesp_Licitantes.TipoDocumento
                Case 2 'nrDocumento
                    Value = glfProcessoAudesp.ProcessoAudesp_Licitantes.NumeroDocumento
                Case 3 'nmFornecedor
                    Value = glfProcessoAudesp.ProcessoAudesp_Licitantes.nmFornecedor
                Case 4 'CD_CONDICAO
                    Dim cdCondicaoParticipacao As Short = glfProcessoAudesp.ProcessoAudesp_Licitantes.CD_CONDICAO
                    If IsZero(cdCondicaoParticipacao) Then
                        cdCondicaoParticipacao = funSugereCondicaoParticipacao(glfProcessoAudesp.ProcessoAudesp_Licitantes.CD_FORNECEDOR,
                                                                               glfProcessoAudesp.DT_ANO_PROCESSO,
                                                                               glfProcessoAudesp.CD_TIPO_PROCESSO,
                                                                               glfProcessoAudesp.NR_PROCESSO)
                        glfProcessoAudesp.ProcessoAudesp_Licitantes.CD_CONDICAO = cdCondicaoParticipacao
                    End If

                    Value = cdCondicaoParticipacao
                Case 6 'dsStatus
                    Value = glfProcessoAudesp.ProcessoAudesp_Licitantes.DsStatus
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the motive label and field for the given bidder. They are enabled only for statuses
    ''' N, DI, DP and HN. The caption names the supplier for those four statuses and falls back to
    ''' "Motivo" otherwise, and lblAtencao is shown only for DI. The field is always loaded with
    ''' dsMotivo, even when it is disabled.
    ''' </summary>
    Private Function funHabilitaCamposMotivo(parLicitantes As clsProcessoAudesp_Licitantes)
        Try
            lblMotivo.Enabled = parLicitantes.Status = "N" Or parLicitantes.Status = "DI" Or parLicitantes.Status = "DP" Or parLicitantes.Status = "HN"
            mskdsMotivo.Enabled = lblMotivo.Enabled

            lblAtencao.Visible = False

            If parLicitantes.Status = "N" Then
                lblMotivo.Caption = "Motivo da inabilitação do fornecedor " & parLicitantes.nmFornecedor
            ElseIf parLicitantes.Status = "DP" Then
                lblMotivo.Caption = "Motivo da desclassificação do fornecedor " & parLicitantes.nmFornecedor
            ElseIf parLicitantes.Status = "DI" Then
                lblMotivo.Caption = "Motivo da desclassificação do Item do fornecedor " & parLicitantes.nmFornecedor
                lblAtencao.Visible = True
            ElseIf parLicitantes.Status = "HN" Then
                lblMotivo.Caption = "Motivo da não habilitação do fornecedor " & parLicitantes.nmFornecedor
            Else
                lblMotivo.Caption = "Motivo"
            End If

            mskdsMotivo.Text = parLicitantes.dsMotivo

            ' Forces an immediate repaint of both controls so the new caption and enabled state
            ' show at once.
            lblMotivo.Refresh()
            mskdsMotivo.Refresh()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Moves the cursor to the newly selected bidder first, because funHabilitaCamposMotivo is
    ''' passed the collection and reads its current record.
    ''' </summary>
    Private Sub trgLicitantes_RowChange() Handles trgLicitantes.RowChange
        glfProcessoAudesp.ProcessoAudesp_Licitantes.Index = trgLicitantes.RowIndex
        funHabilitaCamposMotivo(glfProcessoAudesp.ProcessoAudesp_Licitantes)
    End Sub

    ''' <summary>
    ''' Only the condition column is checked. The code must be non-zero and must agree with the
    ''' value funSugereCondicaoParticipacao derives. When the suggestion is 1, codes 2 and 3 are
    ''' refused; when it is 2, code 1 is refused; any other suggestion lets every non-zero code
    ''' through. For example, suggestion 1 with input "3" shows the warning and cancels.
    ''' </summary>
    Private Sub trgLicitantes_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLicitantes.CellValidate
        Try
            If Row > glfProcessoAudesp.ProcessoAudesp_Licitantes.Count Then
                Exit Sub
            End If
            glfProcessoAudesp.ProcessoAudesp_Licitantes.Index = Row
            Dim cdCondicaoParticipacao As Short
            Select Case Col
                Case 4 'CD_CONDICAO
                    If Val(Value) = 0 Then
                        subExibeMensagemCampoObrigatorio(tab1, 8)
                        Cancel = True
                        Exit Sub
                    End If

                    cdCondicaoParticipacao = funSugereCondicaoParticipacao(glfProcessoAudesp.ProcessoAudesp_Licitantes.CD_FORNECEDOR,
                                                                           glfProcessoAudesp.DT_ANO_PROCESSO,
                                                                           glfProcessoAudesp.CD_TIPO_PROCESSO,
                                                                           glfProcessoAudesp.NR_PROCESSO)
                    If cdCondicaoParticipacao = 1 Then 'fornecedor tem proposta
                        If Val(Value) = 2 Or Val(Value) = 3 Then
                            supSMsgBox("Opção disponível somente para fornecedores que possuem proposta.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    ElseIf cdCondicaoParticipacao = 2 Then 'fornecedor nao tem proposta
                        If Val(Value) = 1 Then
                            supSMsgBox("Opção disponível somente para fornecedores que não possuem proposta.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Reached only when the entered code passed the checks above.
                    glfProcessoAudesp.ProcessoAudesp_Licitantes.CD_CONDICAO = Val(Value)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record behind the removed grid row and resizes the grid to the collection's new
    ''' Count. The EOF check skips Delete when the cursor did not land on a record. The cursor then
    ''' moves to the row above and editability is recomputed for it; for example, deleting row 3 of
    ''' 3 leaves 2 rows with the cursor on row 2. Deleting row 1 leaves the cursor where Delete put
    ''' it.
    ''' </summary>
    Private Sub trgRecursos_RowDelete(Row As Integer) Handles trgRecursos.RowDelete
        Try
            If Row > glfProcessoAudesp.ProcessoAudesp_Recursos.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Recursos.Index = Row
            If Not glfProcessoAudesp.ProcessoAudesp_Recursos.EOF Then
                glfProcessoAudesp.ProcessoAudesp_Recursos.Delete()
            End If

            trgRecursos.Rows = glfProcessoAudesp.ProcessoAudesp_Recursos.count

            If Row > 1 Then
                glfProcessoAudesp.ProcessoAudesp_Recursos.Index = Row - 1
                subHabilitaCamposFonteRecurso()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills resource-grid cells from the record at Row, using the same column numbering as
    ''' trgRecursos_CellValidate.
    ''' </summary>
    Private Sub trgRecursos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgRecursos.Fetch
        Try
            If Row > glfProcessoAudesp.ProcessoAudesp_Recursos.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Recursos.Index = Row
            Select Case Col
                Case 1 'CD_FONTE_RECURSO
                    Value = glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO
                Case 2 'DT_ANO_CONVENIO
                    Value = glfProcessoAudesp.ProcessoAudesp_Recursos.DT_ANO_CONVENIO
                Case 3 'NR_CONVENIO
                    Value = glfProcessoAudesp.ProcessoAudesp_Recursos.NR_CONVENIO
                Case 4 'VL_REPASSE_CONVENIO
                    ' Zero amounts come back as Nothing so the cell shows blank instead of 0. CObj
                    ' makes the If result Object, which keeps Nothing from being converted to the
                    ' numeric type's zero.
                    Value = If(glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE = 0, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE))
                Case 5 'VL_CONTRAPARTIDA
                    Value = If(glfProcessoAudesp.ProcessoAudesp_Recursos.VL_CONTRAPARTIDA = 0, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_Recursos.VL_CONTRAPARTIDA))
                Case 6 'DS_AGENTE_FINANCEIRO
                    Value = glfProcessoAudesp.ProcessoAudesp_Recursos.DS_AGENTE_FINANCEIRO
                Case 7 'DT_ANO_CONTRATO
                    Value = glfProcessoAudesp.ProcessoAudesp_Recursos.DT_ANO_CONTRATO
                Case 8 'NR_CONTRATO
                    Value = glfProcessoAudesp.ProcessoAudesp_Recursos.NR_CONTRATO
                Case 9 'VL_REPASSE_FINANCIAMENTO
                    Value = If(glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE_FINANCEIRO = 0, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE_FINANCEIRO))
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Colours every cell of a row by its source code. Codes 3, 5, 6 and 10, whose columns
    ''' subHabilitaCamposFonteRecurso locks, get the window-frame background. Any other code,
    ''' including zero on a new row, gets the normal background with black text. This moves the
    ''' shared cursor, so code that runs after a repaint must set Index again.
    ''' </summary>
    Private Sub trgRecursos_FetchAttributesExt(Status As SUControls.SUGridCellStatusFlags,
                                               Conteudo As String,
                                               Row As Integer,
                                               Col As Short,
                                               ByRef FgColor As Integer,
                                               ByRef BgColor As Integer,
                                               ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgRecursos.FetchAttributesExt
        glfProcessoAudesp.ProcessoAudesp_Recursos.Index = Row
        Select Case glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO
            Case 3, 5, 6, 10
                BgColor = vbWindowFrame
            Case Else
                BgColor = vbWindowBackground
                FgColor = vbBlack
        End Select
    End Sub

    ''' <summary>
    ''' Appends an empty record and grows the grid to match. Columns 2 to 9 start locked because no
    ''' source code is chosen yet. Choosing one in column 1 unlocks the matching set through
    ''' subHabilitaCamposFonteRecurso.
    ''' </summary>
    Private Sub trgRecursos_RowInsert(Row As Integer) Handles trgRecursos.RowInsert
        Try
            glfProcessoAudesp.ProcessoAudesp_Recursos.Insert()

            trgRecursos.Rows = glfProcessoAudesp.ProcessoAudesp_Recursos.count
            trgRecursos.ColumnEditable(2) = False
            trgRecursos.ColumnEditable(3) = False
            trgRecursos.ColumnEditable(4) = False
            trgRecursos.ColumnEditable(5) = False
            trgRecursos.ColumnEditable(6) = False
            trgRecursos.ColumnEditable(7) = False
            trgRecursos.ColumnEditable(8) = False
            trgRecursos.ColumnEditable(9) = False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' ColumnEditable applies to a whole column rather than to one row, so editability must be
    ''' recomputed from the selected row's source each time the row changes.
    ''' </summary>
    Private Sub trgRecursos_RowChange() Handles trgRecursos.RowChange
        Try
            If trgRecursos.RowIndex > glfProcessoAudesp.ProcessoAudesp_Recursos.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Recursos.Index = trgRecursos.RowIndex
            subHabilitaCamposFonteRecurso()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Validates resource-grid edits. Required fields follow the source code: codes 1, 2, 4 and 7
    ''' need convênio year, number and amount (columns 2 to 4), and codes 8 and 9 need agent,
    ''' contract year, contract number and amount (columns 6 to 9). An empty value in a column the
    ''' current code does not require is accepted but not stored.
    ''' </summary>
    Private Sub trgRecursos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRecursos.CellValidate
        Try
            If Row > glfProcessoAudesp.ProcessoAudesp_Recursos.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Recursos.Index = Row
            Select Case Col
                Case 1 'CD_FONTE_RECURSO
                    ' A zero or non-numeric code is ignored, so the previous code and its fields
                    ' stay in place.
                    If Val(Value) = 0 Then Exit Sub
                    ' A real change wipes every dependent field so values entered for the old
                    ' source cannot remain. For example, switching from 1 to 8 clears the convênio
                    ' year, number and amounts. Re-entering the same code keeps them.
                    If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO <> CDbl(Value) Then
                        glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = CShort(Value)

                        glfProcessoAudesp.ProcessoAudesp_Recursos.DS_AGENTE_FINANCEIRO = Nothing
                        glfProcessoAudesp.ProcessoAudesp_Recursos.DT_ANO_CONTRATO = 0
                        glfProcessoAudesp.ProcessoAudesp_Recursos.DT_ANO_CONVENIO = 0
                        glfProcessoAudesp.ProcessoAudesp_Recursos.NR_CONTRATO = 0
                        glfProcessoAudesp.ProcessoAudesp_Recursos.NR_CONVENIO = Nothing
                        glfProcessoAudesp.ProcessoAudesp_Recursos.VL_CONTRAPARTIDA = 0
                        glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE = 0
                        glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE_FINANCEIRO = 0

                        ' Repaints the row with the cleared values and the colours of the new
                        ' source.
                        trgRecursos.RefreshRow = Row
                        trgRecursos.Refresh(0)
                    End If
                    ' Runs even when the code is unchanged, so the lock state always matches the
                    ' current record.
                    subHabilitaCamposFonteRecurso()
                Case 2 'DT_ANO_CONVENIO
                    ' A missing year cancels the edit only for sources 1, 2, 4 and 7. For other
                    ' sources the blank is accepted and the stored year stays unchanged.
                    If Val(Value) = 0 Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 1 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 2 Or
                           glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 4 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 7 Then

                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    ' On failure funValidaAno also switches the tabs to tab1 page 3.
                    If Not funValidaAno(tab1, Val(Value), 3) Then
                        Cancel = True
                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Recursos.DT_ANO_CONVENIO = Val(Value)
                Case 3 'NR_CONVENIO
                    If Trim(Value) = vbNullString Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 1 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 2 Or
                           glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 4 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 7 Then

                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    ' The pattern allows letters, digits and the hyphen, from one to twelve
                    ' characters. A failed match cancels with a message about the hyphen.
                    If Not fugAvaliaExpressaoRegular(Value, "[a-zA-Z0-9\-]{1,12}") Then
                        supSMsgBox("Caracter inválido." & vbNewLine & "Para informar o número do convênio só pode ser utilizado o caracter hífen.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Recursos.NR_CONVENIO = Value
                Case 4 'VL_REPASSE_CONVENIO
                    If Value = vbNullString Or Value = "0" Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 1 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 2 Or
                           glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 4 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 7 Then

                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    ' Value is text, and its conversion to the numeric property happens implicitly
                    ' here. A conversion error is caught and reported below.
                    glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE = Value
                Case 5 'VL_CONTRAPARTIDA
                    glfProcessoAudesp.ProcessoAudesp_Recursos.VL_CONTRAPARTIDA = Value
                Case 6 'DS_AGENTE_FINANCEIRO
                    If Value = vbNullString Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 8 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 9 Then
                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Recursos.DS_AGENTE_FINANCEIRO = Value
                Case 7 'DT_ANO_CONTRATO
                    ' As with the convênio fields, a missing contract year is refused only for
                    ' sources 8 and 9.
                    If Val(Value) = 0 Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 8 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 9 Then
                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    If Not funValidaAno(tab1, Val(Value), 3) Then
                        Cancel = True
                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Recursos.DT_ANO_CONTRATO = Val(Value)
                Case 8 'NR_CONTRATO
                    If Val(Value) = 0 Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 8 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 9 Then
                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    ' Source 8 caps the contract number at 32767, the largest Short value. For
                    ' example, 40000 shows the warning and sets Cancel.
                    If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 8 Then
                        If Val(Value) > 32767 Then
                            subExibeMensagemAdvertencia("Para correta prestação de contas, o valor do campo não pode ser maior que 32767.", tab1, 3)
                            Cancel = True
                        End If
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Recursos.NR_CONTRATO = Val(Value)

                Case 9 'VL_REPASSE_FINANCIAMENTO
                    If Value = vbNullString Or Value = "0" Then
                        If glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 8 Or glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO = 9 Then
                            subExibeMensagemCampoObrigatorio(tab1, 3)
                            Cancel = True
                        End If

                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Recursos.VL_REPASSE_FINANCEIRO = Value
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which resource columns can be edited for the current record's source code. Codes 1, 2,
    ''' 4 and 7 open columns 2 to 5; codes 8 and 9 open columns 6 to 9; codes 3, 5, 6 and 10 lock
    ''' columns 2 to 9. Any other code, such as zero, matches no case and leaves the previous
    ''' settings untouched. Column 1 is never changed here.
    ''' </summary>
    Private Sub subHabilitaCamposFonteRecurso()
        Select Case glfProcessoAudesp.ProcessoAudesp_Recursos.CD_FONTE_RECURSO
            Case 1, 2, 4, 7
                trgRecursos.ColumnEditable(2) = True
                trgRecursos.ColumnEditable(3) = True
                trgRecursos.ColumnEditable(4) = True
                trgRecursos.ColumnEditable(5) = True
                trgRecursos.ColumnEditable(6) = False
                trgRecursos.ColumnEditable(7) = False
                trgRecursos.ColumnEditable(8) = False
                trgRecursos.ColumnEditable(9) = False
            Case 3, 5, 6, 10 'TODAS DESABILITADAS
                trgRecursos.ColumnEditable(2) = False
                trgRecursos.ColumnEditable(3) = False
                trgRecursos.ColumnEditable(4) = False
                trgRecursos.ColumnEditable(5) = False
                trgRecursos.ColumnEditable(6) = False
                trgRecursos.ColumnEditable(7) = False
                trgRecursos.ColumnEditable(8) = False
                trgRecursos.ColumnEditable(9) = False
            Case 8, 9
                trgRecursos.ColumnEditable(2) = False
                trgRecursos.ColumnEditable(3) = False
                trgRecursos.ColumnEditable(4) = False
                trgRecursos.ColumnEditable(5) = False
                trgRecursos.ColumnEditable(6) = True
                trgRecursos.ColumnEditable(7) = True
                trgRecursos.ColumnEditable(8) = True
                trgRecursos.ColumnEditable(9) = True
        End Select
    End Sub

    ''' <summary>
    ''' Checks that a visible, enabled combo on the given tab page has a selection. When the page is
    ''' hidden the check is skipped and True is returned. Otherwise the main tab and inner page are
    ''' switched to show the field, and an empty combo gets the required-field message and focus.
    ''' _validando is set only while this runs and is reset in Finally, including on the early
    ''' Return False.
    ''' </summary>
    Private Function funValidaCampoSimNao(parTab As SUControls.SUTab, parCampo As VBLibrary.VB6ComboBox, parAba As Short) As Boolean
        Try
            If parTab.TabVisible(parAba) Then
                _validando = True
                Try
                    ' tab1 maps to main page 0 and any other tab to page 1; here the tabs are
                    ' matched by Name.
                    tabPrincipal.Tab = If(parTab.Name = tab1.Name, 0, 1)
                    parTab.Tab = parAba

                    If parCampo.Visible And parCampo.Enabled And parCampo.ListIndex = -1 Then
                        subExibeMensagemCampoObrigatorio(parTab, parAba)
                        supVoltaCampo(parCampo)
                        Return False
                    End If
                Finally
                    _validando = False
                End Try
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hands the date check to fugValidaData and, only when it fails, brings the main tab and page
    ''' holding the field into view. Here the tabs are matched by window handle.
    ''' </summary>
    Private Function funValidaData(parTab As SUControls.SUTab, parCampo As SUControls.SUMask, parAba As Short) As Boolean
        Dim result As Boolean

        result = fugValidaData(parCampo)
        If Not result Then
            tabPrincipal.Tab = If(parTab.hWnd = tab1.hWnd, 0S, 1S)
            parTab.Tab = parAba
        End If

        Return result
    End Function

    ''' <summary>
    ''' Accepts a year when fugValidaAno accepts it and it is at most 2050. For example, 2051 passes
    ''' the first check but then shows the 2050 message. Any failure switches the tabs to the
    ''' field's page.
    ''' </summary>
    Private Function funValidaAno(parTab As SUControls.SUTab, parAno As Integer, parAba As Short) As Boolean
        Dim retorno As Boolean

        retorno = fugValidaAno(parAno, True)

        If retorno Then
            retorno = (parAno <= 2050)
            If Not retorno Then supSMsgBox("Para correta prestação de contas, o valor desta campo não pode ser maior que 2050.", vbExclamation)
        End If

        If Not retorno Then
            tabPrincipal.Tab = If(parTab.hWnd = tab1.hWnd, 0S, 1S)
            parTab.Tab = parAba
        End If

        Return retorno
    End Function

#End Region
End Class
