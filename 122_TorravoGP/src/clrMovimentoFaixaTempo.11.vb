' Validates and applies each cell edit in the trgDiasLicenca grid, whose rows mirror the
' LocDiasLicenca array of concession entries for one license period. Every edit first totals the
' days granted by the other rows into the shared LocNrDiasConceder field. A column-specific branch
' then checks the new value against the period fields on the form, the other rows, and history
' tables queried through glbSQL and glbSnapShot. Accepted values are written into the array, and
' the end date and the msknrDiasConcedidos and msknrSaldoDias totals are recomputed. Rejection
' sets Cancel and exits early, which leaves the rest of the row untouched.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador


#Region "Trigger - trgDiasLicenca"


    ''' <summary>
    ''' Value is ByRef, so a branch can rewrite the text the grid will keep: Case 3 replaces zero
    ''' with the previous day count and clears an over-limit entry, and Case 2 blanks an invalid
    ''' start. Setting Cancel rejects the edit. Leaving through Exit Sub without Cancel accepts
    ''' whatever has already been stored.
    ''' </summary>
    Public Sub trgDiasLicenca_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDiasLicenca.CellValidate

        Dim Linha As Short
        Dim LocRetorno As String

        LocRetorno = ""

        Try

            ' Lets pending UI messages run before validation reads the form's masked fields.
            VB6Methods.DoEvents6()

            ' When the generic field validation fails, the method leaves without setting Cancel
            ' and without touching the array or the totals.
            If Not supValidaCampo(trgDiasLicenca) Then Exit Sub

            ' Both totals are rebuilt from scratch on every edit, so no stale sum from an earlier
            ' edit carries over.
            LocNrDiasConceder = 0
            LocNrDiasInterrompidos = 0

            ' The loop sums every row except the grid's current row. For example, if the other
            ' rows hold 10 and 20 days with 0 and 5 interrupted days, the net figure at the next
            ' step is 30 - 5 = 25.
            For Linha = 1 To VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
                If Linha <> trgDiasLicenca.RowIndex Then
                    LocNrDiasConceder += Val(LocDiasLicenca(Linha).campo3)
                    LocNrDiasInterrompidos += Val(LocDiasLicenca(Linha).campo16)
                End If
            Next

            ' LocNrDiasConceder now holds the net days used by the other rows. Cases 2, 3 and 9
            ' add the edited row's own days to it.
            LocNrDiasConceder -= LocNrDiasInterrompidos
            ' Stores the edited row in a class-level field.
            linhaSelecionada = Row

            Select Case Col
                Case 1 'Período de Gozo
                    ' The value is stored before the check, so a rejected blank still stays in the
                    ' array. A period value is required only when the row already has a start
                    ' date.
                    LocDiasLicenca(Row).campo1 = Value
                    If LocDiasLicenca(Row).campo1 = "" And LocDiasLicenca(Row).campo2 <> "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Case 2 'Início Concessão
                    ' The new start is written into the array first, so the checks below,
                    ' including the loop at the later-concession check, already see it in campo2.
                    LocDiasLicenca(Row).campo2 = Value

                    If LocDiasLicenca(Row).campo2 = "" And mskdtInicioPeriodo.Text <> "" And OptInSituacaoPeriodo_001.Value Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' When the start falls before the end of the acquisition period, the edit is
                    ' blocked if another period for this faixa still has a balance released for
                    ' payment. Otherwise the user must confirm that the period is still open.
                    If VB6Methods.CDate6(LocDiasLicenca(Row).campo2) < VB6Methods.CDate6(mskdtFimPeriodo.Text) Then
                        If TemPeriodoComSaldo(glfcdMatricula, glfsqContrato, mskcdFaixaTempo.Text, mskdtInicioPeriodo.Text) Then
                            supSMsgBox("Existe período liberado para pagamento com saldo de dias de licença.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If VB6Methods.CDate6(LocDiasLicenca(Row).campo2) < VB6Methods.CDate6(mskdtFimPeriodo.Text) Then
                        If supFMsgBox("Período aberto. Deseja conceder a licença?", vbQuestion + vbYesNo, 0) <> vbYes Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If LocDiasLicenca(Row).campo2 = "" And mskdtInicioPeriodo.Text <> "" And OptInSituacaoPeriodo_001.Value Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' A start that is not a date ends validation here without Cancel, so none of
                    ' the remaining checks or recalculations run.
                    If Not VB6Methods.IsDate6(LocDiasLicenca(Row).campo2) Then Exit Sub

                    ' Comparing the start as a yyyymm number against 175302 rejects anything
                    ' earlier than February 1753, as the message states.
                    If CDbl(VB6Methods.Format6(Value, "yyyymm", 0, 0)) < 175302 Then
                        supSMsgBox("Data de Início não pode ser menor que 01/02/1753 (" & VB6Methods.Format6(Value, "DD/MM/YYYY", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If LocDiasLicenca(Row).campo2 = "" Then
                        supSMsgBox("Data de início de Concessão inválida.", vbExclamation)
                        Cancel = True
                        Value = ""
                        Exit Sub
                    End If

                    ' Eight-digit yyyymmdd strings compare in date order. The user is asked to
                    ' confirm moving a start earlier than the competence date, but only when
                    ' campo10 is filled and is not itself before that date.
                    If Trim(LocDiasLicenca(Row).campo10) <> "" And VB6Methods.Format6(Value, "yyyymmdd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                        If VB6Methods.CDate6(LocDiasLicenca(Row).campo10) >= VB6Methods.CDate6(glbDtRef) Then
                            If supFMsgBox("Data de Início de Concessão menor que a Data de Competência. Confirma Alteração?", vbQuestion + vbYesNo, 0) = vbNo Then
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' A concession may not start before the payment start date shown on the form.
                    If VB6Methods.IsDate6(mskdtInicioPagto.Text) Then
                        If VB6Methods.CDate6(Value) < VB6Methods.CDate6(mskdtInicioPagto.Text) Then
                            supSMsgBox("Data de início de concessão não deve ser menor que a Data de Pagamento.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' This in-memory check catches a second T or P row of the same type starting
                    ' in the same month within this grid.
                    If LocDiasLicenca(Row).campo5 = "T" Or LocDiasLicenca(Row).campo5 = "P" Then
                        For Linha = 1 To VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
                            If Linha <> Row And LocDiasLicenca(Row).campo5 = LocDiasLicenca(Linha).campo5 Then
                                If VB6Methods.Format6(Value, "YYYYMM", 0, 0) = VB6Methods.Format6(LocDiasLicenca(Linha).campo2, "YYYYMM", 0, 0) Then
                                    supSMsgBox("Já existe Movimento de " & If(LocDiasLicenca(Row).campo5 = "T", "Reversão de Tempo de Serviço", "Parcela de Pecúnia") & " para este mês e ano (" & VB6Methods.Format6(Value, "MM/YYYY", 0, 0) & ").", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next Linha
                    End If

                    ' This query catches T movements in the same month that belong to other
                    ' periods. Rows of the current period are excluded by dtInicioPeriodo because
                    ' the grid loop above already covered them. Dates go into the SQL as
                    ' #mm/dd/yyyy# literals.
                    If LocDiasLicenca(Row).campo5 = "T" Then
                        glbSQL = "SELECT distinct * FROM HISTORICO_TEMPO_SERVICO_REVERSAO, historicofaixatempoconcessao "
                        glbSQL = glbSQL & " WHERE CD_MATRICULA = cdMatricula "
                        glbSQL = glbSQL & " AND SQ_CONTRATO = sqContrato "
                        glbSQL = glbSQL & " AND CD_MATRICULA = " & CStr(Val(glfcdMatricula))
                        glbSQL = glbSQL & " AND SQ_CONTRATO = " & glfsqContrato
                        glbSQL = glbSQL & " AND cdFaixa = " & CStr(Val(mskcdFaixaTempo.Text))

                        glbSQL = glbSQL & " AND dtInicioPeriodo <> #" & VB6Methods.Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"

                        glbSQL = glbSQL & " AND DATEPART(MONTH, DT_DE) = " & VB6Methods.Format6(Value, "MM", 0, 0)
                        glbSQL = glbSQL & " AND DATEPART(YEAR, DT_DE) = " & VB6Methods.Format6(Value, "YYYY", 0, 0)

                        ' If the recordset cannot be opened, the method leaves without Cancel.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF = False Then
                            supSMsgBox("Já existe Movimento de Reversão de Tempo de Serviço para este mês e ano (" & VB6Methods.Format6(Value, "MM/YYYY", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' This is the same cross-period month check for P rows, run against the parcel
                    ' history table.
                    If LocDiasLicenca(Row).campo5 = "P" Then
                        glbSQL = "SELECT * FROM HIST_TEMPO_SERVICO_PARCELA "
                        glbSQL = glbSQL & " WHERE CD_MATRICULA = " & CStr(Val(glfcdMatricula))
                        glbSQL = glbSQL & " AND SQ_CONTRATO = " & glfsqContrato
                        glbSQL = glbSQL & " AND CD_FAIXA = " & CStr(Val(mskcdFaixaTempo.Text))

                        glbSQL = glbSQL & " AND DT_INICIO_PERIODO <> #" & VB6Methods.Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"

                        glbSQL = glbSQL & " AND DATEPART(MONTH, DT_INICIO_CONCESSAO) = " & VB6Methods.Format6(Value, "MM", 0, 0)
                        glbSQL = glbSQL & " AND DATEPART(YEAR, DT_INICIO_CONCESSAO) = " & VB6Methods.Format6(Value, "YYYY", 0, 0)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF = False Then
                            supSMsgBox("Já existe Movimento de Parcela de Pecúnia para este mês e ano (" & VB6Methods.Format6(Value, "MM/YYYY", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Keeps the end of the previous row's concession in a class field. The first
                    ' row has no predecessor, so it gets an empty string.
                    If trgDiasLicenca.RowIndex = 1 Then
                        LocDtFimConcessaoAnterior = ""
                    Else
                        LocDtFimConcessaoAnterior = LocDiasLicenca(trgDiasLicenca.RowIndex - 1).campo4
                    End If

                    ' When campo10 is filled and differs from the new start, the change is refused
                    ' if the current row or any later row starts after the current row's start. In
                    ' effect, only the latest concession may have its start moved.
                    If Trim(LocDiasLicenca(Row).campo10) <> "" AndAlso VB6Methods.Format6(Value, "yyyymmdd", 0, 0) <> VB6Methods.Format6(LocDiasLicenca(Row).campo10, "yyyymmdd", 0, 0) Then
                        For Linha = trgDiasLicenca.RowIndex To VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
                            If VB6Methods.Format6(LocDiasLicenca(Linha).campo2, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "yyyy/mm/dd", 0, 0) Then
                                supSMsgBox("Manutenção não permitida!" & vbCr & vbCr & " Já existe concessão posterior a data informada", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If


                    ' Registers the row under its type and campo10 as an "Alterar" entry, so the
                    ' earlier start can be handled by DadosLinhaExclusaoGridLicenca.
                    If (Trim(LocDiasLicenca(Row).campo10) <> "") And (VB6Methods.Format6(Value, "yyyymmdd", 0, 0) <> VB6Methods.Format6(LocDiasLicenca(Row).campo10, "yyyymmdd", 0, 0)) Then
                        Call DadosLinhaExclusaoGridLicenca(LocDiasLicenca(Row).campo5, LocDiasLicenca(Row).campo10, "Alterar")
                    End If

                    ' A row with no end date yet defaults to the remaining balance. For example,
                    ' with a 30-day license and 25 days used by other rows, campo3 becomes 5,
                    ' granted becomes 30, the balance becomes 0, and the end is start + 5 - 1,
                    ' which covers 5 inclusive days.
                    If LocDiasLicenca(Row).campo4 = "" Then
                        LocDiasLicenca(Row).campo3 = Val(msknrDiasLicenca.Text) - LocNrDiasConceder
                        msknrDiasConcedidos.Text = (CStr(LocNrDiasConceder + Val(LocDiasLicenca(Row).campo3)))
                        msknrSaldoDias.Text = CStr(Val(msknrDiasLicenca.Text) - CDbl(msknrDiasConcedidos.Text))
                        LocDiasLicenca(Row).campo4 = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("d", Val(LocDiasLicenca(Row).campo3), LocDiasLicenca(Row).campo2))
                    End If


                Case 3 'Dias a Conceder
                    ' The day count needs a start date to derive the end date from.
                    If LocDiasLicenca(trgDiasLicenca.RowIndex).campo2 = "" Then
                        supSMsgBox("Data de Início Concessão inválida.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Zero or non-numeric input keeps the row's previous day count. Because Value
                    ' is ByRef, the grid shows that count again.
                    If Val(Value) = 0 Then
                        Value = LocDiasLicenca(Row).campo3
                    End If

                    ' The other rows' net days plus this row's days must not exceed the license
                    ' days. For example, with 25 used out of 30, entering 6 is rejected and the
                    ' cell is cleared, while entering 5 is accepted.
                    If LocNrDiasConceder + Val(Value) > Val(msknrDiasLicenca.Text) Then
                        supSMsgBox("Dias a conceder é maior que (" & msknrDiasLicenca.Text & ") dias de licença.", vbExclamation)
                        Cancel = True
                        Value = ""
                        Exit Sub
                    End If

                    LocDiasLicenca(Row).campo3 = Value
                    msknrDiasConcedidos.Text = (CStr(LocNrDiasConceder + Val(LocDiasLicenca(Row).campo3)))
                    msknrSaldoDias.Text = CStr(Val(msknrDiasLicenca.Text) - CDbl(msknrDiasConcedidos.Text))
                    ' The end date is inclusive: adding the day count and then subtracting one day
                    ' means a start on day 10 with 5 days ends on day 14.
                    LocDiasLicenca(Row).campo4 = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("d", Val(Value), LocDiasLicenca(Row).campo2))

                Case 4 'Término da Concessão
                    If LocDiasLicenca(Row).campo4 = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocDiasLicenca(Row).campo4 = Value

                Case 5 'Forma de Concessão

                    ' The type is captured before it is overwritten, so the "Alterar" registration
                    ' further down receives the old type.
                    Dim LocTipoConcessaoAnterior As String

                    LocTipoConcessaoAnterior = LocDiasLicenca(Row).campo5

                    ' An empty type is accepted without validation and leaves the stored type
                    ' unchanged.
                    If Value = "" Then Exit Sub

                    ' Switching to C is blocked when the complementary payroll is already closed
                    ' for the month before the start. "01/" plus the start's mm/yyyy gives day 1
                    ' of the start month, and one month is then subtracted from it.
                    If ((LocDiasLicenca(Row).campo5 <> Value) And (Value = "C")) Then
                        If BuscaHabilitacaoFolhaComplemFechado(VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0)), Val(LocDiasLicenca(Row).campo14)) > 0 Then
                            supSMsgBox("Cálculo da Folha Complementar já fechada, alteração não permitida", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' These two checks apply when the start falls in the reference month and the
                    ' total calculation is closed. Together, a real type change is allowed only
                    ' when the new type is T and the old type is T or empty.
                    If ((VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) And LocDiasLicenca(Row).campo5 <> "" And LocDiasLicenca(Row).campo5 <> Value And (LocDiasLicenca(Row).campo5 <> "T")) And LocInCalculoFechado Then
                        supSMsgBox("Cálculo total fechado, alteração não permitida", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If ((VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) And LocDiasLicenca(Row).campo5 <> (Value) And (Value <> "T")) And LocInCalculoFechado Then
                        supSMsgBox("Cálculo total fechado, alteração não permitida", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocDiasLicenca(Row).campo5 = Value

                    ' Types A and B force campo7 to "N". Case 6 applies the same rule for B.
                    If LocDiasLicenca(Row).campo5 = "A" Or LocDiasLicenca(Row).campo5 = "B" Then
                        LocDiasLicenca(Row).campo7 = "N"
                    End If

                    ' No other row may share both the type and the exact start date of this row.
                    For Linha = 1 To VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
                        If Linha <> Row And LocDiasLicenca(Row).campo5 = LocDiasLicenca(Linha).campo5 And LocDiasLicenca(Row).campo2 = LocDiasLicenca(Linha).campo2 Then
                            supSMsgBox("Data de Início e Forma de Concessão não podem ser iguais a Data de Início e Forma de Concessão anterior: ", vbExclamation)
                            modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next Linha

                    ' After this point the row's type is one of B, F, T, P or C. Anything else is
                    ' cancelled as a missing required value, even though campo5 has already been
                    ' assigned.
                    If LocDiasLicenca(Row).campo5 <> "B" And LocDiasLicenca(Row).campo5 <> "F" And LocDiasLicenca(Row).campo5 <> "T" And LocDiasLicenca(Row).campo5 <> "P" And LocDiasLicenca(Row).campo5 <> "C" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If


                    ' For F, the window checked for exits runs from the start to the interruption
                    ' date when one exists, and otherwise to the concession end. A non-empty
                    ' string from VerificaSaidas is the reason for the refusal.
                    If Value = "F" Then 'verifica se tem saida com medico entre o período

                        If VB6Methods.IsDate6(LocDiasLicenca(Row).campo12) Then
                            LocDtFimConcessaoInterrupcao = LocDiasLicenca(Row).campo12
                        Else
                            LocDtFimConcessaoInterrupcao = LocDiasLicenca(Row).campo4
                        End If

                        LocRetorno = VerificaSaidas(glfcdMatricula, glfsqContrato, LocDiasLicenca(Row).campo2, LocDtFimConcessaoInterrupcao, snpFaixaTempo("cdAfastamento").Value)

                        If LocRetorno <> "" Then

                            supSMsgBox(LocRetorno, vbExclamation)
                            Cancel = True
                            Exit Sub

                        End If

                    End If

                    ' These are the same same-month duplicate checks as in Case 2, but keyed on
                    ' the row's stored start, because here Value holds the type.
                    If Value = "T" Or Value = "P" Then
                        For Linha = 1 To VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
                            If Linha <> Row And Value = LocDiasLicenca(Linha).campo5 Then
                                If VB6Methods.Format6(LocDiasLicenca(Row).campo2, "YYYYMM", 0, 0) = VB6Methods.Format6(LocDiasLicenca(Linha).campo2, "YYYYMM", 0, 0) Then
                                    supSMsgBox("Já existe Movimento de " & If(Value = "T", "Reversão de Tempo de Serviço", "Parcela de Pecúnia") & " para este mês e ano (" & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "MM/YYYY", 0, 0) & ").", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next Linha
                    End If

                    If Value = "T" Then
                        glbSQL = "SELECT distinct * FROM HISTORICO_TEMPO_SERVICO_REVERSAO, historicofaixatempoconcessao "
                        glbSQL = glbSQL & " WHERE CD_MATRICULA = cdMatricula "
                        glbSQL = glbSQL & " AND SQ_CONTRATO = sqContrato "
                        glbSQL = glbSQL & " AND CD_MATRICULA = " & CStr(Val(glfcdMatricula))
                        glbSQL = glbSQL & " AND SQ_CONTRATO = " & glfsqContrato
                        glbSQL = glbSQL & " AND cdFaixa = " & CStr(Val(mskcdFaixaTempo.Text))

                        glbSQL = glbSQL & " AND dtInicioPeriodo <> #" & VB6Methods.Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"

                        glbSQL = glbSQL & " AND DATEPART(MONTH, DT_DE) = " & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "MM", 0, 0)
                        glbSQL = glbSQL & " AND DATEPART(YEAR, DT_DE) = " & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "YYYY", 0, 0)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF = False Then
                            supSMsgBox("Já existe Movimento de Reversão de Tempo de Serviço para este mês e ano (" & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "MM/YYYY", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If Value = "P" Then
                        glbSQL = "SELECT * FROM HIST_TEMPO_SERVICO_PARCELA "
                        glbSQL = glbSQL & " WHERE CD_MATRICULA = " & CStr(Val(glfcdMatricula))
                        glbSQL = glbSQL & " AND SQ_CONTRATO = " & glfsqContrato
                        glbSQL = glbSQL & " AND CD_FAIXA = " & CStr(Val(mskcdFaixaTempo.Text))

                        glbSQL = glbSQL & " AND DT_INICIO_PERIODO <> #" & VB6Methods.Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"

                        glbSQL = glbSQL & " AND DATEPART(MONTH, DT_INICIO_CONCESSAO) = " & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "MM", 0, 0)
                        glbSQL = glbSQL & " AND DATEPART(YEAR, DT_INICIO_CONCESSAO) = " & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "YYYY", 0, 0)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF = False Then
                            supSMsgBox("Já existe Movimento de Parcela de Pecúnia para este mês e ano (" & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "MM/YYYY", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Registers the row under its previous type and current start as an "Alterar"
                    ' entry.
                    Call DadosLinhaExclusaoGridLicenca(LocTipoConcessaoAnterior, LocDiasLicenca(Row).campo2, "Alterar")

                    ' A C row whose campo14 is zero and which starts in the reference month needs
                    ' an open complementary payroll habilitation for the previous month.
                    If LocDiasLicenca(Row).campo5 = "C" And Val(LocDiasLicenca(Row).campo14) = 0 Then
                        If VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                            If BuscaHabilitacaoFolhaComplem(VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0))) = 0 Then
                                supSMsgBox("Não foi encontrado uma habilitação de folha complementar aberta para o mês anterior, opção movimento variável sem encargos.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    If Value = "T" Or Value = "P" Then
                        trgDiasLicenca.Column(5).Editable = False
                    Else
                        trgDiasLicenca.Column(5).Editable = False
                    End If

                    ' Columns 9 and 10, which include the interruption date handled in Case 9, can
                    ' be edited only on F rows.
                    If Value = "F" Then
                        trgDiasLicenca.Column(9).Editable = True
                        trgDiasLicenca.Column(10).Editable = True
                    Else
                        trgDiasLicenca.Column(9).Editable = False
                        trgDiasLicenca.Column(10).Editable = False
                    End If

                Case 6
                    ' Changing campo7 on a C row that starts in the reference month is refused
                    ' once that complementary payroll is closed.
                    If ((LocDiasLicenca(Row).campo7 <> Value) And (LocDiasLicenca(Row).campo5 = "C")) Then
                        If VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                            If BuscaHabilitacaoFolhaComplemFechado(VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0)), Val(LocDiasLicenca(Row).campo14)) > 0 Then
                                supSMsgBox("Cálculo da Folha Complementar já fechada, alteração não permitida", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' When the total calculation is closed for the reference month, campo7 can
                    ' change only on T rows.
                    If ((VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) And LocDiasLicenca(Row).campo7 <> Value And (LocDiasLicenca(Row).campo5 <> "T")) And LocInCalculoFechado Then
                        supSMsgBox("Cálculo total fechado, alteração não permitida", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If ((VB6Methods.Format6(LocDiasLicenca(Row).campo2, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) And LocDiasLicenca(Row).campo7 <> Value And (LocDiasLicenca(Row).campo5 <> "T")) And LocInCalculoFechado Then
                        supSMsgBox("Cálculo total fechado, alteração não permitida", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocDiasLicenca(Row).campo7 = Value 'cobra INSS.
                    If LocDiasLicenca(Row).campo5 = "B" Then LocDiasLicenca(Row).campo7 = "N"
                    If LocDiasLicenca(Row).campo7 <> "N" And LocDiasLicenca(Row).campo7 <> "P" And LocDiasLicenca(Row).campo7 <> "I" Then LocDiasLicenca(Row).campo7 = "N"

                Case 7
                    ' Stored as typed, with no validation.
                    LocDiasLicenca(Row).campo8 = Value

                Case 9 'Data Interrupção
                    ' The interruption date is stored before validation. A value that is not a
                    ' date is accepted as a clear, which zeroes the interrupted days and restores
                    ' the full granted total.
                    LocDiasLicenca(Row).campo12 = Value
                    If Not VB6Methods.IsDate6(LocDiasLicenca(Row).campo12) Then
                        LocDiasLicenca(Row).campo16 = ""
                        msknrDiasConcedidos.Text = (CStr(LocNrDiasConceder + Val(LocDiasLicenca(Row).campo3) - Val(LocDiasLicenca(Row).campo16)))
                        msknrSaldoDias.Text = CStr(Val(msknrDiasLicenca.Text) - CDbl(msknrDiasConcedidos.Text))
                        Exit Sub
                    End If

                    ' Interruption dates earlier than February 1753 are rejected, using the same
                    ' yyyymm comparison as the start date.
                    If CDbl(VB6Methods.Format6(Value, "yyyymm", 0, 0)) < 175302 Then
                        supSMsgBox("Data de Interrupção não pode ser menor que 01/02/1753 (" & VB6Methods.Format6(Value, "DD/MM/YYYY", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The interruption must fall within the concession, from campo2 to campo4
                    ' inclusive.
                    If VB6Methods.CDate6(Value) < VB6Methods.CDate6(LocDiasLicenca(Row).campo2) Then
                        supSMsgBox("Data de Interrupção da concessão não pode ser menor que Data de Início da concessão: " & VB6Methods.Format6(LocDiasLicenca(Row).campo2, "dd/mm/yyyy", 0, 0) & " (" & VB6Methods.Format6(Value, "dd/mm/yyyy", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If VB6Methods.CDate6(Value) > VB6Methods.CDate6(LocDiasLicenca(Row).campo4) Then
                        supSMsgBox("Data de Interrupção da concessão não pode ser maior que Data de Fim da concessão: " & VB6Methods.Format6(LocDiasLicenca(Row).campo4, "dd/mm/yyyy", 0, 0) & " (" & VB6Methods.Format6(Value, "dd/mm/yyyy", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The interrupted days are the difference between the end date and the
                    ' interruption date as date serials. For example, with an end on day 20 and an
                    ' interruption on day 15, campo16 becomes 5 and the granted total drops by 5.
                    LocDiasLicenca(Row).campo16 = (VB6Support.DateToDouble6(VB6Methods.CDate6(LocDiasLicenca(Row).campo4)) - VB6Support.DateToDouble6(VB6Methods.CDate6(Value)))
                    msknrDiasConcedidos.Text = (CStr(LocNrDiasConceder + Val(LocDiasLicenca(Row).campo3) - Val(LocDiasLicenca(Row).campo16)))
                    msknrSaldoDias.Text = CStr(Val(msknrDiasLicenca.Text) - CDbl(msknrDiasConcedidos.Text))

            End Select

            ' Redraws the grid so it shows the array values recomputed above, such as the end date
            ' and the normalized campo7.
            trgDiasLicenca.Refresh(0) 'Atualizando o Trigger

        Catch ex As Exception
            ' Any exception is passed to the shared error handler. Cancel is not set, so whatever
            ' had been stored before the failure remains.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region


End Class
