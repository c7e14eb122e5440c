' Handles the grid events and helper queries of a form that records measurements for a procurement
' adjustment. The liquidations grid shows glfDadosFinanceiros, and column 1 toggles a selection.
' Two parallel grids of responsible people (measurement and receipt) read and edit
' glfRepresentanteMedicao and glfRepresentanteRecebimento. Every grid handler first moves the
' container's current record to the event row, because FieldByName reads and writes only the
' current record. Edits are followed by resetting the grid's Rows to the container Count and
' refreshing. Helpers run SQL built by concatenation through supConsultaSQL and return flags or
' values that gate selection, validate codes and number measurements.
Imports System.Globalization.DateTimeFormatInfo
Imports System.Globalization.CultureInfo
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports Newtonsoft.Json

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

#Region " Métodos Form "

#End Region

#Region " Métodos Controles "

    ''' <summary>
    ''' Column 1 acts as a selection toggle. An unselected row becomes selected only if
    ''' funPermiteSelecionarLiquidacao allows it. A selected row is cleared only on the Cadastro
    ''' screen type or when glfSequenciaLiquidacao is 0; otherwise it stays selected. Because Or is
    ''' not short-circuiting, both conditions are always evaluated.
    ''' </summary>
    Private Sub trgEmpenhos_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgEmpenhos.ClickOnPoint

        Try

            ' The position must be set before any FieldByName call, or the flag read and the later
            ' writes would hit whichever record was current before.
            glfDadosFinanceiros.Index = Row


            Select Case Col
                Case 1
                    If glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 0 Then

                        If Not funPermiteSelecionarLiquidacao() Then
                            ' Leaving here skips the column refresh, which is harmless because
                            ' nothing was changed.
                            Exit Sub
                        End If
                        subSelecionaLiquidacao()

                    ElseIf glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Or glfSequenciaLiquidacao = 0 Then
                        glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 0
                    End If
            End Select

            ' Redraws only column 1, so the checkbox reflects the flag just written.
            trgEmpenhos.RefreshColumn = 1


        Catch ex As Exception
            ' Inside a Catch, VB fills Err from the caught exception, so the translated message
            ' describes the failure that occurred.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The grid calls this once per visible cell and takes the text from Value; columns 1 to 9 map
    ''' to fixed container fields.
    ''' </summary>
    Private Sub trgEmpenhos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEmpenhos.Fetch

        Try

            'Verifica se existem dados para mostrar
            If glfDadosFinanceiros.Count <= 0 Then Exit Sub

            ' Positioning is skipped on an empty container by the guard above, so an empty grid
            ' leaves Value untouched instead of indexing a missing record.
            glfDadosFinanceiros.Index = Row

            Select Case Col
                Case 1
                    Value = glfDadosFinanceiros.FieldByName("InSelecao").AsInteger
                Case 2
                    ' The unit code is passed through Format6 with a four-digit mask so codes line
                    ' up in the column.
                    Value = Format6(glfDadosFinanceiros.FieldByName("CDUG").AsString, "0000", 0, 0)
                Case 3
                    Value = glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger
                Case 4
                    Value = glfDadosFinanceiros.FieldByName("nrEmpenho").AsInteger
                Case 5
                    Value = glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString
                Case 6
                    Value = glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger
                Case 7
                    Value = glfDadosFinanceiros.FieldByName("dtMovimento").AsDate
                Case 8
                    Value = Format6(glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency, "0.00", 0, 0)
                ' Example: vlLiquidado 1000.00 with VL_ESTORNO 250.00 displays 750.00, the amount
                ' still effectively liquidated.
                Case 9
                    'Valor Liquidação(-) Valor Estorno da Liquidação
                    Value = Format6(glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency - glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency, "0.00", 0, 0)

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Only column 9 gets a tooltip, breaking its net figure into the two values it was computed
    ''' from so the user can see both.
    ''' </summary>
    Private Sub trgEmpenhos_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgEmpenhos.FetchToolTip

        Try

            'Verifica se existem dados para mostrar
            If glfDadosFinanceiros.Count <= 0 Then Exit Sub

            glfDadosFinanceiros.Index = Row

            Select Case Col
                Case 9
                    'Valor Liquidação(-) Valor Estorno da Liquidação
                    Value = "Liquidado: " & Format6(glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency, "0.00", 0, 0) & vbNewLine _
                            & "Estornado: " & Format6(glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency, "0.00", 0, 0)

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The button event carries no row, so the grid's RowIndex picks the record. The search result
    ''' is written to the code field as returned. The name is looked up only for a positive code, so
    ''' a zero or negative result leaves the previous name in place.
    ''' </summary>
    Private Sub trgResponsavelMedicao_ButtonClickExt(ByVal Col As Short) Handles trgResponsavelMedicao.ButtonClickExt

        glfRepresentanteMedicao.Index = trgResponsavelMedicao.RowIndex

        If Col = 1 Then

            glfRepresentanteMedicao.FieldByName("CD_RESPONSAVEL").AsInteger = funPesquisaResponsavel()
            ' Writes the chosen code back into the cell being edited, so the grid's edit text
            ' matches the container.
            trgResponsavelMedicao.Text = CStr(glfRepresentanteMedicao.FieldByName("CD_RESPONSAVEL").AsInteger)

            If glfRepresentanteMedicao.FieldByName("CD_RESPONSAVEL").AsInteger > 0 Then
                glfRepresentanteMedicao.FieldByName("NM_RESPONSAVEL").AsString = funRetornaNomeIntegrante(glfRepresentanteMedicao.FieldByName("CD_RESPONSAVEL").AsInteger)
            End If
        End If

        trgResponsavelMedicao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Clicking column 3 flips the IDRESPONSAVELTI flag: 0 becomes 1, and any other value becomes
    ''' 0. funExisteResponsavelTI later searches for the value 1.
    ''' </summary>
    Private Sub trgResponsavelMedicao_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short) Handles trgResponsavelMedicao.ClickExt

        glfRepresentanteMedicao.Index = Row

        If Col = 3 Then
            If glfRepresentanteMedicao.FieldByName("IDRESPONSAVELTI").AsInteger = 0 Then
                glfRepresentanteMedicao.FieldByName("IDRESPONSAVELTI").AsInteger = 1
            Else
                glfRepresentanteMedicao.FieldByName("IDRESPONSAVELTI").AsInteger = 0
            End If
        End If

        ' Rows is reset after each change, so the grid never fetches beyond the container's last
        ' record.
        trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count
        trgResponsavelMedicao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Deletes the record under the clicked row, then shrinks the grid to the new count.
    ''' </summary>
    Private Sub trgResponsavelMedicao_RowDelete(ByVal Row As Integer) Handles trgResponsavelMedicao.RowDelete

        Try

            glfRepresentanteMedicao.Index = Row
            glfRepresentanteMedicao.Delete()

            trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count
            trgResponsavelMedicao.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the three measurement-responsible columns: the code, the looked-up name, and the
    ''' 0/1 flag as text.
    ''' </summary>
    Private Sub trgResponsavelMedicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgResponsavelMedicao.Fetch

        Try

            glfRepresentanteMedicao.Index = Row

            Select Case Col
                Case 1
                    Value = CStr(glfRepresentanteMedicao.FieldByName("CD_RESPONSAVEL").AsInteger)
                Case 2
                    Value = CStr(glfRepresentanteMedicao.FieldByName("NM_RESPONSAVEL").AsString)
                Case 3
                    Value = CStr(glfRepresentanteMedicao.FieldByName("IDRESPONSAVELTI").AsInteger)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used. The new record is the one written to, and it is tagged 2,
    ''' while receipt rows are tagged 1 so the two kinds stay distinguishable. CellValidate sets the
    ''' same tag again when a code is entered.
    ''' </summary>
    Private Sub trgResponsavelMedicao_RowInsert(ByVal Row As Integer) Handles trgResponsavelMedicao.RowInsert

        Try

            glfRepresentanteMedicao.Insert()

            glfRepresentanteMedicao.FieldByName("idResponsavel").AsInteger = 2 'Execução
            trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count
            trgResponsavelMedicao.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Val reads leading digits of the typed text, so "12a" gives 12 and an empty cell gives 0,
    ''' which is then checked against INTEGRANTE like any other code. When validation fails, Cancel
    ''' rejects the edit and the early exit skips the refresh.
    ''' </summary>
    Private Sub trgResponsavelMedicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgResponsavelMedicao.CellValidate

        Try

            glfRepresentanteMedicao.Index = Row

            Select Case Col

                Case 1

                    If Not funValidaCodigoResponsavel(glfRepresentanteMedicao, CInt(Val(Value)), Row) Then
                        Cancel = True
                        Exit Sub
                    Else
                        ' Code, name and type are stored only after validation succeeds, so a
                        ' rejected code never reaches the container.
                        glfRepresentanteMedicao.FieldByName("CD_RESPONSAVEL").AsInteger = CInt(Val(Value))
                        glfRepresentanteMedicao.FieldByName("NM_RESPONSAVEL").AsString = funRetornaNomeIntegrante(CInt(Val(Value)))
                        glfRepresentanteMedicao.FieldByName("IDRESPONSAVEL").AsInteger = 2 'Execução

                    End If

            End Select

            trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count
            trgResponsavelMedicao.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Receipt counterpart of the measurement button handler, following the same rule that a name
    ''' is filled only for a positive code.
    ''' </summary>
    Private Sub trgResponsavelRecebimento_ButtonClickExt(ByVal Col As Short) Handles trgResponsavelRecebimento.ButtonClickExt

        glfRepresentanteRecebimento.Index = trgResponsavelRecebimento.RowIndex

        If Col = 1 Then

            glfRepresentanteRecebimento.FieldByName("CD_RESPONSAVEL").AsInteger = funPesquisaResponsavel()
            trgResponsavelRecebimento.Text = CStr(glfRepresentanteRecebimento.FieldByName("CD_RESPONSAVEL").AsInteger)

            If glfRepresentanteRecebimento.FieldByName("CD_RESPONSAVEL").AsInteger > 0 Then
                glfRepresentanteRecebimento.FieldByName("NM_RESPONSAVEL").AsString = funRetornaNomeIntegrante(glfRepresentanteRecebimento.FieldByName("CD_RESPONSAVEL").AsInteger)
            End If
        End If

        trgResponsavelRecebimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Toggles the receipt row's IDRESPONSAVELTI flag in the same way as the measurement grid.
    ''' </summary>
    Private Sub trgResponsavelRecebimento_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short) Handles trgResponsavelRecebimento.ClickExt

        glfRepresentanteRecebimento.Index = Row

        If Col = 3 Then
            If glfRepresentanteRecebimento.FieldByName("IDRESPONSAVELTI").AsInteger = 0 Then
                glfRepresentanteRecebimento.FieldByName("IDRESPONSAVELTI").AsInteger = 1
            Else
                glfRepresentanteRecebimento.FieldByName("IDRESPONSAVELTI").AsInteger = 0
            End If
        End If

        trgResponsavelRecebimento.Rows = glfRepresentanteRecebimento.Count
        trgResponsavelRecebimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Removes the clicked receipt record and resizes the grid to match.
    ''' </summary>
    Private Sub trgResponsavelRecebimento_RowDelete(ByVal Row As Integer) Handles trgResponsavelRecebimento.RowDelete

        Try

            glfRepresentanteRecebimento.Index = Row
            glfRepresentanteRecebimento.Delete()

            trgResponsavelRecebimento.Rows = glfRepresentanteRecebimento.Count
            trgResponsavelRecebimento.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the receipt grid's code, name and flag columns.
    ''' </summary>
    Private Sub trgResponsavelRecebimento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgResponsavelRecebimento.Fetch

        Try

            glfRepresentanteRecebimento.Index = Row

            Select Case Col
                Case 1
                    Value = CStr(glfRepresentanteRecebimento.FieldByName("CD_RESPONSAVEL").AsInteger)
                Case 2
                    Value = CStr(glfRepresentanteRecebimento.FieldByName("NM_RESPONSAVEL").AsString)
                Case 3
                    Value = CStr(glfRepresentanteRecebimento.FieldByName("IDRESPONSAVELTI").AsInteger)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' New receipt records carry type 1, the counterpart of the 2 used for measurement rows.
    ''' </summary>
    Private Sub trgResponsavelRecebimento_RowInsert(ByVal Row As Integer) Handles trgResponsavelRecebimento.RowInsert

        Try

            glfRepresentanteRecebimento.Insert()
            glfRepresentanteRecebimento.FieldByName("idResponsavel").AsInteger = 1 'Recebimento
            trgResponsavelRecebimento.Rows = glfRepresentanteRecebimento.Count
            trgResponsavelRecebimento.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Same validation as the measurement grid, applied against the receipt container so duplicates
    ''' are checked only among receipt rows.
    ''' </summary>
    Private Sub trgResponsavelRecebimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgResponsavelRecebimento.CellValidate

        Try

            glfRepresentanteRecebimento.Index = Row

            Select Case Col

                Case 1

                    If Not funValidaCodigoResponsavel(glfRepresentanteRecebimento, CInt(Val(Value)), Row) Then
                        Cancel = True
                        Exit Sub

                    Else
                        glfRepresentanteRecebimento.FieldByName("CD_RESPONSAVEL").AsInteger = CInt(Val(Value))
                        glfRepresentanteRecebimento.FieldByName("NM_RESPONSAVEL").AsString = funRetornaNomeIntegrante(CInt(Val(Value)))
                        glfRepresentanteRecebimento.FieldByName("IDRESPONSAVEL").AsInteger = 1 'Recebimento

                    End If

            End Select

            trgResponsavelRecebimento.Rows = glfRepresentanteRecebimento.Count
            trgResponsavelRecebimento.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region " Métodos Procedimentos/Funções "

    ''' <summary>
    ''' Returns the name for a code. When no row matches, or after an error (with a message shown),
    ''' the result is Nothing, which callers store as the name.
    ''' </summary>
    Private Function funRetornaNomeIntegrante(parCodigo As Integer) As String

        On Error GoTo err_Renamed

        Dim glfObjRec As DAORecordset

        funRetornaNomeIntegrante = Nothing

        glbSQL = Nothing
        ' parCodigo is already an Integer, so Val only converts it through text, and the SQL gets
        ' a plain number such as 15.
        glbSQL = "SELECT TOP 1 NMINTEGRANTE FROM INTEGRANTE WHERE CDINTEGRANTE = " & Val(parCodigo)

        If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, glfObjRec) Then
            GoTo err_Renamed
        End If

        If glfObjRec.EOF Then
            Exit Function
        End If

        funRetornaNomeIntegrante = CStr(glfObjRec("nmIntegrante").Value)

        Exit Function

err_Renamed:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns True only if the code exists in INTEGRANTE and no other record of the given
    ''' container already holds it. Comparing Index with parIndex keeps the record being edited from
    ''' counting as its own duplicate. Example: with rows holding 5 and 8, typing 5 on the second
    ''' row matches the first row and returns False, while retyping 8 there matches only itself and
    ''' returns True.
    ''' </summary>
    Private Function funValidaCodigoResponsavel(ByVal parDados As clsContainer, ByVal parCodigo As Integer, ByVal parIndex As Short) As Boolean

        On Error GoTo err_Renamed

        Dim glfObjRec As DAORecordset
        funValidaCodigoResponsavel = True

        glbSQL = Nothing
        glbSQL = "SELECT 1 FROM INTEGRANTE WHERE CDINTEGRANTE = " & Val(parCodigo)

        If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, glfObjRec) Then
            GoTo err_Renamed
        End If

        If glfObjRec.EOF Then
            funValidaCodigoResponsavel = False
            supSMsgBox("Responsável não cadastrado.", vbExclamation)
            Exit Function
        End If

        ' The scan moves the cursor, so the position is saved. The caller writes fields only when
        ' True is returned, which is the path that reaches LoadIndex and restores the edited
        ' record.
        parDados.SaveIndex()

        parDados.MoveFirst()

        While Not parDados.EOF
            If parDados.FieldByName("CD_RESPONSAVEL").AsInteger = parCodigo And parDados.Index <> parIndex Then
                funValidaCodigoResponsavel = False
                supSMsgBox("Responsável já informado.", vbExclamation)
                Exit Function
            End If

            parDados.MoveNext()
        End While

        parDados.LoadIndex()

        Exit Function

err_Renamed:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Tells whether any record in the container has the flag set to 1 by the column 3 click
    ''' handlers.
    ''' </summary>
    Private Function funExisteResponsavelTI(ByVal parDados As clsContainer) As Boolean

        funExisteResponsavelTI = parDados.LocateWhere("IDRESPONSAVELTI = 1", True)

    End Function


    ''' <summary>
    ''' Computes MAX + 1 over the existing measurement numbers within the same scope. Adjustment
    ''' type 3 is scoped by commitment year and number from the adjustment fields; any other type is
    ''' scoped by glfFK_CONTRATO. Example: numbers 1, 2 and 4 give 5. When no measurement exists,
    ''' MAX yields NULL and the preset result of 1 is kept, which is also returned after an
    ''' exception.
    ''' </summary>
    Private Function funRetornaProximoNumeroMedicao() As Integer

        Dim glfObjRec As DAORecordset
        Dim glfTexto As String = ""

        Try

            funRetornaProximoNumeroMedicao = 1

            glfTexto = Nothing
            glfTexto += "SELECT MAX(NR_MEDICAO) + 1 AS NR_MEDICAO"
            glfTexto += "  FROM EXECUCAOAUDESP"
            glfTexto += " WHERE FK_PROCESSOLICITATORIO = " & glfProcesso.PKID
            If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 3 Then
                glfTexto += "  AND DT_ANO_EMPENHO = " & Val(mskDT_ANO_AJUSTE.Text)
                glfTexto += "  AND NR_EMPENHO = " & Val(mskNR_AJUSTE.Text)
            Else
                glfTexto += "  AND FK_CONTRATO = " & glfFK_CONTRATO
            End If

            If supConsultaSQL(glfTexto, 0, glbDataBaseODBC, glfObjRec) Then

                If Not glfObjRec.EOF Then
                    If IsNull(glfObjRec("NR_MEDICAO").Value) = False Then
                        funRetornaProximoNumeroMedicao = CInt(glfObjRec("NR_MEDICAO").Value)
                    End If
                End If

                glfObjRec.Close()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when no other execution record in the same scope uses the typed number. An
    ''' empty field is first filled with the next number. Excluding the current PKID lets an
    ''' existing record be saved again with its own number.
    ''' </summary>
    Private Function funValidaNumeroMedicao() As Boolean

        Dim glfObjRec As DAORecordset
        Dim glfTexto As String = ""

        Try

            funValidaNumeroMedicao = False

            If mskNR_MEDICAO.Text = "" Then
                mskNR_MEDICAO.Text = funRetornaProximoNumeroMedicao()
            End If

            glfTexto = Nothing
            glfTexto += "SELECT PKID"
            glfTexto += "  FROM EXECUCAOAUDESP"
            glfTexto += " WHERE FK_PROCESSOLICITATORIO = " & glfProcesso.PKID

            If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 3 Then
                glfTexto += "  AND DT_ANO_EMPENHO = " & Val(mskDT_ANO_AJUSTE.Text)
                glfTexto += "  AND NR_EMPENHO = " & Val(mskNR_AJUSTE.Text)
            Else
                glfTexto += "  AND FK_CONTRATO = " & glfFK_CONTRATO
            End If

            glfTexto += "  AND PKID <> " & glfExecucao_Audesp.PKID
            glfTexto += "  AND NR_MEDICAO = " & Val(mskNR_MEDICAO.Text)

            If supConsultaSQL(glfTexto, 0, glbDataBaseODBC, glfObjRec) Then

                ' On a clash, the field is replaced with the next free number and False is
                ' returned. Example: others use 1 and 2, the user typed 2, so the field becomes 3.
                If Not glfObjRec.EOF Then
                    mskNR_MEDICAO.Text = funRetornaProximoNumeroMedicao()
                    glfObjRec.Close()
                    Exit Function
                End If

                glfObjRec.Close()
                funValidaNumeroMedicao = True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Three checks run in order, and any one of them stops the selection with False. The last
    ''' check finds another selected row with a different nrSequencia, so rows sharing the sequence
    ''' of the clicked row may be selected together. Example: with sequence 3 selected, clicking
    ''' sequence 5 is refused, while another sequence 3 row is allowed. subSelecionaLiquidacao then
    ''' writes to the current record.
    ''' </summary>
    Private Function funPermiteSelecionarLiquidacao() As Boolean

        Try

            funPermiteSelecionarLiquidacao = False

            'Caso já tenha sido selecionada na execução financeira, 
            'não será permitido selecionar mais de uma liquidação
            If funLiquidacaoEstaSendoUtilizada(glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger, glfDadosFinanceiros.FieldByName("PKID").AsInteger, True, 0, glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger, glfDadosFinanceiros.FieldByName("nrEmpenho").AsInteger) Then Exit Function

            'Não permite selecionar liquidações estornadas
            If funLiquidacaoEstaEstornada(True) Then Exit Function

            'Adicionamos a validação para que não seja exibida qualquer Liquidação além da já selecionada na grade de Execução Financeira
            'além de não permitir que seja executado mais de um item granular de uma liquidação.
            If glfDadosFinanceiros.LocateWhere("inSelecao = 1 AND nrSequencia <> " & glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger, True) Then
                supSMsgBox("Não será possível relacionar mais de uma liquidação para a execução.", vbExclamation)
                Exit Function
            End If


            funPermiteSelecionarLiquidacao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' True when at least one product of the adjustment has inIncideIPI equal to -1. Type 1 reaches
    ''' products through contract items, contractual instruments of type 1 and licitation items. Any
    ''' other type, including 3, goes through the commitment view. A failed query leaves the default
    ''' of False.
    ''' </summary>
    Private Function funAjustePossuiProdutoIncideIPI() As Boolean

        Dim glfObjRec As DAORecordset
        Dim glfTexto As String = ""

        Try

            glfTexto = Nothing
            glfTexto += "SELECT TOP 1 P.inIncideIPI"

            If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1 Then
                'SE TIPOAJUSTE = CONTRATO

                glfTexto += "  FROM CONTRATO_ITEM CI"
                glfTexto += " INNER JOIN CONTRATO C"
                glfTexto += "    ON C.PKID = CI.ID_CONTRATO"
                glfTexto += " INNER JOIN INSTRUMENTOCONTRATUAL IC"
                glfTexto += "    ON IC.dtAnoInstrumentoContratual = CI.DT_ANO_INSTRUMENTO_CONTRATUAL"
                glfTexto += "   AND IC.nrInstrumentoContratual = CI.NR_INSTRUMENTO_CONTRATUAL"
                glfTexto += "   AND IC.cdUnidadeGestora = CI.CD_UG"
                glfTexto += "   AND IC.tpInstrumentoContratual = 1" 'Contrato
                glfTexto += " INNER JOIN INSCON_ITEM I"
                glfTexto += "    ON I.ID_PROCESSOLICITATORIO = IC.ID_PROCESSOLICITATORIO"
                glfTexto += "   AND I.NUMERO_LOTE = CI.NR_LOTE"
                glfTexto += "   AND I.NUMERO_ITEM = CI.NR_ITEM"
                glfTexto += " INNER JOIN PRODUTO P"
                glfTexto += "    ON P.cdMaterial = I.CODIGO_MATERIAL"
                glfTexto += " WHERE C.PKID = " & glfFK_CONTRATO

            Else
                'SE TIPOAJUSTE = EMPENHO

                glfTexto += "  FROM DATAVIEW_PEDIDOEMPENHO D"
                glfTexto += " INNER JOIN INSCON_ITEM I"
                glfTexto += "    ON I.ID_PROCESSOLICITATORIO = D.ID_ProcessoLicitatorio"
                glfTexto += "   AND I.NUMERO_LOTE = D.Lote"
                glfTexto += "   AND I.NUMERO_ITEM = D.nrItem"
                glfTexto += " INNER JOIN PRODUTO P"
                glfTexto += "    ON P.cdMaterial = I.CODIGO_MATERIAL"
                glfTexto += " WHERE D.dtAnoEmpenho = " & Val(mskDT_ANO_AJUSTE.Text)
                glfTexto += "   AND D.nrEmpenho = " & Val(mskNR_AJUSTE.Text)

            End If

            ' Each branch ends with its own WHERE, so this shared filter can always be appended
            ' with AND.
            glfTexto += "  AND P.inIncideIPI = -1"
            If Not supConsultaSQL(glfTexto, 0, glbDataBaseODBC, glfObjRec) Then Exit Function
            funAjustePossuiProdutoIncideIPI = Not glfObjRec.EOF
            glfObjRec.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Marks the current liquidation as selected and fills the percentage only while it is still
    ''' zero. Using the earliest fiscal document date of that liquidation, it fills only the date
    ''' fields that are empty, so dates the user typed are kept. Comparing text with Nothing in VB
    ''' is true for an empty string.
    ''' </summary>
    Private Sub subSelecionaLiquidacao()

        Try

            glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 1
            If glfExecucao_Audesp.VL_MEDICAO_PERCENTUAL = 0 Then
                mskVL_MEDICAO_PERCENTUAL.Text = CalculaPercentualMedicao()
            End If

            ' The lookup is keyed by the movement year, the unit, the commitment year and number,
            ' and the liquidation sequence of the current row.
            Dim glfDTMenorDataMovimento As Date = fugRetornaMenorDataDoctoFiscaisLiquidacao(CShort(Year(glfDadosFinanceiros.FieldByName("dtMovimento").AsDate)), glfDadosFinanceiros.FieldByName("cdUG").AsInteger, CShort(glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger), glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString, glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger)


            ' Empty6 means no date was found, and in that case no field is touched.
            If glfDTMenorDataMovimento <> Empty6 Then
                If mskDT_ENTREGA.Text = Nothing Then
                    mskDT_ENTREGA.Text = glfDTMenorDataMovimento
                End If

                If mskDT_RECEBIMENTO.Text = Nothing Then
                    mskDT_RECEBIMENTO.Text = glfDTMenorDataMovimento
                End If

                If mskDT_MEDICAO.Text = Nothing Then
                    mskDT_MEDICAO.Text = glfDTMenorDataMovimento
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

End Class
