' Drives the leave-movement grid trgMovimento: Fetch takes each cell's text from the
' historicoAfastamentos record mapped to the grid row, and FetchAttributes and FetchToolTip colour
' and annotate that same record. The click, key and column-change handlers move the cursor between
' columns and stop editing on blocked records. CellWillChange checks a typed day count or end date
' against progrFeriasFuncionario.DataFimConcessao and can cancel the edit. Clicking the legal-act
' or observation columns fills the shared globals glbCdMatriculaAtoL, glbSqContratoAtoL and
' glbItemSelect, then opens a modal form. The observation path uses containerObservacoes as a
' one-row cache, so text edited for one row is written back to that record when another row is
' opened. Most handlers read historicoAfastamentoSelecionado and expect it to be the record under
' the cursor.
Imports GP
Imports GP.DAO
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAfastamento
    Inherits SUControlador

    ''' <summary>
    ''' Trata a alteração de uma célula do grid no controlador
    ''' </summary>
    ''' <param name="lin"></param>
    ''' <param name="Col"></param>
    ''' <param name="Proxima"></param>
    ''' <param name="Cancel"></param>
    ''' <remarks>Proxima=.Disable_Advance</remarks>
    Public Sub trgMovimento_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            Cancel = False
            ' Columns 4 and 5 hold the day count and the end date. Both sides are formatted as
            ' yyyymmdd so that comparing the strings follows date order. A value earlier than the
            ' end of the vacation concession only sets exibirMensagem2 to True; this block never
            ' clears it.
            If trgMovimento.ColumnIndex = 4 Or trgMovimento.ColumnIndex = 5 Then
                If Not String.IsNullOrWhiteSpace(trgMovimento.Text) Then
                    If Format6(trgMovimento.Text, "yyyymmdd") < Format6(progrFeriasFuncionario.DataFimConcessao, "yyyymmdd") Then
                        exibirMensagem2 = True
                    End If
                End If

                ' When Col is below the current column and the flag is set, the handler returns
                ' with Cancel False. Column 4 then skips the recalculation below.
                If Col < trgMovimento.ColumnIndex Then
                    If trgMovimento.ColumnIndex = 4 OrElse trgMovimento.ColumnIndex = 5 Then
                        If exibirMensagem2 Then Exit Sub
                    End If
                End If
            End If


            ' For a positive day count, the end date is the start date from column 3 plus days
            ' minus one, so the start day counts as day one: 10 days starting on the 1st end on
            ' the 10th.
            If trgMovimento.ColumnIndex = 4 AndAlso Val(trgMovimento.Text) > 0 Then
                Dim dtFimAfast As String = trgMovimento.ColumnText(3)
                dtFimAfast = DateAdd6("d", Val(trgMovimento.Text) - 1, dtFimAfast)
                exibirMensagem2 = If(Not String.IsNullOrWhiteSpace(trgMovimento.Text) AndAlso Format6(dtFimAfast, "yyyymmdd") < Format6(progrFeriasFuncionario.DataFimConcessao, "yyyymmdd"), True, False)
                ' The warning is kept only for records whose observation begins with the
                ' vacation-interruption text. For any other leave the flag ends up False, and the
                ' edit goes through.
                exibirMensagem2 = If(exibirMensagem2 AndAlso Not String.IsNullOrWhiteSpace(historicoAfastamentoSelecionado.DsObservacao) AndAlso historicoAfastamentoSelecionado.DsObservacao.StartsWith("Afastamento para Interrupção de Férias"), True, False)

                If Col < trgMovimento.ColumnIndex Then
                    If exibirMensagem2 Then
                        ' The edit is refused, but the end date is still recalculated and the row
                        ' repainted before the message. The grid therefore shows the derived date
                        ' next to the rejected entry.
                        Cancel = True
                        CalcularDataFimAfastamento(Val(trgMovimento.Text))
                        trgMovimento.Refresh(lin)
                        supSMsgBox("A data de Fim deve ser maior que a data de fim da Programação das Férias.", vbExclamation)
                        Exit Sub
                    End If
                End If
            End If

            ' Any path that reaches this point accepts the change.
            Cancel = False

        Catch
            ' An error ends the handler with Cancel holding whatever it was set to before the
            ' failure.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_Click()
        Try
            ' A row without a leave reason code sends the cursor back to column 1, so the code is
            ' entered before any other field.
            If historicoAfastamentoSelecionado.CdMotivoAfastamento = 0 Then
                trgMovimento.ColumnIndex = 1
                Return
            End If

            ' On a blocked record, clicks on columns 8, 9 or 10 set Editable False on the grid
            ' column indexed by the current row number. The handler then returns before the
            ' redirects below.
            If historicoAfastamentoSelecionado.Bloqueado Then
                Select Case trgMovimento.ColumnIndex
                    Case 8, 9, 10
                        trgMovimento.Column(trgMovimento.RowIndex).Editable = False
                        Return
                    Case Else
                End Select
            End If

            ' Display-only columns send the cursor to their input: the reason description (2) goes
            ' to the code (1), and the Cedido column (6) goes to the start date (3).
            Select Case trgMovimento.ColumnIndex
                Case 2
                    trgMovimento.ColumnIndex = 1
                Case 6
                    trgMovimento.ColumnIndex = 3
                Case 13, 14
                    ' The INSS description and number columns go back to the species code (12)
                    ' when no species is set. The exception is verificarDescricaoObservacao2,
                    ' which a click on column 15 raises.
                    If Not verificarDescricaoObservacao2 AndAlso historicoAfastamentoSelecionado.CdEspecieBeneficioINSS = 0 Then
                        trgMovimento.ColumnIndex = 12
                    End If
                Case Else
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
        Try
            ' A blocked record opens neither the legal-act form nor the observation form.
            If historicoAfastamentoSelecionado.Bloqueado Then Exit Sub

            ' And binds tighter than OrElse, so the legal-act column is 8 when UtilizarAtoCID is
            ' set and 7 otherwise.
            If UtilizarAtoCID And Col = 8 OrElse Not UtilizarAtoCID And Col = 7 Then
                glbCdMatriculaAtoL = SelecaoFuncionario.Matricula
                glbSqContratoAtoL = SelecaoFuncionario.Contrato
                ' The movement type and efetividade type reach the legal-act form through these
                ' globals.
                glbcdTipoMovimentoAto = 5
                glbcdTipoEfetividade = 0

                ' glbItemSelect becomes "MA@ @start@end@reason". The end part is empty when the
                ' end date is invalid, so reason 12 with no end date ends in "@@12".
                glbItemSelect = "MA@ "
                glbItemSelect &= $"@{historicoAfastamentoSelecionado.DtInicioAfastamento.DiaMesEAno}@{If(historicoAfastamentoSelecionado.DtFimAfastamento.IsValid(), historicoAfastamentoSelecionado.DtFimAfastamento.DiaMesEAno(), String.Empty)}@" &
                            $"{historicoAfastamentoSelecionado.CdMotivoAfastamento}"

                ' The globals are set even without a valid start date, but the form opens only
                ' when the start date is valid.
                If historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid Then
                    glbDocumentoLegal.ChamaMovimento = 1
                    glbDocumentoLegal.InModulo = "MA"

                    Dim cadAto = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()

                    supLePermissoesFuncao(sbbButtonBar.Menu)

                    supAbreFormModal(cadAto, "", True)
                    ' DoEvents lets pending messages run after the modal form closes. TAB then
                    ' moves the cursor on, and the row refresh shows the act just recorded.
                    DoEvents6()
                    SendKeys("{TAB}", False)

                    trgMovimento.Refresh(trgMovimento.RowIndex)
                End If
            Else
                ' The observation form needs verificarDescricaoObservacao, which ClickOnPoint
                ' raises only for column 15, and a reason code on the record.
                If (verificarDescricaoObservacao And historicoAfastamentoSelecionado.CdMotivoAfastamento > 0) Then
                    glbCdMatriculaAtoL = SelecaoFuncionario.Matricula
                    glbSqContratoAtoL = SelecaoFuncionario.Contrato

                    glbItemSelect = "MA@ "
                    glbItemSelect &= $"@{historicoAfastamentoSelecionado.DtInicioAfastamento.DiaMesEAno}@{If(historicoAfastamentoSelecionado.DtFimAfastamento.IsValid(), historicoAfastamentoSelecionado.DtFimAfastamento.DiaMesEAno, String.Empty)}@" &
                            $"{historicoAfastamentoSelecionado.CdMotivoAfastamento}"

                    containerObservacoes.FieldByName("tipoObservacao").AsString = "afastamento"

                    ' containerObservacoes caches the last row opened. If its reason, registration
                    ' number, contract and dates (DatasIguais) match this record, the cached text
                    ' is copied into the record.
                    If containerObservacoes.FieldByName("cdAfastamento").AsInteger = historicoAfastamentoSelecionado.CdMotivoAfastamento AndAlso
                        containerObservacoes.FieldByName("cdMatricula").AsInteger = glbCdMatriculaAtoL AndAlso
                        containerObservacoes.FieldByName("sqContrato").AsInteger = glbSqContratoAtoL AndAlso
                        DatasIguais() Then

                        historicoAfastamentoSelecionado.DsObservacoes = containerObservacoes.FieldByName("dsObservacoes").AsString
                    Else
                        If (historicoAfastamentoSelecionado.CdMotivoAfastamento = 0) Then
                            Exit Sub
                        Else
                            ' Otherwise an empty cache (cdAfastamento 0) just takes this record's
                            ' text. A filled cache first writes its text back to the record it
                            ' came from; rowField is stored as the grid row, and the list index is
                            ' one less.
                            If containerObservacoes.FieldByName("cdAfastamento").AsInteger = 0 Then
                                containerObservacoes.FieldByName("dsObservacoes").AsString = historicoAfastamentoSelecionado.DsObservacoes
                            Else
                                historicoAfastamentos(containerObservacoes.FieldByName("rowField").AsInteger - 1).DsObservacoes = containerObservacoes.FieldByName("dsObservacoes").AsString
                                containerObservacoes.FieldByName("dsObservacoes").AsString = historicoAfastamentoSelecionado.DsObservacoes
                            End If
                        End If
                    End If

                    ' The cache is then keyed to this row, so the next open or tooltip can
                    ' recognise it.
                    containerObservacoes.FieldByName("rowField").AsInteger = Row
                    containerObservacoes.FieldByName("cdAfastamento").AsInteger = historicoAfastamentoSelecionado.CdMotivoAfastamento
                    containerObservacoes.FieldByName("dsAfastamento").AsString = historicoAfastamentoSelecionado.DescricaoMotivoAfastamento
                    containerObservacoes.FieldByName("cdMatricula").AsInteger = glbCdMatriculaAtoL
                    containerObservacoes.FieldByName("sqContrato").AsInteger = glbSqContratoAtoL

                    If historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid Then
                        containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = historicoAfastamentoSelecionado.DtInicioAfastamento
                    End If

                    Dim ctrlObserMoviment = supInicializaFormModal(Of frmObservacoesMoviment, clrObservacoesMoviment)()
                    ' The form receives the container itself, so the text the user types is read
                    ' back from it after the form closes.
                    ctrlObserMoviment.ParametrosObservacoes = containerObservacoes

                    If historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid Then
                        glbDocumentoLegal.ChamaMovimento = 1
                        glbDocumentoLegal.InModulo = "MA"

                        supLePermissoesFuncao(sbbButtonBar.Menu)

                        supAbreFormModal(ctrlObserMoviment, "", True)

                        historicoAfastamentoSelecionado.DsObservacoes = containerObservacoes.FieldByName("dsObservacoes").AsString

                        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        DoEvents6()
                        ' After the dialog the cursor is set to column 13 and TAB moves it along.
                        ' Clearing the flag means another click on column 15 is needed to reopen
                        ' the form.
                        trgMovimento.ColumnIndex = 13
                        SendKeys("{TAB}", False)

                        trgMovimento.Refresh(trgMovimento.RowIndex)

                        glbNmModulo = "MOFI"
                        verificarDescricaoObservacao = False
                    End If
                End If

            End If

        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgMovimento_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
        ' Column 11 is locked on every click and unlocked only further down, for O3 or P3 reasons.
        trgMovimento.Column(11).Editable = False
        Try
            ' With no records nothing else runs, so column 11 stays locked.
            If historicoAfastamentos.Count = 0 Then Exit Sub
            trgMovimento.ColumnIndex = 0 'Esta linha impede que outra seleção de celula do grid seja alterada pelo click do mouse

            ' Row 0 is the header row. Sorting runs only with two or more records, and Finally
            ' restores the cursor even when OrdenarRegistros throws.
            If Row = 0 Then
                If historicoAfastamentos.Count > 1 Then
                    Try
                        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                        OrdenarRegistros(Col)
                    Finally
                        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    End Try
                End If
            End If

            ' The flag is cleared on every click, so only a click on column 15 arms the
            ' observation form in ClickExt.
            verificarDescricaoObservacao = False

            If Col = 15 Then
                ' Without a reason code the flag stays False and the cursor is not moved.
                If historicoAfastamentoSelecionado.CdMotivoAfastamento = 0 Then Exit Sub
                trgMovimento.ColumnIndex = 14
                verificarDescricaoObservacao = True
                verificarDescricaoObservacao2 = True
            End If

            If Col = 11 Then
                Dim codigoTipoEfetividadeRetorno As String
                codigoTipoEfetividadeRetorno = motivoAfastamentoIntervaloDao.ObterAfastamentoIntervalosO3P3(historicoAfastamentoSelecionado.CdMotivoAfastamento)
                ' Column 11 becomes editable only when the reason's interval efetividade code is
                ' "O3" or "P3".
                trgMovimento.Column(11).Editable = codigoTipoEfetividadeRetorno = "O3" Or codigoTipoEfetividadeRetorno = "P3"
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgMovimento_ColumnChange()
        Try
            If trgMovimento.ColumnIndex = 8 Then ' avanco proxima coluna eh uf observacao 
                SendKeys("{TAB}", False)
                trgMovimento.Refresh(trgMovimento.RowIndex)
                Exit Sub
            End If

            ' The TAB is sent without waiting, so it is processed after this handler returns.
            If trgMovimento.ColumnIndex = 15 Then ' avanco proxima coluna eh uf observacao 
                SendKeys("{TAB}", False)
                Exit Sub
            End If

            ' Columns 3 and 4 and the other columns fall through to the eSocial check below.
            Select Case trgMovimento.ColumnIndex
                Case 3, 4

                Case 8
                    If empresa.inUtilizaAtoLegal = False Then
                        trgMovimento.ColumnIndex = 10
                    End If
                    Exit Sub

                Case Else
            End Select

            ' The rectification runs only when the record carries a previous eSocial reason id and
            ' a current reason code. It receives the old id and the eSocial id looked up for the
            ' current reason.
            If Not (historicoAfastamentoSelecionado.IdMotAfasteSocialAnt = 0 OrElse historicoAfastamentoSelecionado.CdMotivoAfastamento = 0) Then
                Dim codMotivoAfastamento = historicoAfastamentoSelecionado.CdMotivoAfastamento
                ESocialRetificacao2230(historicoAfastamentoSelecionado.IdMotAfasteSocialAnt, motivoAfastamentoDao.ObterIdMotivoAfastamentoESocial(codMotivoAfastamento))
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub trgMovimento_dblClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short)
        ' When no row is selected, the double-clicked row becomes the current one before the
        ' record is read.
        If trgMovimento.RowIndex = 0 Then
            trgMovimento.RowIndex = Row
        End If

        ' A double-click on the reason description opens the interval form modally, and only for a
        ' record with a valid start date.
        If Col = 2 Then 'Afastamento
            If historicoAfastamentoSelecionado.DtInicioAfastamento.IsValid Then
                glbItemSelect = String.Empty

                If supAmbienteDesktop() Then
                    ' On desktop the string is "top@left", giving the form's screen position:
                    ' button-bar height + form top + cell top + 875, and form left + 3230.
                    ' Elsewhere the position is "0@0".
                    glbItemSelect = mdiPrincipal.sbbButtonBar.Height + Me.Form.Top + CObj(trgMovimento).CellRectTop + 875
                    glbItemSelect = glbItemSelect & ("@" & Me.Form.Left + 3230)
                Else
                    glbItemSelect = "0@0"
                End If

                ' After the position come the registration number, contract, reason code and start
                ' date, all separated by "@".
                glbItemSelect = glbItemSelect & $"@{SelecaoFuncionario.Matricula}"
                glbItemSelect = glbItemSelect & $"@{SelecaoFuncionario.Contrato}"
                glbItemSelect = glbItemSelect & $"@{historicoAfastamentoSelecionado.CdMotivoAfastamento}"
                glbItemSelect = glbItemSelect & $"@{historicoAfastamentoSelecionado.DtInicioAfastamento.DiaMesEAno}"

                MovimentForms.frmMovimentoAfastamentoIntervalo.Show(1, Nothing)
            End If
        End If

    End Sub
    Public Sub trgMovimento_Enter()
        Try
            ' The row in use on entering the grid is saved as idxLinhaAnterior before the focus
            ' handling runs.
            idxLinhaAnterior = trgMovimento.RowIndex
            supTGGotFocus(trgMovimento)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgMovimento.Fetch
        Try
            ' Each cell is read from the record mapped to the grid row, so sorting the list
            ' changes what each grid row shows.
            Dim hist As HistoricoMovimentoAfastamentoViewModel = historicoAfastamentos.GetObjectByGridRowIndex(Row)

            Select Case Col
                Case 1
                    value = CStr(hist.CdMotivoAfastamento)
                Case 2
                    value = If(String.IsNullOrWhiteSpace(hist.DescricaoMotivoAfastamento), String.Empty, hist.DescricaoMotivoAfastamento.Trim())
                Case 3
                    value = If(hist.DtInicioAfastamento.IsValid(), CStr(hist.DtInicioAfastamento), String.Empty)
                Case 4
                    value = CStr(hist.TotalDiasAfastamento)
                Case 5
                    value = If(hist.DtFimAfastamento.IsValid(), CStr(hist.DtFimAfastamento), String.Empty)
                Case 6
                    ' Yes/No columns stay blank on rows without a reason code, so empty rows show
                    ' no flags.
                    value = If(hist.CdMotivoAfastamento > 0, If(hist.Cedido, "Sim", "Não"), String.Empty)
                Case 7
                    value = CStr(hist.CdCID)
                Case 8
                    If hist.CdMotivoAfastamento = 0 Then
                        value = ""
                    Else
                        ' The legal-act column shows a single space when the company uses legal
                        ' acts and stays empty otherwise. The same holds for column 15 below.
                        value = If(empresa.inUtilizaAtoLegal, " ", "")
                    End If
                Case 9
                    value = If(hist.CdMotivoAfastamento > 0, If(hist.Bloqueado, "Sim", "Não"), String.Empty)
                Case 10
                    value = If(hist.CdMotivoAfastamento > 0, If(hist.InParticipaSefip, "Sim", "Não"), String.Empty)
                Case 11
                    value = If(hist.CdMotivoAfastamento > 0, If(hist.InGerouBeneficio, "Sim", "Não"), String.Empty)
                Case 12
                    value = CStr(hist.CdEspecieBeneficioINSS)
                Case 13
                    value = If(String.IsNullOrWhiteSpace(hist.DsEspecieBeneficioINSS), String.Empty, hist.DsEspecieBeneficioINSS.Trim())
                Case 14
                    value = CStr(hist.NrBeneficioINSS)
                Case 15
                    value = If(empresa.inUtilizaAtoLegal, " ", "")
                Case 16
                    ' A zero accident type, and further down a zero occurrence id or process type,
                    ' is shown as blank instead of 0.
                    value = CStr(If(hist.TpAcidTransito > 0, hist.TpAcidTransito, String.Empty))
                Case 17
                    value = hist.NmEmit
                Case 18
                    value = CStr(If(hist.IdeOC = 0, String.Empty, hist.IdeOC))
                Case 19
                    value = hist.NrOC
                Case 20
                    value = hist.UFOC
                Case 21
                    value = hist.ESocialCampoItemCdItem
                Case 23
                    value = CStr(If(hist.TpProcessoJudBeneficio = 0, String.Empty, hist.TpProcessoJudBeneficio))
                Case 24
                    value = CStr(hist.NrProcessoJudBeneficio)
                ' These two column indexes are held in variables and tested after the fixed cases.
                ' Select Case takes the first match, so a fixed case with the same index wins.
                ' Column 22 and any other unmatched column leave value unchanged.
                Case CShort(locIdxColunaCNPJMandatoEletivo)
                    value = hist.CnpjMandElet
                Case CShort(locIdxColunaCargoRemun)
                    value = hist.IndRemunCargo
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            Dim hist As HistoricoMovimentoAfastamentoViewModel = historicoAfastamentos.GetObjectByGridRowIndex(Row)
            trgMovimento.ReferenceRow = Row

            ' Blocked and maternity-leave rows are drawn with a fixed foreground and background
            ' colour. When the current row is painted, editing is switched off for the whole grid.
            If hist.Bloqueado OrElse hist.InAfastamentoMaternidade Then
                FgColor = 0
                BgColor = &H80FFFF
                If Row = trgMovimento.RowIndex Then
                    trgMovimento.Editable = False
                End If
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef value As String) Handles trgMovimento.FetchToolTip
        Try
            Dim hist As HistoricoMovimentoAfastamentoViewModel = historicoAfastamentos.GetObjectByGridRowIndex(Row)

            If Col = 1 Then
                ' The reason-code tooltip marks records created by a vacation interruption,
                ' recognised by the start of their observation text.
                If Not String.IsNullOrWhiteSpace(hist.DsObservacao) AndAlso hist.DsObservacao.StartsWith("Afastamento para Interrupção de Férias") Then
                    value = "Movimento de Férias Interrompidas"
                End If
            End If
            If Col = 15 Then
                glbCdMatriculaAtoL = CInt(Val(SelecaoFuncionario.Matricula))
                glbSqContratoAtoL = SelecaoFuncionario.Contrato

                ' The column 15 tooltip shows the cached observation text when the cache belongs
                ' to this row. Otherwise it shows the record's own text, or an empty string,
                ' whatever state the cache is in.
                If containerObservacoes.FieldByName("cdAfastamento").AsInteger = hist.CdMotivoAfastamento AndAlso
                    containerObservacoes.FieldByName("cdMatricula").AsInteger = CInt(Val(SelecaoFuncionario.Matricula)) AndAlso
                    containerObservacoes.FieldByName("sqContrato").AsInteger = SelecaoFuncionario.Contrato AndAlso
                    DatasIguais() Then

                    value = containerObservacoes.FieldByName("dsObservacoes").AsString
                Else
                    If containerObservacoes.FieldByName("cdAfastamento").AsInteger = 0 Then
                        value = If(Not String.IsNullOrWhiteSpace(hist.DsObservacoes), hist.DsObservacoes, String.Empty)
                    Else
                        value = If(Not String.IsNullOrWhiteSpace(hist.DsObservacoes), hist.DsObservacoes, String.Empty)
                    End If
                End If

            End If

            ' Both index variables are compared as Double against the column number.
            If Col = CDbl(locIdxColunaCargoRemun) Then
                value = "Indicar se o servidor optou pela remuneração do cargo efetivo."
            End If

            If Col = CDbl(locIdxColunaCNPJMandatoEletivo) Then
                value = "CNPJ do órgão no qual o trabalhador exercerá o mandato eletivo."
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMovimento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' On a blocked record, a key press in column 9 sets Editable False on the grid column
            ' indexed by the current row, as a click on columns 8 to 10 does.
            If historicoAfastamentoSelecionado.Bloqueado Then
                Select Case trgMovimento.ColumnIndex
                    Case 9
                        trgMovimento.Column(trgMovimento.RowIndex).Editable = False
                End Select
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "outras funções relacionadas a rotina"

#End Region
End Class
