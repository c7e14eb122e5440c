' Validates each cell edited in the trgMovimento grid of variable payroll entries and mirrors
' accepted values into glfMovimento, a two-dimensional array indexed as (field, row). A grid
' column maps to an array slot: column 1 to the matrícula in slot 1, column 2 to the contract in
' slot 2, column 5 to the verba in slot 7, column 7 to the value in slot 11, column 8 to the
' rectification code in slot 9, and column 13 to the month count in slot 13. Columns depend on
' each other through shared globals and earlier slots. Column 2 reads glfCdMatricula and the
' dashed matrícula that column 1 stores, and columns 7 and 8 read the verba that column 5 stores.
' Rejections show a message and set Cancel to True, while some duplicates only warn and let the
' edit through.
Option Strict Off
Option Explicit On
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods


Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Handles the grid's CellValidate event, with Row as the 1-based index into the second
    ''' dimension of glfMovimento. A path that exits without assigning Cancel leaves it as the grid
    ''' passed it in, so only the explicit True assignments reject the edit.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        '|  Parâmetros...........: Row - Linha da Grade
        '|                         Col - Coluna da Grade
        '|                         Value - Valor da Célula
        '|                         Cancel - Indica Validação Válida (False) ou Inválida (True)

        Dim intX As Short
        Dim strMsg As String = ""

        Try

            ' Starts every validation with no contract selected, because the matrícula branch
            ' below treats zero as "contract not yet chosen".
            glbSqContrato = 0

            ' Returns without touching Cancel when the generic field check on the grid fails, so
            ' none of the column rules below run.
            If Not supValidaCampo(trgMovimento) Then Exit Sub

            ' Slot 15 is set to "Sim" when BuscaValorFicha finds a value for the contract's month,
            ' or when another row with the same matrícula and contract is linked. Rows marked
            ' "Sim" or "Mov" skip every column rule.
            If glfMovimento(15, trgMovimento.RowIndex) = "Sim" Or glfMovimento(15, trgMovimento.RowIndex) = "Mov" Then Exit Sub

            Select Case Col
                Case 1
                    ' An empty matrícula is accepted on any row before the last one, and Cancel is
                    ' explicitly cleared. On the last row it falls through to the refresh without
                    ' rejection.
                    If value = "" Then
                        If Row < UBound6(glfMovimento, 2) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Re-entering the matrícula the row already holds skips the person lookup
                        ' and the contract selection.
                        If glfMovimento(1, Row) = value Then
                            Exit Sub
                        End If

                        ' Strips the check-digit dash for the lookup by joining everything before
                        ' the last two characters with the final character, so "12345-6" becomes
                        ' "123456". Input without a dash is used as typed.
                        If InStr(value, "-") Then
                            glbParametro = Mid(value, 1, Len6(value) - 2) & Mid(value, Len6(value), 1)
                        Else
                            glbParametro = value
                        End If

                        glfNomePessoa = ProcuraPessoa(glbParametro)

                        If glfNomePessoa <> "" Then
                            glfCdMatricula = glbParametro
                            glfMovimento(3, Row) = glfNomePessoa
                            ' Stores the display form through the ######-# mask, with a dash
                            ' before the last digit. Column 2 later depends on this dashed shape
                            ' when it rebuilds the plain matrícula.
                            glfMovimento(1, Row) = Format6(value, "######-#", 0, 0)

                            If (glbSqContrato = 0) Then
                                ' glbCdMatricula is a global input to the contract selection call,
                                ' so it is set just before the call and cleared again after the
                                ' branch.
                                glbCdMatricula = glfCdMatricula

                                GlbDarExitSub = ""

                                ' After this call, glbSqContrato holds whichever contract the
                                ' routine left there, and that value is used in the RRA query and
                                ' stored in slot 2. GlbDarExitSub is cleared beforehand, and a
                                ' non-empty value after the call stops the row from being filled
                                ' in.
                                Relacionar_Todos_Contratos_da_Matricula(Me.Form)

                                glbSQL = ""
                                ' Looks for existing RRA rows, those with nrMesesAcumulados > 0.
                                ' The filter covers the same matrícula, contract, calculation
                                ' type, verba and habilitação within the competence month. For a
                                ' 30-day month the bounds run from day 1 to day 30, because the
                                ' end is the first of the next month minus one day. The #
                                ' delimiters and month-first order follow the Jet/Access date
                                ' literal form.
                                glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(glfCdMatricula) & " and sqContrato = " & Val(glbSqContrato)
                                glbSQL = glbSQL & " and TpCalculo = " & glfTpCalculo
                                glbSQL = glbSQL & " and Cdverba = " & Val(mskcdVerba.Text)
                                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
                                glbSQL = glbSQL & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and nrMesesAcumulados > 0"

                                ' If the recordset cannot be opened, the handler returns without
                                ' rejecting the cell.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snfVerificaVerba) Then Exit Sub

                                If Not snfVerificaVerba.EOF Then
                                    supSMsgBox("Verba já informada na opção Rendimentos Recebidos Acumuladamente (RRA).", 48)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    ' The recordset is closed only on the EOF path. On the
                                    ' rejection path it is left open.
                                    snfVerificaVerba.Close()

                                    If GlbDarExitSub = "" Then
                                        glfMovimento(2, Row) = CStr(glbSqContrato)

                                        If BuscaValorFicha(glfCdMatricula, glfMovimento(2, Row), "01/" & mskDtMov.FormattedText) Then
                                            glfMovimento(15, Row) = "Sim"
                                        Else
                                            glfMovimento(15, Row) = "Não"
                                        End If

                                        ' Defaults the row from the form header: calculation type,
                                        ' zero for slots 5 and 6, and the header verba in slot 7.
                                        glfMovimento(4, Row) = CStr(glfTpCalculo)
                                        glfMovimento(5, Row) = "0"
                                        glfMovimento(6, Row) = "0"
                                        glfMovimento(7, Row) = mskcdVerba.Text
                                        ' Maps the rectification combo to the single-letter code
                                        ' kept in slot 9. Index 0 or any unknown index gives a
                                        ' blank ("Normal"), 1 gives "C", 2 gives "D" and 3 gives
                                        ' "I", matching the letters accepted by column 8.
                                        Select Case cboInRetificacao.ListIndex
                                            Case 0
                                                glfMovimento(9, Row) = " "
                                            Case 1
                                                glfMovimento(9, Row) = "C"
                                            Case 2
                                                glfMovimento(9, Row) = "D"
                                            Case 3
                                                glfMovimento(9, Row) = "I"
                                            Case Else
                                                glfMovimento(9, Row) = " "
                                        End Select
                                    End If
                                End If
                            End If
                            ' Clears both globals whether or not a contract was selected, so the
                            ' next validation starts without a leftover matrícula or contract.
                            glbCdMatricula = ""
                            glbSqContrato = 0
                        Else
                            supSMsgBox("Matrícula não cadastrada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 2
                    ' Under verba-mode entry for holiday calculations, a contract whose holiday
                    ' period overlaps another in the same month is rejected before any other
                    ' contract check runs.
                    If optVerba.Value Then
                        If cboTpCalculo.Text = "Férias" Then
                            If funDoisPeriodosVerbas(glfCdMatricula, CShort(Val(value))) Then
                                supSMsgBox("Existe outro período de programação de Férias dentro do mesmo mês para o mesmo Período aquisitivo, manutenção não permitida.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' A contract of "0" is treated as empty, and the else branch at the end of
                    ' this case rejects it as mandatory.
                    If value <> "0" Then
                        glbSQL = ""
                        ' Runs the same RRA check as the matrícula branch, but with the contract
                        ' typed into this cell instead of the one chosen automatically.
                        glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(glfCdMatricula) & " and sqContrato = " & Val(value)
                        glbSQL = glbSQL & " and TpCalculo = " & glfTpCalculo
                        glbSQL = glbSQL & " and Cdverba = " & Val(mskcdVerba.Text)
                        glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
                        glbSQL = glbSQL & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and nrMesesAcumulados > 0"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snfVerificaVerba) Then Exit Sub

                        If Not snfVerificaVerba.EOF Then
                            supSMsgBox("Verba já informada na opção Rendimentos Recebidos Acumuladamente (RRA).", 48)
                            Cancel = True
                            Exit Sub
                        Else
                            snfVerificaVerba.Close()
                        End If

                        ' Rebuilds the plain matrícula from the dashed form stored by column 1,
                        ' turning "12345-6" into "123456". It assumes slot 1 still holds that
                        ' dashed form.
                        glfCdMatricula = Mid(glfMovimento(1, Row), 1, Len6(glfMovimento(1, Row)) - 2) & Mid(glfMovimento(1, Row), Len6(glfMovimento(1, Row)), 1)
                        If ProcuraFuncionario(glfCdMatricula, CShort(value)) <> "" Then
                            ' When the matrícula and contract pair exists, every other row with
                            ' the same pair is flagged "Sim" in slot 15 unless verba-mode entry is
                            ' active. CShort normalises the typed contract first, so "03" compares
                            ' as "3".
                            For intX = 1 To UBound6(glfMovimento, 2)
                                If glfMovimento(1, intX) = glfMovimento(1, Row) And glfMovimento(2, intX) = Trim(Str6(CShort(value))) And intX <> Row Then
                                    If Not optVerba.Value Then
                                        glfMovimento(15, intX) = "Sim"
                                    End If
                                End If
                            Next
                        Else
                            supSMsgBox("Matrícula/Contrato inválido.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The contract is stored before the dismissal, leave and duplicate checks,
                        ' so it stays in the row even if a later check rejects the edit.
                        glfMovimento(2, Row) = value

                        If BuscaInformacaoFuncionario(glfCdMatricula, value, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido.", 48)
                            ' When the calculation is still open, a dismissed employee's row loses
                            ' its matrícula, contract and name, and the handler exits without
                            ' Cancel. When the calculation is closed, it only warns and continues.
                            If Not glfInCalculoFechado Then
                                glfMovimento(1, trgMovimento.RowIndex) = ""
                                glfMovimento(2, trgMovimento.RowIndex) = ""
                                glfMovimento(3, trgMovimento.RowIndex) = ""
                                Exit Sub
                            Else
                                trgMovimento.Refresh(trgMovimento.RowIndex)
                            End If
                        End If

                        ' Leave is only a warning, and validation continues.
                        If VerificaFuncAfastamento(glfCdMatricula, value, glbDtRef, glbDtRef) = False Then
                            supSMsgBox("Funcionário afastado.", 48)
                        End If

                        ' glfVerbasFaltas is searched as text for the verba zero-padded to four
                        ' digits, so verba 25 is looked up as "0025". For these verbas, each
                        ' matrícula and contract pair may appear in only one row.
                        If InStr(glfVerbasFaltas, Format6(mskcdVerba.Text, "0000", 0, 0)) > 0 Then
                            For intX = 1 To UBound6(glfMovimento, 2)

                                If glfMovimento(1, intX) = glfMovimento(1, Row) And glfMovimento(2, intX) = value And intX <> Row Then
                                    supSMsgBox("Funcionário já informado. Verba de falta só é permitida em um lançamento.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next
                        End If

                        ' Refills the row defaults exactly as the matrícula branch does, now using
                        ' the contract that was typed in.
                        If BuscaValorFicha(glfCdMatricula, glfMovimento(2, Row), "01/" & mskDtMov.FormattedText) Then
                            glfMovimento(15, Row) = "Sim"
                        Else
                            glfMovimento(15, Row) = "Não"
                        End If
                        glfMovimento(4, Row) = CStr(glfTpCalculo)
                        glfMovimento(5, Row) = "0"
                        glfMovimento(6, Row) = "0"
                        glfMovimento(7, Row) = mskcdVerba.Text
                        Select Case cboInRetificacao.ListIndex
                            Case 0
                                glfMovimento(9, Row) = " "
                            Case 1
                                glfMovimento(9, Row) = "C"
                            Case 2
                                glfMovimento(9, Row) = "D"
                            Case 3
                                glfMovimento(9, Row) = "I"
                            Case Else
                                glfMovimento(9, Row) = " "
                        End Select

                        ' Reuses glbParametro to hold the contract's vínculo code, which the two
                        ' VerbaVinculo checks below compare against the header verba.
                        glbParametro = BuscaInformacaoFuncionario(glfCdMatricula, glfMovimento(2, Row), "cdVinculoEmpregaticio")

                        ' Rejects the entry when the header verba equals the verba VerbaVinculo
                        ' returns for code 1109 under this vínculo, or when the typed value is
                        ' "1109".
                        If value = "1109" Or VerbaVinculo(glbParametro, 1109) = CShort(mskcdVerba.Text) Then
                            supSMsgBox("Movimento Saldo Salário Ignorado => Lançar nas Verbas Provento.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Calculation type 10 and rectification index 3 ("I") bypass the block on
                        ' system-generated calendar verbas and, for calculation type 8, the IRRF
                        ' verba.
                        If glfTpCalculo <> 10 And cboInRetificacao.ListIndex <> 3 Then
                            If ProcuraArrayCalendario(mskcdVerba.Text) Then
                                supSMsgBox("Verba de Instalação Calendário, gerado pelo sistema, não permitida.", 48)
                                Cancel = True
                                Exit Sub
                            ElseIf VerbaVinculo(glbParametro, 1114) = CShort(mskcdVerba.Text) And glfTpCalculo = 8 Then
                                supSMsgBox("Verba de IRRF, gerado pelo sistema, não permitida.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        If InStr(glfVerbasFaltas, Format6(mskcdVerba.Text, "0000", 0, 0)) > 0 Then
                            ' For absence verbas only, BuscaMovimento is passed the row index so
                            ' it can act on this row's data.
                            Call BuscaMovimento(glfCdMatricula, value, mskcdVerba.Text, Row)
                        End If

                        ' Checks the employee's situation from glbDtRef to the last day of that
                        ' month. The first entry of GlbSituacao is cut to 50 characters for slot
                        ' 14.
                        VerificaSituacao(glfCdMatricula, value, glbDtRef, DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)))
                        glfMovimento(14, Row) = Mid(GlbSituacao(1), 1, 50)

                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        ' With duplicate checking enabled, an existing record for the same key and
                        ' month only produces a warning. Cancel stays unset, so the edit is kept.
                        If glfMovimentoDuplicado Then
                            glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(glfCdMatricula) & " and sqContrato = " & Val(glfMovimento(2, Row))

                            glbSQL = glbSQL & " and TpCalculo = " & glfTpCalculo
                            glbSQL = glbSQL & " and CdVerba = " & Val(mskcdVerba.Text)
                            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
                            glbSQL = glbSQL & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " order by cdVerba, InRetificacao, SqIntegracao, SqMovimento"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snfMovimento) Then
                                If Not snfMovimento.EOF Then
                                    supSMsgBox("Verba já informada.", 48)
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                Case 5
                    ' A blank or non-positive verba goes to the else branch, which clears the
                    ' verba-related slots instead of rejecting the edit.
                    If Trim(value) <> "" And Val(value) > 0 Then
                        If funVerbaInvalida(CInt(value)) Then
                            Cancel = True
                            Exit Sub
                        Else

                            glbSQL = ""
                            ' The option buttons choose which existing records count as conflicts.
                            ' Under optMatricula the conflicts are RRA rows, those with
                            ' nrMesesAcumulados > 0. Under optRendimentos the conflicts are
                            ' non-RRA rows, where the count is null or zero.
                            glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(glfCdMatricula) & " and sqContrato = " & Val(mskSqContrato.Text)
                            glbSQL = glbSQL & " and TpCalculo = " & glfTpCalculo
                            glbSQL = glbSQL & " and Cdverba = " & Val(value)
                            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
                            glbSQL = glbSQL & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
                            If optMatricula.Value Then
                                glbSQL = glbSQL & " and nrMesesAcumulados > 0"
                            ElseIf optRendimentos.Value Then
                                glbSQL = glbSQL & " and (nrMesesAcumulados is null"
                                glbSQL = glbSQL & " or nrMesesAcumulados = 0)"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snfVerificaVerba) Then Exit Sub

                            If Not snfVerificaVerba.EOF Then
                                If optMatricula.Value Then
                                    supSMsgBox("Verba já informada na opção Rendimentos Recebidos Acumuladamente (RRA).", 48)
                                    Cancel = True
                                    Exit Sub
                                ElseIf optRendimentos.Value Then
                                    supSMsgBox("Verba já informada em outra opção de Lançamento.", 48)
                                    Cancel = True
                                End If
                            End If

                            snfVerificaVerba.Close()

                            ' The verba consistency check and description lookup run only when the
                            ' verba actually changed, so re-confirming the same code skips them.
                            If glfMovimento(7, Row) <> value Then
                                strMsg = Consiste_Verba(CShort(value))

                                ' Consiste_Verba returns an empty or blank text when the verba is
                                ' acceptable, and otherwise the message to show.
                                If Trim(strMsg) = "" Then
                                    glfMovimento(5, Row) = "0"
                                    glfMovimento(7, Row) = value
                                    glfMovimento(8, Row) = Procuraverba(CShort(value), "A")

                                    ' Prefixes the description with the verba's unit, so a verba
                                    ' whose "R" attribute is "H" is shown as "Horas
                                    ' <description>". An unlisted letter leaves glbItemSelect as
                                    ' it was from an earlier call.
                                    Select Case Procuraverba(CShort(value), "R")
                                        Case "D"
                                            glbItemSelect = "Dias "
                                        Case "H"
                                            glbItemSelect = "Horas"
                                        Case "V"
                                            glbItemSelect = "Valor"
                                        Case "P"
                                            glbItemSelect = "Perc."
                                        Case "U"
                                            glbItemSelect = "Unid."
                                    End Select
                                    glfMovimento(8, Row) = glbItemSelect & " " & glfMovimento(8, Row)
                                    trgMovimento.Text = Trim(glfMovimento(8, trgMovimento.RowIndex))
                                    trgMovimento.Refresh(trgMovimento.RowIndex)

                                Else

                                    supSMsgBox(strMsg, 48)
                                    Cancel = True
                                    ' Flags the failure in glfVerObrigacao as well as cancelling
                                    ' the edit.
                                    glfVerObrigacao = True
                                    Exit Sub
                                End If

                                If value = "1109" Or VerbaVinculo(BuscaInformacaoFuncionario(glfCdMatricula, mskSqContrato.Text, "cdVinculoEmpregaticio"), 1109) = CShort(value) Then
                                    supSMsgBox("Movimento Saldo Salário Ignorado => Lançar nas Verbas Provento.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' Compares verbas across rows after zero-padding both to four
                                ' digits, so "25" matches "0025". A duplicate absence verba is
                                ' rejected, while any other duplicate only warns once and ends the
                                ' loop.
                                For intX = 1 To UBound6(glfMovimento, 2)
                                    If Format6(glfMovimento(7, intX), "0000", 0, 0) = Format6(value, "0000", 0, 0) And intX <> Row Then
                                        If InStr(glfVerbasFaltas, Format6(value, "0000", 0, 0)) > 0 Then
                                            supSMsgBox("Atenção: Verba de Falta já informada.", 48)
                                            Cancel = True
                                            Exit Sub
                                        Else
                                            supSMsgBox("Atenção: Verba já informada.", 48)
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Else
                        ' A cleared verba also clears slots 5 and 8, and stores the raw input in
                        ' slot 7.
                        glfMovimento(5, Row) = ""
                        glfMovimento(7, Row) = value
                        glfMovimento(8, Row) = ""
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If

                    If glfMovimentoDuplicado Then
                        ' Passes the matrícula through LimpaDados together with glbDtRef's month
                        ' range. MsgBox style 36 asks a Yes/No question, and a return of 7 (No)
                        ' rejects the edit.
                        If VerificaMovtoDuplicado(LimpaDados(glfMovimento(1, Row), 2), glfMovimento(2, Row), glfMovimento(7, Row), Format6(glbDtRef, "dd/mm/yyyy", 0, 0), DateAdd6("d", -1, DateAdd6("m", 1, Format6(glbDtRef, "dd/mm/yyyy", 0, 0))), True, glfMovimento, "V") = True Then
                            If supFMsgBox("Verba já cadastrada para este período. Confirma este lançamento?", 36, 0) = 7 Then
                                Cancel = True : Exit Sub
                            End If

                        End If
                    End If

                    ' Every row after the first inherits the month count from the row above,
                    ' keeping slot 13 aligned down the grid.
                    If Row <> 1 Then
                        glfMovimento(13, Row) = glfMovimento(13, Row - 1)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If

                Case 7
                    If Trim(value) = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    ElseIf Trim(value) = "0" And optRendimentos.Value Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Verba 2100 never accepts a zero value.
                    If Val(glfMovimento(7, Row)) = 2100 And value = "0" Then
                        supSMsgBox("Verba não permite valor zerado.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    If InStr(glfVerbasFaltas, Format6(glfMovimento(7, Row), "0000", 0, 0)) > 0 Then
                        If Trim(glfMovimento(7, intX)) = "" Or (glfMovimento(7, intX) = "I") Then
                            ' For absence verbas the decimal part is read as minutes, so per the
                            ' message 1.45 passes and 1.75 is refused.
                            If Not (VerbaTipoProcessoMovimentoDecimal("V", glfMovimento(7, Row), value)) Then
                                supSMsgBox("A parte decimal representa os minutos, portanto deve ser menor do que 60.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Stores the value with two decimals, so "7.5" becomes "7.50".
                    glfMovimento(11, Row) = Format6(value, "0.00", 0, 0)
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                Case 8
                    value = UCase(value)
                    ' The input is upper-cased first, so lower-case "c", "d" and "i" are accepted.
                    If Trim(value) <> "" And Trim(value) <> " " And Trim(value) <> "D" And Trim(value) <> "C" And Trim(value) <> "I" Then
                        supSMsgBox("Informe ""C"" para ""Retificação a Crédito"", ""D"" para ""Retificação a Débito"", ""I"" para ""Informado"" ou deixe em branco para ""Normal"".", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    '[impede a movimentação de verbas]
                    If glfTpCalculo <> 10 And value <> "I" Then
                        If ProcuraArrayCalendario(glfMovimento(7, Row)) Then
                            supSMsgBox("Verba de Instalação Calendário, gerado pelo sistema, não permitida.", 48)
                            Cancel = True
                            Exit Sub
                        ElseIf VerbaVinculo(BuscaInformacaoFuncionario(glfCdMatricula, mskSqContrato.Text, "cdVinculoEmpregaticio"), 1114) = CShort(glfMovimento(7, Row)) And glfTpCalculo = 8 Then
                            supSMsgBox("Verba de IRRF, gerado pelo sistema, não permitida.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Credit and debit rectifications need the verba's "C" category to be P, D or
                    ' V.
                    If Trim(value) = "D" Or Trim(value) = "C" Then
                        glfTpcategoria.Value = Procuraverba(glfMovimento(7, Row), "C")

                        If glfTpcategoria.Value <> "P" And glfTpcategoria.Value <> "D" And glfTpcategoria.Value <> "V" Then
                            supSMsgBox("Lançamento de retificação somente será permitido para verba de Provento ou Desconto.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    For intX = 1 To UBound6(glfMovimento, 2)
                        ' Under optMatricula, "I" and blank codes may not coexist for the same
                        ' verba in different rows. Either order of entry is caught, because each
                        ' code checks for the other.
                        If optMatricula.Value Then
                            If value = "I" Then
                                If Val(glfMovimento(7, intX)) = glfMovimento(7, Row) And glfMovimento(9, intX) & "" = "" And intX <> Row Then
                                    supSMsgBox("Verba já informada.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            ElseIf Trim(value) = "" Then
                                If Val(glfMovimento(7, intX)) = glfMovimento(7, Row) And glfMovimento(9, intX) = "I" And intX <> Row Then
                                    supSMsgBox("Verba já informada com retificação 'I'.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' In the other modes an "I" entry conflicts with another row holding
                            ' the same matrícula, contract and verba. VerificaNaTabelaI then
                            ' returns a message whenever this contract is not allowed, and that
                            ' message rejects the edit.
                            If Val(glfMovimento(1, intX)) = glfMovimento(1, Row) And glfMovimento(2, intX) = glfMovimento(2, Row) And glfMovimento(7, intX) = glfMovimento(7, Row) And value = "I" And intX <> Row Then
                                supSMsgBox("Verba já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If

                            If InStr(glfMovimento(1, Row), "-") Then
                                glfCdMatricula = Mid(glfMovimento(1, Row), 1, Len6(glfMovimento(1, Row)) - 2) & Mid(glfMovimento(1, Row), Len6(glfMovimento(1, Row)), 1)
                            Else
                                glfCdMatricula = glfMovimento(1, Row)
                            End If

                            glbSQL = VerificaNaTabelaI(glfCdMatricula, glfMovimento(2, Row))
                            If glbSQL <> "" Then
                                supSMsgBox(glbSQL, 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' For absence verbas, two rows may not share both the verba and the
                        ' rectification code.
                        If InStr(glfVerbasFaltas, Format6(glfMovimento(7, intX), "0000", 0, 0)) > 0 Then
                            If Val(glfMovimento(7, intX)) = glfMovimento(7, Row) And glfMovimento(9, intX) = value And intX <> Row Then
                                supSMsgBox("Verba já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next
                    glfMovimento(9, Row) = value
                    ' Refresh(0) is used here, while the other columns refresh the current row
                    ' index.
                    trgMovimento.Refresh(0)
                Case 13
                    ' Zero or empty month counts are refused.
                    If value = "" Or value = "0" Then
                        supSMsgBox("Campo Número de Meses tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        glfMovimento(13, Row) = value
                        ' Copies the count held in row 1 into every row that has a verba and
                        ' blanks it on rows without one, so all filled rows share a single month
                        ' count.
                        For intX = 1 To UBound6(glfMovimento, 2)
                            If glfMovimento(7, intX) & "" = "" Then
                                glfMovimento(13, intX) = ""
                            Else
                                glfMovimento(13, intX) = glfMovimento(13, 1)
                            End If
                        Next
                        ' Refreshes the whole column, because the loop above may have changed
                        ' every row.
                        trgMovimento.RefreshColumn = trgMovimento.ColumnIndex
                    End If
            End Select

        Catch ex As Exception

            ' Any runtime error is handed to supTrataErro via Err rather than the caught
            ' exception, and Cancel is left as it was at that point.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
